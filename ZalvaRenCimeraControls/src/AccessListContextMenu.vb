''' <summary>
''' Context menu for a list of access-control entries. The constructor adds five items in the order
''' that the MenuItemEntry values index. BuildMenu always shows Create. It shows Update, Clone,
''' Remove and the separator only when rows are selected, then copies each selected row's Tag into
''' SelectedItems as a ResourceACLEntry.
''' </summary>
Public Class AccessListContextMenu
    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Each value is the position in Items of the entry added in New, so reordering the Add calls
    ''' without changing the enum breaks every lookup below.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_UPDATE = 0 'ContextMenuItem_UpdatePermission
        ITEM_CLONE = 1 'ContextMenuItem_ClonePermission
        ITEM_REMOVE = 2 'ContextMenuItem_RemovePermission
        ITEM_NEW_SEP = 3
        ITEM_NEW = 4 'ContextMenuItem_CreatePermission
    End Enum
    '
    ' Constructor code
    '
    Public Sub New()

        Items.Add(New ToolStripMenuItem("Update permission")) 'ContextMenuItem_UpdatePermission
        Items.Add(New ToolStripMenuItem("Clone permission")) 'ContextMenuItem_ClonePermission
        Items.Add(New ToolStripMenuItem("Remove permission")) 'ContextMenuItem_RemovePermission

        Items.Add(New ToolStripSeparator)

        Items.Add(New ToolStripMenuItem("Create permission")) 'ContextMenuItem_CreatePermission

        DefaultItem = MenuItemEntry.ITEM_UPDATE
    End Sub

    Public Overrides Sub BuildMenu(rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        ClearMenu()

        Items.Item(MenuItemEntry.ITEM_NEW).Visible = True
        If rzSelectedListViewItems.Count > 0 Then
            Items.Item(MenuItemEntry.ITEM_UPDATE).Visible = True
            Items.Item(MenuItemEntry.ITEM_CLONE).Visible = True
            Items.Item(MenuItemEntry.ITEM_REMOVE).Visible = True
            Items.Item(MenuItemEntry.ITEM_NEW_SEP).Visible = True
        End If

        SelectedItems = New ArrayList
        For Each objListViewItem As ListViewItem In rzSelectedListViewItems
            SelectedItems.Add(CType(objListViewItem.Tag, Common.ResourceACLEntry))
        Next
    End Sub

End Class
