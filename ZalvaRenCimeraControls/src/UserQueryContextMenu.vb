' Context menu for the user-query list. It holds self-contained menu item objects for running,
' editing, deleting, viewing history and creating queries. BuildMenu decides which items are
' visible and records the selected rows' tags in SelectedItems. No click handlers are attached in
' this class.
Imports ZalvaRen.Cimera.Common

Public Class UserQueryContextMenu
    Inherits CimeraObjectListViewContextMenu

#Region " Public Enumerations "

    ''' <summary>
    ''' Indexes into Items, so the order must match the Items.Add calls in the constructor,
    ''' including the separator at ITEM_NEW_SEP.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_RUN = 0
        ITEM_EDIT
        ITEM_DELETE
        ITEM_HISTORY
        ITEM_NEW_SEP
        ITEM_NEW
        ITEM_NEWCQL
        ITEM_NEWREPORTINGDB
    End Enum

#End Region

#Region " Constructor "

    Public Sub New()
        Items.Add(New MenuItem_RunQuery)
        Items.Add(New MenuItem_EditQuery)
        Items.Add(New MenuItem_DeleteQuery)
        Items.Add(New MenuItem_DisplayHistory)
        Items.Add(New ToolStripSeparator)
        Items.Add(New MenuItem_CreateQuery)
        Items.Add(New MenuItem_CreateCQLQuery)
        Items.Add(New MenuItem_CreateReportingDbQuery)
        ' Enabled is read from the session once, when the menu is built. BuildMenu only changes
        ' visibility, so if reporting was off at that moment, the item stays disabled for the
        ' menu's lifetime.
        Items(MenuItemEntry.ITEM_NEWREPORTINGDB).Enabled = CimeraGlobal.gzSession.CimeraDb.IsReportingDbEnabled

        'Default
        DefaultItem = MenuItemEntry.ITEM_RUN
    End Sub

#End Region

#Region " Public Overloaded Methods "


    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        Me.ClearMenu()

        Me.Items(MenuItemEntry.ITEM_NEW).Visible = True
        Me.Items(MenuItemEntry.ITEM_NEWCQL).Visible = True
        Me.Items(MenuItemEntry.ITEM_NEWREPORTINGDB).Visible = True
        If rzSelectedListViewItems.Count > 0 Then 'selected Components
            Me.Items(MenuItemEntry.ITEM_RUN).Visible = True
            Me.Items(MenuItemEntry.ITEM_EDIT).Visible = True
            Me.Items(MenuItemEntry.ITEM_DELETE).Visible = True
            Me.Items(MenuItemEntry.ITEM_HISTORY).Visible = True
            Me.Items(MenuItemEntry.ITEM_NEW_SEP).Visible = True
        End If

        'Populate list
        Me.SelectedItems = New ArrayList
        For Each ListItem As ListViewItem In rzSelectedListViewItems
            ' Tags are cast only to CimeraObject, not to a specific query type.
            Me.SelectedItems.Add(DirectCast(ListItem.Tag, CimeraObject))
        Next

    End Sub

#End Region

End Class
