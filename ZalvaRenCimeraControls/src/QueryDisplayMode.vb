''' <summary>
''' Explicit values keep each mode's integer fixed if members are reordered.
''' </summary>
Public Enum QueryDisplayMode As Integer
    'add a parameter to the calling display mode
    NewQuery = 0
    'edit the current persisted query
    Edit = 1
    'maximise the object browser and run a query
    Run = 2
End Enum
