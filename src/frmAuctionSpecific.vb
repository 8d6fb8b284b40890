Public Class frmAuctionSpecific

  ''' <summary>
  ''' Snapshot of the rules taken on load. Cancel puts it back in place of the global dataset, so
  ''' edits made while the dialog is open are discarded.
  ''' </summary>
  Private mudsAuctionSpecificDiscounts As DataSet

#Region " Private Functions "

  Private Sub frmAuctionSpecific_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Me.Icon = frmSplash.Icon

    ' Keep a copy of the global dataset so that it can be restored on cancel
    mudsAuctionSpecificDiscounts = gudsAuction.Copy()

    ' Populate the listview with the data
    Call UpdateList()

  End Sub

  ''' <summary>
  ''' Edits act directly on gudsAuction, so OK only closes. Cancel must swap the snapshot in and
  ''' then call UpdateAuctionDataset to save the restored rules.
  ''' </summary>
  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click

    ' Copy the saved copy of the dataset back to the 
    ' global one
    gudsAuction = mudsAuctionSpecificDiscounts

    ' Update the dataset
    Call UpdateAuctionDataset()

    ' Close form
    Me.Close()

  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

    ' Close form
    Me.Close()

  End Sub

  Private Sub UpdateList()

    Dim lngCounter As Integer
    Dim lstEntry As ListViewItem

    If gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows.Count = 0 Then
      RemoveButton.Enabled = False
      ModifyButton.Enabled = False

    Else
      For lngCounter = 0 To gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows.Count - 1
        lstEntry = KeywordsListView.Items.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngCounter).Item(gsKEY))
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngCounter).Item(gsAUCTION))
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngCounter).Item(gsPERCENTAGE_DISCOUNT) & gsPERCENT)
        ' The key goes into the zero-width Key column. Every later lookup reads it back through
        ' SubItems(3).Text.
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngCounter).Item("Key"))
      Next

      ' The list sorts ascending, so Items(0) is the first rule in keyword order, not necessarily
      ' row 0.
      KeywordsListView.Items(0).Selected = True
    End If

  End Sub

  Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
    Dim lstEntry As ListViewItem

    ' Cleared before the dialog opens. A non-empty value afterwards is treated as the key of the
    ' newly added row.
    gsAUCTIONID = String.Empty

    frmAuctionSpecificProperties.KeywordTextBox.Text = String.Empty
    ' New rules start with the percentage and message from the first settings row, so that row
    ' must exist.
    frmAuctionSpecificProperties.MinimumOfferPercentageTextBox.Text = CStr(gudsAuction.Tables(gsSETTINGS).Rows(0).Item(gsPERCENTAGE_DISCOUNT))
    frmAuctionSpecificProperties.BestOfferMessageTextBox.Text = CStr(gudsAuction.Tables(gsSETTINGS).Rows(0).Item(gsBEST_OFFER_MESSAGE))
    frmAuctionSpecificProperties.BinPriceTextBox.Text = String.Empty

    frmAuctionSpecificProperties.BestOfferMessageTextBox.SelectAll()

    '  Set the forms caption
    frmAuctionSpecificProperties.Text = gsADDRECORD

    '  Show me so that the user can enter something
    frmAuctionSpecificProperties.ShowDialog()

    ' Setting the default instance to Nothing makes the next access build a fresh properties form.
    My.Forms.frmAuctionSpecificProperties = Nothing

    If gsAUCTIONID <> String.Empty Then

      '  Find item we have just added
      Dim lngAddedItem As Int32 = FindStringInDataset(gsAUCTION_SPECIFIC, "Key", gsAUCTIONID)

      '  Was the item found!
      If lngAddedItem <> -1 Then

        '  Add the new stuff to the listview so the user can see what they have entered
        lstEntry = KeywordsListView.Items.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngAddedItem).Item(gsKEY))
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngAddedItem).Item(gsAUCTION))
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngAddedItem).Item(gsPERCENTAGE_DISCOUNT) & gsPERCENT)
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngAddedItem).Item("Key"))

        ' Enable remove and modify buttons if necessary
        RemoveButton.Enabled = True
        ModifyButton.Enabled = True


        'Make the selected item the last one added.
        Dim zCounter As Integer
        ' Because the list sorts itself, the new item's position is unknown, so it is found again
        ' by its key.
        For zCounter = 0 To KeywordsListView.Items.Count - 1
          If KeywordsListView.Items(zCounter).SubItems(3).Text = gsAUCTIONID Then

            KeywordsListView.Items(zCounter).Selected = True
            Exit For

          End If
        Next

      End If

    End If

  End Sub

  Private Sub cmdModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModifyButton.Click

    If KeywordsListView.SelectedItems.Count = 0 Then
      Exit Sub
    Else
      ' The key comes from the hidden column, not from the keyword text.
      gsAUCTIONID = KeywordsListView.SelectedItems(0).SubItems(3).Text
    End If


    Dim lngFound As Int32 = FindStringInDataset(gsAUCTION_SPECIFIC, "Key", gsAUCTIONID)

    If lngFound <> -1 Then

      frmAuctionSpecificProperties.KeywordTextBox.Text = CStr(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item(gsKEY))
      frmAuctionSpecificProperties.KeywordTextBox.SelectAll()

      frmAuctionSpecificProperties.MinimumOfferPercentageTextBox.Text = CStr(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item(gsPERCENTAGE_DISCOUNT))
      frmAuctionSpecificProperties.BestOfferMessageTextBox.Text = CStr(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item(gsBEST_OFFER_MESSAGE))
      frmAuctionSpecificProperties.BinPriceTextBox.Text = CStr(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item(gsAUCTION))
      frmAuctionSpecificProperties.BestOfferMessageTextBox.SelectAll()


      '  Set the forms caption
      frmAuctionSpecificProperties.Text = gsMODIFYRECORD

      '  Show me so that the user can enter something
      frmAuctionSpecificProperties.ShowDialog()

      My.Forms.frmAuctionSpecificProperties = Nothing

      ' Nothing more to do if the user cancelled
      If gsAUCTIONID = String.Empty Then
        Exit Sub
      End If

      '  Find the record that has been modified
      lngFound = FindStringInDataset(gsAUCTION_SPECIFIC, "Key", gsAUCTIONID)

      '  Was the item found!
      If lngFound <> -1 Then
        '  Remove the old entry
        KeywordsListView.SelectedItems(0).Remove()

        Dim lstEntry As ListViewItem
        '  Add the new stuff to the listview so the user can see what they have entered
        lstEntry = KeywordsListView.Items.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item(gsKEY))
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item(gsAUCTION))
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item(gsPERCENTAGE_DISCOUNT) & gsPERCENT)
        lstEntry.SubItems.Add(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngFound).Item("Key"))

        'Make the selected item the last one added.
        Dim zCounter As Integer
        For zCounter = 0 To KeywordsListView.Items.Count - 1
          If KeywordsListView.Items(zCounter).SubItems(3).Text = gsAUCTIONID Then
            KeywordsListView.Items(zCounter).Selected = True
            Exit For
          End If
        Next
      End If

    End If

  End Sub

  Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
    ' Nothing to remove without a selection
    If KeywordsListView.SelectedItems.Count = 0 Then
      Exit Sub
    End If

    ' Get current index and unique key value of the selected item
    Dim lngCurrentIndex As Int32 = KeywordsListView.SelectedIndices(0)
    Dim lngLookupIndex As Int32 = FindStringInDataset(gsAUCTION_SPECIFIC, "Key", KeywordsListView.SelectedItems(0).SubItems(3).Text)

    If lngLookupIndex <> -1 Then
      ' Remove the record from the dataset and the listview
      gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows(lngLookupIndex).Delete()
      KeywordsListView.Items.RemoveAt(lngCurrentIndex)

      If KeywordsListView.Items.Count > 0 Then
        ' Selection moves to the item above the removed one, for example removing item 3 selects
        ' item 2. If the top item was removed, the new top item is selected.
        If lngCurrentIndex = 0 Then
          KeywordsListView.Items(0).Selected = True
        Else
          KeywordsListView.Items(lngCurrentIndex - 1).Selected = True
        End If

      Else
        RemoveButton.Enabled = False
        ModifyButton.Enabled = False
      End If

    End If

  End Sub

  Private Sub KeywordsListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles KeywordsListView.KeyDown
    ' Keyboard shortcuts reuse the button handlers, so the same selection checks apply.
    If e.KeyCode = Keys.Insert Then
      ' Pressing the insert key will run the Add action
      cmdAdd_Click(sender, e)
    End If

    If e.KeyCode = Keys.Delete Then
      ' Pressing Delete will remove the selected item from the list
      cmdRemove_Click(sender, e)
    End If

    If e.KeyCode = Keys.Enter And e.Alt Then
      ' Pressing ALT+ENTER will trigger the modification routine
      cmdModify_Click(sender, e)
      ' Handled stops the list view from processing Alt+Enter further.
      e.Handled = True
    End If
  End Sub

#End Region

End Class
