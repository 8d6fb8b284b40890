''' <summary>The splash screen that the application shows at start.</summary>
Public Class frmSplash

End Class
