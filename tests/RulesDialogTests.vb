''' <summary>
''' Tests frmAuctionSpecific and its properties dialog through their buttons and list keys, checking
''' the rules table in gudsAuction after each step. LiveTitles reads the table and passes over
''' deleted rows, while ListedTitles reads the list, so comparing the two checks that they agree.
''' Answers for the properties dialog are set up with WhenShown before the button or key that opens
''' it. The first test shows Cancel undoing a whole session of adds, edits and removes, both in
''' memory and in the file.
''' </summary>
Public Class RulesDialogTests

    Private Shared ReadOnly Property Rules As DataTable
        Get
            Return gudsAuction.Tables(gsAUCTION_SPECIFIC)
        End Get
    End Property

    Private Shared Function LiveTitles() As String()
        ' Reading a field of a deleted row throws, so the state is tested before r(gsKEY); sorting
        ' keeps the order of adding out of the comparison.
        Return Rules.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted).Select(Function(r) CStr(r(gsKEY))).OrderBy(Function(t) t).ToArray()
    End Function

    Private Shared Function ListedTitles(ByVal rulesForm As frmAuctionSpecific) As String()
        Return rulesForm.KeywordsListView.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray()
    End Function

    ''' <summary>Fills the properties dialog when the rules dialog opens it, and presses OK.</summary>
    Private Shared Sub AnswerProperties(ByVal title As String, ByVal price As String, ByVal percentage As String)
        ' Set up before the button or key that opens the dialog, which is expected not to return
        ' until OK closes it.
        WhenShown(Of frmAuctionSpecificProperties)(
            Sub(p)
                p.KeywordTextBox.Text = title
                p.BinPriceTextBox.Text = price
                p.MinimumOfferPercentageTextBox.Text = percentage
                p.OkButton.PerformClick()
            End Sub)
    End Sub

    Private Shared Sub SelectTitle(ByVal rulesForm As frmAuctionSpecific, ByVal title As String)
        ' The selected item is what Modify, Remove and the list keys act on.
        rulesForm.KeywordsListView.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = title).Selected = True
    End Sub

    <Fact>
    Public Sub AddModifyRemoveThenCancelRestoresAndSavesTheRules()
        UseNewDataFile()
        Rules.Rows.Add("old lamp", "", 70.0F, "msg", NewDatasetEntry())
        UpdateAuctionDataset()

        Using rulesForm As New frmAuctionSpecific
            rulesForm.Show()
            AnswerProperties("red shoes", "25.00", "75")
            rulesForm.AddButton.PerformClick()
            AnswerProperties("blue hat", "", "60")
            rulesForm.AddButton.PerformClick()
            ' The saved "old lamp" and the two added rules are all live.
            Assert.Equal({"blue hat", "old lamp", "red shoes"}, LiveTitles())

            SelectTitle(rulesForm, "red shoes")
            AnswerProperties("green shoes", "25.00", "80")
            rulesForm.ModifyButton.PerformClick()
            ' The modified row is found by its new title, and the "80" typed in the dialog is
            ' stored as a Single.
            Dim modified As DataRow = Rules.Rows(FindStringInDataset(gsAUCTION_SPECIFIC, gsKEY, "green shoes"))
            Assert.Equal(80.0F, modified(gsPERCENTAGE_DISCOUNT))

            SelectTitle(rulesForm, "old lamp")
            rulesForm.RemoveButton.PerformClick()
            Assert.Equal({"blue hat", "green shoes"}, LiveTitles())
            ' The list drops the removed item just as the table marks its row deleted.
            Assert.Equal(LiveTitles(), ListedTitles(rulesForm))

            ' Cancel is expected to undo every change made since the dialog opened: both adds, the
            ' modify and the remove.
            rulesForm.CancelButton.PerformClick()
        End Using

        Assert.Equal({"old lamp"}, LiveTitles())
        LoadAuctionDataset()
        ' The reload shows that the file also holds only the rule saved before the dialog opened.
        Assert.Equal({"old lamp"}, LiveTitles())
    End Sub

    <Fact>
    Public Sub PropertiesDialogRejectsBadEntriesAndDuplicates()
        UseNewDataFile()
        Rules.Rows.Add("red shoes", "25.00", 70.0F, "msg", NewDatasetEntry())
        UpdateAuctionDataset()
        ' An empty gsAUCTIONID means the dialog adds a new rule instead of modifying one.
        gsAUCTIONID = String.Empty

        Using properties As New frmAuctionSpecificProperties
            properties.Show()
            ' The entries are a price that is not a number, an empty title, percentages of 0 and
            ' 101, and a title that differs from a stored one only in case.
            For Each entry As String() In {({"lamp", "abc", "50"}), ({"", "", "50"}), ({"lamp", "", "0"}), ({"lamp", "", "101"}), ({"RED SHOES", "25.00", "50"})}
                properties.KeywordTextBox.Text = entry(0)
                properties.BinPriceTextBox.Text = entry(1)
                properties.MinimumOfferPercentageTextBox.Text = entry(2)
                ' Each rejection is expected to show a message box, which is dismissed before the
                ' click.
                DismissMessageBox()
                properties.OkButton.PerformClick()
                ' Nothing was added and no key was set, so the rejected entry left no trace.
                Assert.Equal(1, Rules.Rows.Count)
                Assert.Equal(String.Empty, gsAUCTIONID)
            Next
        End Using
    End Sub

    Private Shared Sub PressKey(ByVal rulesForm As frmAuctionSpecific, ByVal key As Keys)
        ' OnKeyDown is protected, so it is called through reflection to raise KeyDown on the list
        ' as if the key were pressed.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(rulesForm.KeywordsListView, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Delete, Insert and Alt+Enter in the list; the Add after a Remove passes over the deleted row.</summary>
    <Fact>
    Public Sub ListKeysRemoveAddAndModify()
        UseNewDataFile()
        Rules.Rows.Add("red shoes", "", 70.0F, "msg", NewDatasetEntry())
        Rules.Rows.Add("blue hat", "", 70.0F, "msg", NewDatasetEntry())
        UpdateAuctionDataset()

        Using rulesForm As New frmAuctionSpecific
            rulesForm.Show()
            SelectTitle(rulesForm, "blue hat")
            ' Delete removes "blue hat" but leaves its row in the table as Deleted.
            PressKey(rulesForm, Keys.Delete)
            AnswerProperties("green lamp", "", "65")
            ' Insert adds "green lamp" while the deleted row is still in the table.
            PressKey(rulesForm, Keys.Insert)
            SelectTitle(rulesForm, "red shoes")
            AnswerProperties("red boots", "", "70")
            ' Alt+Enter modifies the selected "red shoes" into "red boots".
            PressKey(rulesForm, Keys.Enter Or Keys.Alt)
            Assert.Equal({"green lamp", "red boots"}, LiveTitles())
            Assert.Equal(LiveTitles(), ListedTitles(rulesForm))
            rulesForm.OkButton.PerformClick()
        End Using
    End Sub

End Class
