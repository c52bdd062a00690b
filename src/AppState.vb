''' <summary>
''' Holds module-level state shared across the application: flags, defaults that new windows fall
''' back to, and the OpenWindows collection, where each MainWindow registers itself under its unique
''' SessionKey.
''' </summary>
Module AppState
    'VARIABLES

    Friend CurrentMainForm As EXIFviewer.frmMain
    Friend CurrentVersionForm As EXIFviewer.frmGetVersion
    Friend DefaultWidth As Integer
    Friend IsInitialized As Boolean
    Friend IsUpdating As Boolean
    Friend StartupCount As Short = 0
    Friend IsFirstRun As Boolean = False
    Friend IsOnline As Boolean = False
    Friend ActiveLevel As CommandTarget_enum = CommandTarget_enum.Both
    Friend OpenWindows As New Collection
    Friend DefaultWorkFolder As String = String.Empty
    Friend IsLicensed As Boolean = False

End Module
