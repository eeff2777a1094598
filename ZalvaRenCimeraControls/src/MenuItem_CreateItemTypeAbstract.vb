''' <summary>
''' Menu item that opens the item type editor in create mode on an item type built with True,
''' without using the menu's selection.
''' </summary>
Public Class MenuItem_CreateItemTypeAbstract
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Create Supplemental Item Type (Versionable)")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        Form_ItemTypeEditor.Display(New Common.ItemType(True), DisplayMode.Create)
    End Sub
End Class
