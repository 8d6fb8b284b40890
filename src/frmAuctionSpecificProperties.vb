Public Class frmAuctionSpecificProperties

    Private Sub frmAuctionSpecificProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmViewMain.Icon
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim vItem As DataRow
        Dim vText As String = Me.BinPriceTextBox.Text
        Dim vLoop As Integer
        Dim vIndex As Integer
        Dim vPercentage As Single

        If vText <> String.Empty Then
            vText = Replace(vText, "$", String.Empty)
            vText = Replace(vText, ",", String.Empty)

            ' The $ and , are stripped first, so "$1,250.50" becomes "1250.50" and Val reads
            ' 1250.5. An empty price skips this check; text that Val reads as zero is rejected
            ' unless it is a number, since zero means no buy option.
            If Val(vText) = 0.0 And Not IsNumeric(vText) Then
                MsgBox("Not sure what you put in Item Buy Price, but I can not figure it out.  Thus, please fix it.", _
                MsgBoxStyle.Exclamation, "Item Buy Price")
                Me.BinPriceTextBox.Focus()
                Exit Sub
            End If
        End If


        If Me.KeywordTextBox.Text = String.Empty And Val(vText) = 0.0 Then
            MsgBox("Please enter your Auction Title.", MsgBoxStyle.Exclamation, Me.BinPriceLabel.Text)
            Me.KeywordTextBox.Focus()
            Exit Sub
        End If

        ' Val reads only the leading number, so "50%" passes as 50.
        If Val(Me.MinimumOfferPercentageTextBox.Text) < 1 Or Val(Me.MinimumOfferPercentageTextBox.Text) > 100 Then
            MsgBox("Minimum Offer Percentage has to be between 1 and 100.", MsgBoxStyle.Exclamation, Me.BinPriceLabel.Text)
            Me.MinimumOfferPercentageTextBox.Focus()
            Exit Sub
        End If

        If gsAUCTIONID = String.Empty Then
            'New auction property is being registered

            If gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows.Count > 0 Then
                For vLoop = 0 To gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows.Count - 1
                    ' The duplicate check runs only for new entries. Titles are compared ignoring
                    ' case, and the price is compared as entered. Rows marked deleted are passed over.
                    If gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(vLoop).RowState <> DataRowState.Deleted AndAlso gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(vLoop)(gsKEY).ToString.ToLower = Me.KeywordTextBox.Text.ToLower AndAlso gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(vLoop)(gsAUCTION) = Me.BinPriceTextBox.Text Then
                        MsgBox("You already have a title created with this exact title and buy price.  In other words, duplicates are not allowed.", MsgBoxStyle.Exclamation, Me.BinPriceLabel.Text)
                        Me.KeywordTextBox.Focus()
                        Exit Sub
                    End If
                Next
            End If
        Else
            'Removing the old auction entry's data prior to, basically.  updating it
            vIndex = FindStringInDataset(gsAUCTION_SPECIFIC, "Key", gsAUCTIONID)

            ' The old row is only marked deleted, and the replacement row below reuses the same
            ' gsAUCTIONID, so an edit keeps its ID.
            gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(vIndex).Delete()
        End If

        vItem = gudsAuction.Tables(gsAUCTION_SPECIFIC).NewRow

        vItem(gsKEY) = Me.KeywordTextBox.Text
        vItem(gsBEST_OFFER_MESSAGE) = Me.BestOfferMessageTextBox.Text


        vPercentage = Val(Me.MinimumOfferPercentageTextBox.Text)

        If vPercentage = 0 Then
            vPercentage = 100
        End If

        vItem(gsPERCENTAGE_DISCOUNT) = vPercentage
        vItem(gsAUCTION) = Me.BinPriceTextBox.Text


        If gsAUCTIONID = String.Empty Then
            ' An ID is obtained only after every check has passed.
            gsAUCTIONID = NewDatasetEntry()
        End If

        vItem("Key") = gsAUCTIONID

        gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows.Add(vItem)

        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' After the form closes, an empty gsAUCTIONID means nothing was saved.
        gsAUCTIONID = String.Empty

        Me.Close()
    End Sub
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
