''' <summary>
''' The accounts and the settings row, edited in place in gudsAuction and saved when the form
''' closes.
''' </summary>
Public Class frmSettings

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = frmViewMain.Icon

        ' The processor finds the accounts page by this title.
        AccountsTabPage.Text = StringTable.jv(-265461663)
        AccountsGrid.DataSource = gudsAuction.Tables(StringTable.jv(-265463126))
        SettingsGrid.DataSource = gudsAuction.Tables(gsSETTINGS)
    End Sub

    Private Sub frmSettings_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Commit what is typed in either grid, then drop the empty rows that the accounts grid
        ' leaves behind for new entries.
        For Each grid As DataGridView In New DataGridView() {AccountsGrid, SettingsGrid}
            grid.EndEdit()
            Me.BindingContext(grid.DataSource).EndCurrentEdit()
        Next
        For Each emptyAccount As DataRow In gudsAuction.Tables(StringTable.jv(-265463126)).Select("[" & StringTable.jv(-265463130) & "] IS NULL")
            emptyAccount.Delete()
        Next
        Call UpdateAuctionDataset()

        ' ProcessAllRows waits for this.
        AppState.SettingsOpen = False
    End Sub

End Class
