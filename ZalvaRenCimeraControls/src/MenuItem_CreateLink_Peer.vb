''' <summary>
''' Menu item that opens the link editor in create mode on a new PeerPeer link named "New Link",
''' with its other strings empty and a last value of 0, whatever the selection.
''' </summary>
Public Class MenuItem_CreateLink_Peer
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Create Peer-Peer Link")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        Form_LinkEditor.Display(New Common.Link("", "New Link", "", "", "", _
            Common.Link.LinkType.PeerPeer, 0), DisplayMode.Create)
    End Sub
End Class
