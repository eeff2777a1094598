' Builds the right-click menu for a dashboard list. The constructor adds the items in a fixed
' order. BuildMenu shows the items that fit the current selection and stores the selected objects
' for the menu handlers. MenuItemEntry values are used as indexes into Items, so the enum order
' must match the Add order.
Imports ZalvaRen.Cimera.Common

Public Class DashboardContextMenu
    Inherits CimeraObjectListViewContextMenu

    Public Sub New()
        ' The Add order must match MenuItemEntry, for example ITEM_NEW = 5 is the sixth item
        ' added.
        Items.Add(New MenuItem_RunDashboard)
        Items.Add(New MenuItem_EditDashboard)
        Items.Add(New MenuItem_DeleteDashboard)
        Items.Add(New MenuItem_DisplayHistory)
        Items.Add(New ToolStripSeparator)
        Items.Add(New MenuItem_CreateDashboard)

        DefaultItem = MenuItemEntry.ITEM_RUN
    End Sub

    Public Overrides Sub BuildMenu(rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        Dim lzListViewItem As ListViewItem

        ClearMenu()
        ' Create is shown even when nothing is selected, so a dashboard can be made from an empty
        ' list.
        Items(MenuItemEntry.ITEM_NEW).Visible = True

        If rzSelectedListViewItems.Count > 0 Then

            ' Enable the Run, Edit, Delete, Display History menus
            Items(MenuItemEntry.ITEM_RUN).Visible = True
            Items(MenuItemEntry.ITEM_EDIT).Visible = True
            Items(MenuItemEntry.ITEM_DELETE).Visible = True
            Items(MenuItemEntry.ITEM_HISTORY).Visible = True
            Items(MenuItemEntry.ITEM_NEW_SEP).Visible = True
        End If

        ' Store the selected objects in a list so we can process them when the user selects 
        ' from the context menu
        SelectedItems = New ArrayList
        For Each lzListViewItem In rzSelectedListViewItems
            ' CType throws if a Tag does not hold a CimeraObject; DashboardListView puts the
            ' Dashboard there.
            SelectedItems.Add(CType(lzListViewItem.Tag, CimeraObject))
        Next


    End Sub

    Public Enum MenuItemEntry As Integer
        ITEM_RUN
        ITEM_EDIT
        ITEM_DELETE
        ITEM_HISTORY
        ITEM_NEW_SEP
        ITEM_NEW
    End Enum
End Class
