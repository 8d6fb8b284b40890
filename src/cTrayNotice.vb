''' <summary>Tray notices: balloon tips from the main window's tray icon.</summary>
Public Class cTrayNotice

    Private ReadOnly mTray As NotifyIcon

    ''' <summary>The icon for problems.</summary>
    Public ReadOnly ErrorIcon As ToolTipIcon = ToolTipIcon.Error
    ''' <summary>The icon for results.</summary>
    Public ReadOnly InfoIcon As ToolTipIcon = ToolTipIcon.Info

    Public Sub New(ByVal tray As NotifyIcon)
        mTray = tray
    End Sub

    ''' <summary>Shows text in a balloon tip for the given milliseconds.</summary>
    Public Sub Show(ByVal text As String, ByVal icon As ToolTipIcon, ByVal milliseconds As Integer)
        mTray.ShowBalloonTip(milliseconds, mTray.Text, text, icon)
    End Sub

End Class
