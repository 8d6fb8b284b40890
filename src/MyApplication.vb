Namespace My

    ' The application framework: the splash screen, then the main window.
    Partial Friend Class MyApplication

        ''' <summary>
        ''' Windows authentication mode; IsSingleInstance False lets a second launch run as its own
        ''' instance.
        ''' </summary>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            ' The application ends when frmViewMain closes, even if the settings form is still
            ' open.
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CounterOffer.frmViewMain
        End Sub

        ''' <summary>
        ''' The framework shows frmSplash while the main window is being created.
        ''' </summary>
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.CounterOffer.frmSplash
        End Sub

    End Class

End Namespace
