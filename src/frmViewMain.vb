''' <summary>
''' The main window: the activity log, the tray icon, and the buttons that run the processor and
''' open the settings and the auction specific discounts.
''' </summary>
Public Class frmViewMain

    Private Sub frmViewMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadAuctionDataset()

        TrayIcon.Icon = Me.Icon
        TrayIcon.Visible = True
        AppState.ActivityLog = New cActivityLog(ActivityListView)
        AppState.TrayNotice = New cTrayNotice(TrayIcon)
    End Sub

    Private Sub ProcessOffersButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProcessOffersButton.Click
        Call PurgeOldRows()
        Call UpdateAuctionDataset()
        Call ProcessAllRows()
        Call UpdateAuctionDataset()
    End Sub

    Private Sub SettingsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingsButton.Click
        If AppState.SettingsOpen = False Then
            AppState.SettingsOpen = True
            Dim settingsForm As New frmSettings
            settingsForm.Show()
        End If
    End Sub

    Private Sub AuctionSpecificButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AuctionSpecificButton.Click
        Using rulesForm As New frmAuctionSpecific
            rulesForm.ShowDialog(Me)
        End Using
        ' OK only closes the dialog, and removed rules stay marked deleted until they are saved.
        Call UpdateAuctionDataset()
    End Sub

End Class
