' Context menu for a list of security profiles. The constructor adds the items in the same order
' as the MenuItemEntry values, and BuildMenu uses those values as indexes to decide which items
' are visible for the current selection. It also records the selected objects and adds any custom
' items.
Imports ZalvaRen.Cimera.Common

Public Class SecProfileContextMenu
    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Each value is an index into Items, so it must match the order the constructor adds them;
    ''' reordering one without the other shows or hides the wrong items.
    ''' </summary>
    Enum MenuItemEntry
        ITEM_DISPLAY = 0
        ITEM_UPDATE = 1
        ITEM_DELETE = 2
        ITEM_CLONE = 3
        ITEM_HISTORY = 4
        ITEM_NEW_SEP = 5
        ITEM_NEW = 6
        ITEM_CUSTOM_SEP = 7
    End Enum

    Sub New()

        Items.Add(New MenuItem_DisplayItem())
        Items.Add(New MenuItem_UpdateItem())
        Items.Add(New MenuItem_DeleteItem())
        Items.Add(New MenuItem_Clone())
        Items.Add(New MenuItem_DisplayHistory())
        Items.Add(New System.Windows.Forms.ToolStripSeparator)
        Items.Add(New MenuItem_CreateProfile())
        Items.Add(New System.Windows.Forms.ToolStripSeparator)

        DefaultItem = SecProfileContextMenu.MenuItemEntry.ITEM_DISPLAY

    End Sub

    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)

        ClearMenu()

        ' New is shown even when nothing is selected; the object actions and the separator after
        ' them appear only when at least one row is selected.
        Items(MenuItemEntry.ITEM_NEW).Visible = True

        If rzSelectedListViewItems.Count > 0 Then

            Items(MenuItemEntry.ITEM_DISPLAY).Visible = True
            Items(MenuItemEntry.ITEM_UPDATE).Visible = True
            Items(MenuItemEntry.ITEM_DELETE).Visible = True
            Items(MenuItemEntry.ITEM_CLONE).Visible = True
            Items(MenuItemEntry.ITEM_HISTORY).Visible = True
            Items(MenuItemEntry.ITEM_NEW_SEP).Visible = True

        End If

        ' Populate the selected items
        SelectedItems = New ArrayList
        ' Each row's Tag is cast to CimeraObject, so every row must carry one.
        For Each rzItem As ListViewItem In rzSelectedListViewItems
            SelectedItems.Add(CType(rzItem.Tag, CimeraObject))
        Next

        ' The custom separator is visible only when AddCustomItemsToMenu returns True.
        Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()

    End Sub


End Class
