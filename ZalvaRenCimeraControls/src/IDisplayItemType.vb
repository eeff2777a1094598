''' <summary>
''' Lets callers highlight, select or deselect an item-type display and read its id.
''' </summary>
Public Interface IDisplayItemType
    Sub Highlight()
    Sub ShowSelected()
    ReadOnly Property ItemTypeId() As String
    Sub DeSelect()

End Interface
