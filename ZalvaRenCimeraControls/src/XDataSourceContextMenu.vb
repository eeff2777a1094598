' Builds the right-click menu for the data source list, where each item sits at a fixed position
' named by an enum. The constructor adds the items in enum order. Each build shows items according
' to the current selection, collects the selected objects for the menu actions, and may append
' custom items after the last separator.
Imports System.Windows.Forms
Imports System.Collections
Imports ZalvaRen.Cimera.Common
Partial Public Class XDataSourceContextMenu
    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Each value is used as an index into Items, so its order must match the Add calls exactly.
    ''' ITEM_DISPLAY is 0 and ITEM_CUSTOM_SEP is 8, the ninth item added.
    ''' </summary>
    Public Enum MenuItemEntry As Integer
        ITEM_DISPLAY
        ITEM_UPDATE
        ITEM_DELETE
        ITEM_HISTORY
        ITEM_RECONCILE_SEP
        ITEM_RECONCILE
        ITEM_NEW_SEP
        ITEM_NEW
        ITEM_CUSTOM_SEP
    End Enum

    Sub New()

        Call MyBase.New()

        'Add the menu items to the menu

        Me.Items.Add(New MenuItem_DisplayItem)
        Me.Items.Add(New MenuItem_UpdateItem)
        Me.Items.Add(New MenuItem_DeleteItem)
        Me.Items.Add(New MenuItem_DisplayHistory)
        Me.Items.Add(New ToolStripSeparator)
        Me.Items.Add(New MenuItem_ReconcileXDS)
        Me.Items.Add(New ToolStripSeparator)
        Me.Items.Add(New MenuItem_CreateXDS)
        Me.Items.Add(New ToolStripSeparator)

        Me.DefaultItem = MenuItemEntry.ITEM_DISPLAY
    End Sub

    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)

        ClearMenu()

        ' New is offered even when nothing is selected. The item-specific entries, and the
        ' separator before New, appear only when at least one row is selected.
        Me.Items(MenuItemEntry.ITEM_NEW).Visible = True

        If rzSelectedListViewItems.Count > 0 Then

            Me.Items(MenuItemEntry.ITEM_DISPLAY).Visible = True
            Me.Items(MenuItemEntry.ITEM_UPDATE).Visible = True
            Me.Items(MenuItemEntry.ITEM_DELETE).Visible = True
            Me.Items(MenuItemEntry.ITEM_HISTORY).Visible = True
            Me.Items(MenuItemEntry.ITEM_RECONCILE_SEP).Visible = True
            Me.Items(MenuItemEntry.ITEM_RECONCILE).Visible = True
            Me.Items(MenuItemEntry.ITEM_NEW_SEP).Visible = True

        End If

        ' A fresh list is built each time, and an empty selection leaves it empty. Each row's Tag
        ' is cast to CimeraObject, so every selected row must carry one.
        Me.SelectedItems = New ArrayList

        For Each zItem As Windows.Forms.ListViewItem In rzSelectedListViewItems

            Me.SelectedItems.Add(CType(zItem.Tag, CimeraObject))

        Next

        ' The custom separator is shown only when the call reports that it added items.
        Me.Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = Me.AddCustomItemsToMenu()

    End Sub

End Class
