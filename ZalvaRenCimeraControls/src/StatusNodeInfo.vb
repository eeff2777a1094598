''' <summary>
''' This stores the Status ID in the TAG property of the Node object
''' </summary>
''' <remarks></remarks>
Public Class StatusNodeInfo

    ''' <summary>
    ''' Set on one node at a time by the menu's Set as initial state item.
    ''' </summary>
    Public StatusId As String
    Public FirstState As Boolean

End Class
