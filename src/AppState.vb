''' <summary>
''' What the processor reaches in the main window: the activity log, the tray notices, the indent
''' of its lines about one offer, and whether the settings form is open.
''' </summary>
Module AppState

    Public hq As cActivityLog
    Public hp As cTrayNotice
    Public hv As String = "    "
    Public hs As Boolean

End Module
