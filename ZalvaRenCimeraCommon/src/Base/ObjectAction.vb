''' <summary>
''' What happened to an object, as passed to update handlers. SuperUpdate tells of a change
''' seen from above (an item whose versions changed), which only explorers show.
''' </summary>
Public Enum ObjectAction
    None = 0
    Create
    Update
    SuperUpdate
    Delete
End Enum
