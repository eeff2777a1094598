''' <summary>
''' Menu item that opens the link editor in create mode on a new ParentChild link named "New Link",
''' with its other strings empty and a last value of 0, whatever the selection.
''' </summary>
Public Class MenuItem_CreateLink_ParentChild
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Create Parent-Child Link")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        Form_LinkEditor.Display(New Common.Link("", "New Link", "", "", "", _
            Common.Link.LinkType.ParentChild, 0), DisplayMode.Create)
    End Sub
End Class
