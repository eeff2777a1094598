''' <summary>
''' Menu item that opens one item type editor in create mode for each selected item type, each new
''' type built as eContainerState with the selected type's ObjectID.
''' </summary>
Public Class MenuItem_CreateItemTypeRootAbstractVersion
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Create Inherited Container Item Type (Versionable)")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' Each selected object must be an ItemType, or the loop's cast throws.
        For Each zItemType As Common.ItemType In rzContextMenu.SelectedItems
            Form_ItemTypeEditor.Display(New Common.ItemType(True, _
                Common.ItemType.CategoryType.eContainerState, zItemType.ObjectID), _
                DisplayMode.Create)
        Next
    End Sub
End Class
