''' <summary>
''' Drives frmViewMain as a user would. Showing it loads the data file, the Process button runs a
''' pass that the activity log records, and the Settings button opens frmSettings, which saves when
''' it closes. The auction specific dialog's result is saved after it closes. Dialog answers are set
''' up with WhenShown and DismissMessageBox before the click that opens the window, because the
''' click only returns once that window has been dealt with.
''' </summary>
Public Class MainWindowTests

    Private Shared Function LogLines(ByVal main As frmViewMain) As String()
        Return main.ActivityListView.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub StartLoadsTheDataWithAnEmptyLog()
        UseNewDataFile()
        AddAccount("seller1")
        UpdateAuctionDataset()
        ' Cleared so the first assert can only pass if showing the form loads the file again.
        gudsAuction = Nothing

        Using main As New frmViewMain
            ' Show raises Load, which loads the data and builds AppState.ActivityLog and
            ' TrayNotice; the later tests write through that log.
            main.Show()
            Assert.Equal(1, gudsAuction.Tables(StringTable.jv(-265463126)).Rows.Count)
            Assert.Empty(main.ActivityListView.Items)
        End Using
    End Sub

    <Fact>
    Public Sub ProcessOffersLogsTheFailedFetchAndRunsAgain()
        UseNewDataFile()
        AddAccount("seller1")
        UpdateAuctionDataset()

        Using main As New frmViewMain
            main.Show()
            main.ProcessOffersButton.PerformClick()
            ' One pass writes four lines: a blank line, a line with the account name between two
            ' string table texts, then two more.
            Dim oneRun As String() = {"", StringTable.jv(-265478881) & "seller1" & StringTable.jv(-265478801), StringTable.jv(-265485758), StringTable.jv(-265485433)}
            Assert.Equal(oneRun, LogLines(main))
            ' The last line is written at level 3, which LevelColor maps to red.
            Assert.Equal(Color.Red, main.ActivityListView.Items(3).ForeColor)

            main.ProcessOffersButton.PerformClick()
            ' The log is not cleared between runs; the second click adds the same four lines
            ' again.
            Assert.Equal(oneRun.Concat(oneRun), LogLines(main))
        End Using
    End Sub

    <Fact>
    Public Sub ProcessOffersWithNoAccountOpensSettingsAndWaitsForIt()
        UseNewDataFile()
        Dim settingsSeen As Boolean

        Using main As New frmViewMain
            main.Show()
            ' With no account the run is expected to show a message box before it opens settings.
            DismissMessageBox()
            WhenShown(Of frmSettings)(
                Sub(settingsForm)
                    settingsSeen = True
                    ' The click stays blocked while SettingsOpen is True; closing the form runs
                    ' frmSettings_FormClosed, which clears the flag and lets the run go on.
                    Assert.True(AppState.SettingsOpen)
                    settingsForm.Close()
                End Sub)
            main.ProcessOffersButton.PerformClick()
        End Using

        Assert.True(settingsSeen)
        Assert.False(AppState.SettingsOpen)
    End Sub

    <Fact>
    Public Sub ActivityLogAddsToEarlierLinesAndColoursEachLevel()
        UseNewDataFile()
        Using main As New frmViewMain
            main.Show()
            ' Line -1 appends and returns the new index; passing that index back adds text to the
            ' same line and returns it unchanged.
            Dim first As Integer = AppState.ActivityLog.Write("first", 1, -1)
            Dim second As Integer = AppState.ActivityLog.Write("second", 2, -1)
            Assert.Equal(first, AppState.ActivityLog.Write(" done", 1, first))
            AppState.ActivityLog.Write("third", 3, -1)
            AppState.ActivityLog.ShowLatest()

            Assert.Equal({"first done", "second", "third"}, LogLines(main))
            Dim colours As Color() = main.ActivityListView.Items.Cast(Of ListViewItem)().Select(Function(i) i.ForeColor).ToArray()
            ' Distinct colours are counted rather than named, since level 1 uses the system's
            ' window text colour.
            Assert.Equal(3, colours.Distinct().Count())
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSettingsSavesTheAccountsAddedInIt()
        UseNewDataFile()
        Using main As New frmViewMain
            main.Show()
            main.SettingsButton.PerformClick()
            Assert.True(AppState.SettingsOpen)
            ' SettingsButton shows the form without blocking, so the test finds it among the open
            ' forms.
            Dim settingsForm As frmSettings = Application.OpenForms.OfType(Of frmSettings)().Single()
            Dim grid As DataGridView = settingsForm.AccountsGrid
            grid.Focus()
            ' The last grid row is the placeholder for a new entry; typing there creates the
            ' account row.
            grid.CurrentCell = grid.Rows(grid.Rows.Count - 1).Cells(0)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "seller2"
            ' Closing commits the typed cell, deletes accounts with a null name, saves the file
            ' and clears SettingsOpen.
            settingsForm.Close()
        End Using

        Assert.False(AppState.SettingsOpen)
        ' The reload shows the account reached the file and that no empty placeholder row was
        ' saved with it.
        LoadAuctionDataset()
        Assert.Equal({"seller2"}, gudsAuction.Tables(StringTable.jv(-265463126)).Rows.Cast(Of DataRow)().Select(Function(r) r(0)).ToArray())
    End Sub

    <Fact>
    Public Sub AuctionSpecificDiscountsSavesWhatTheDialogLeaves()
        UseNewDataFile()
        gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows.Add("red shoes", "", 70.0F, "msg", NewDatasetEntry())
        UpdateAuctionDataset()

        Using main As New frmViewMain
            main.Show()
            WhenShown(Of frmAuctionSpecific)(
                Sub(rulesForm)
                    ' OK only closes the dialog; the removal sticks because
                    ' AuctionSpecificButton_Click then calls UpdateAuctionDataset, whose
                    ' AcceptChanges drops the deleted row before writing.
                    rulesForm.RemoveButton.PerformClick()
                    rulesForm.OkButton.PerformClick()
                End Sub)
            main.AuctionSpecificButton.PerformClick()
        End Using

        LoadAuctionDataset()
        Assert.Empty(gudsAuction.Tables(gsAUCTION_SPECIFIC).Rows)
    End Sub

End Class
