''' <summary>
''' What happened to an object, as passed to update handlers.
''' </summary>
Public Enum ObjectAction
    None = 0
    Create
    Update
    Delete
End Enum
