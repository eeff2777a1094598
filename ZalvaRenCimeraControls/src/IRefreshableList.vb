''' <summary>
''' Single-method contract that lets callers ask an implementer to refresh its list.
''' </summary>
Public Interface IRefreshableList
    Sub RefreshList()
End Interface
