''' <summary>
''' What the processor reaches in the main window: the activity log, the tray notices, the indent
''' of its lines about one offer, and whether the settings form is open.
''' </summary>
Module AppState

    Public ActivityLog As cActivityLog
    Public TrayNotice As cTrayNotice
    Public OfferIndent As String = "    "
    Public SettingsOpen As Boolean

End Module
