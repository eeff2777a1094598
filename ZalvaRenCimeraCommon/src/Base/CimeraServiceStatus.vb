''' <summary>
''' State of a background service of the server (scheduler, indexing, reporting, messaging).
''' The screens show the name, so the names are the words the user sees.
''' </summary>
Public Enum CimeraServiceStatus
    Unknown = 0
    Stopped
    StartPending
    Starting
    Running
    RunningInactive
    Paused
End Enum
