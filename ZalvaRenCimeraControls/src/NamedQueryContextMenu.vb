''' <summary>
''' Builds the right-click menu for a list of named queries. The constructor adds six items in the
''' order the MenuItemEntry values index. BuildMenu shows the create items always, and shows run,
''' edit, delete and the separator only when rows are selected, then records each selected row's Tag
''' in SelectedItems.
''' </summary>
Public Class NamedQueryContextMenu
    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Each value is a position in MenuItems, so it must match the Add order in New.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_RUN = 0
        ITEM_EDIT = 1
        ITEM_DELETE = 2
        ITEM_NEW_SEP = 3
        ITEM_NEW = 4
        ITEM_NEWCQL = 5
    End Enum

    Public Sub New()
        MyBase.MenuItems.Add(New Controls.MenuItem_RunQuery)
        MyBase.MenuItems.Add(New Controls.MenuItem_EditQuery)
        MyBase.MenuItems.Add(New Controls.MenuItem_DeleteQuery)
        MyBase.MenuItems.Add(new System.Windows.Forms.MenuItem("-"))
        MyBase.MenuItems.Add(New Controls.MenuItem_CreateQuery)
        MyBase.MenuItems.Add(New Controls.MenuItem_CreateFreeformQuery)
        ' Index 0, so the run item is the default.
        Me.DefaultItem = MenuItemEntry.ITEM_RUN
    End Sub

    Public Overrides Sub BuildMenu(ByRef rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)

        Call ClearMenu()
        Me.MenuItems.Item(MenuItemEntry.ITEM_NEW).Visible = TRUE
        Me.MenuItems.Item(MenuItemEntry.ITEM_NEWCql).Visible = TRUE

        If rzSelectedListViewItems.Count > 0 Then
            Me.MenuItems.Item(MenuItemEntry.ITEM_RUN).Visible = TRUE
            Me.MenuItems.Item(MenuItemEntry.ITEM_EDIT).Visible = TRUE
            Me.MenuItems.Item(MenuItemEntry.ITEM_DELETE).Visible = TRUE
            Me.MenuItems.Item(MenuItemEntry.ITEM_NEW_SEP).Visible = TRUE
        End If

        ' A new list replaces the earlier selection on every build; a Tag of another type makes
        ' CType throw.
        Me.SelectedItems = New ArrayList
        Dim zSelectedListViewItem As System.Windows.Forms.ListViewItem
    		For Each zSelectedListViewItem In rzSelectedListViewItems
         Me.SelectedItems.Add(CType(zSelectedListViewItem.Tag, ZalvaRen.Cimera.Common.CimeraObject))
        Next zSelectedListViewItem

    End Sub

End Class
