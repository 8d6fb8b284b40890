Public Class frmAuctionSpecificProperties
    Dim vLanguage As String

    Private Sub frmAuctionSpecificProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmViewMain.Icon
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim vItem As DataRow
        Dim vText As String = Me.BinPriceTextBox.Text
        Dim vLoop As Integer
        Dim vIndex As Integer
        Dim oRanNum As Single

        If vText <> String.Empty Then
            vText = Replace(vText, "$", String.Empty)
            vText = Replace(vText, ",", String.Empty)

            ' The $ and , are stripped first, so "$1,250.50" becomes "1250.50" and Val reads
            ' 1250.5. An empty price skips this check; text that Val reads as zero is rejected.
            If Val(vText) = 0.0 Then
                MsgBox("Not sure what you put in Item Buy Price, but I can not figure it out.  Thus, please fix it.", _
                MsgBoxStyle.Exclamation, "Item Buy Price")
                Me.BinPriceTextBox.Focus()
                Exit Sub
            End If
        End If


        If Me.KeywordTextBox.Text = String.Empty And Val(Me.BinPriceTextBox.Text) = 0.0 Then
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

        If vAuctionID = String.Empty Then
            'New auction property is being registered

            If dSet.Tables(DB.cANTspecificProperty).Rows.Count > 0 Then
                For vLoop = 0 To dSet.Tables(DB.cANTspecificProperty).Rows.Count - 1
                    ' The duplicate check runs only for new entries. Titles are compared ignoring
                    ' case, and the price is compared as entered.
                    If dSet.Tables(DB.cANTspecificProperty).Rows(vLoop)(DB.cName).ToString.ToLower = Me.KeywordTextBox.Text.ToLower AndAlso dSet.Tables(DB.cANTspecificProperty).Rows(vLoop)(DB.cItemBuyPrice) = Me.BinPriceTextBox.Text Then
                        MsgBox("You already have a title created with this exact title and buy price.  In other words, duplicates are not allowed.", MsgBoxStyle.Exclamation, Me.BinPriceLabel.Text)
                        Me.KeywordTextBox.Focus()
                        Exit Sub
                    End If
                Next
            End If
        Else
            'Removing the old auction entry's data prior to, basically.  updating it
            vIndex = FindRowIndex(DB.cANTspecificProperty, DB.cAuctionID, vAuctionID)

            ' The old row is only marked deleted, and the replacement row below reuses the same
            ' vAuctionID, so an edit keeps its ID.
            dSet.Tables(DB.cANTspecificProperty).Rows(vIndex).Delete()
        End If

        vItem = dSet.Tables(DB.cANTspecificProperty).NewRow

        vItem(DB.cName) = Me.KeywordTextBox.Text
        vItem(DB.cBestOfferMessage) = Me.BestOfferMessageTextBox.Text


        oRanNum = Val(Me.MinimumOfferPercentageTextBox.Text)

        If oRanNum = 0 Then
            oRanNum = 100
        End If

        vItem(DB.cMinimumOfferPercentage) = oRanNum
        vItem(DB.cItemBuyPrice) = Me.BinPriceTextBox.Text


        If vAuctionID = String.Empty Then
            ' An ID is obtained only after every check has passed.
            vAuctionID = NewDatasetEntry()
        End If

        vItem(DB.cAuctionID) = vAuctionID

        dSet.Tables(DB.cANTspecificProperty).Rows.Add(vItem)

        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' After the form closes, an empty vAuctionID means nothing was saved.
        vAuctionID = String.Empty

        Me.Close()
    End Sub
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
