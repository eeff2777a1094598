' Builds the right-click menu for a list of roles and decides, each time it opens, which entries
' the current user may see. The constructor adds the items in a fixed order, and the MenuItemEntry
' enum indexes into Items by that position, so the two must stay in step. BuildMenu collects the
' CacheObjects tagged on the selected list rows, notes whether any is a system object, and sets
' visibility from the user's administrator and system-user flags.
Imports ZalvaRen.Cimera.Common

Public Class ContextMenu_Listview_Roles
    Inherits CimeraObjectListViewContextMenu

    Public Sub New()

        Me.Items.Add(New MenuItem_DisplayItem)
        Me.Items.Add(New MenuItem_UpdateItem)
        Me.Items.Add(New MenuItem_Clone)
        Me.Items.Add(New MenuItem_DeleteItem)
        Me.Items.Add(New MenuItem_DisplayHistory)

        Me.Items.Add(New MenuItem_FindUse_Role)

        Me.Items.Add(New ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler))

        Me.Items.Add(New MenuItem_Validate_CacheObject)

        Me.Items.Add(New ToolStripSeparator)

        Me.Items.Add(New MenuItem_CreateRole)

        Me.Items.Add(New ToolStripSeparator)

        Me.Items.Add(New MenuItem_DisplayItemXML)
        Me.Items.Add(New MenuItem_UpdateItemXML)
        Me.Items.Add(New MenuItem_CloneXML)

        Me.Items.Add(New ToolStripSeparator)

        ' DefaultItem is the enum value for the display entry, which is position 0 in Items.
        DefaultItem = MenuItemEntry.ITEM_DISPLAYRole

    End Sub

    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)

        ClearMenu()
        ' The create-role entry depends only on administrator rights, so it is set before the
        ' selection is looked at and still shows when nothing is selected.
        Me.Items.Item(MenuItemEntry.ITEM_NEWRole).Visible = gzSession.User.IsAdministrator

        SelectedItems = New ArrayList

        ' Set if any selected object is a system object; one system role in a multi-selection is
        ' enough to restrict the whole menu.
        Dim lbSystem As Boolean = False

        For Each lzLVI As System.Windows.Forms.ListViewItem In rzSelectedListViewItems
            ' Each row's Tag is expected to hold a CacheObject.
            Dim lzObject As CacheObject = CType(lzLVI.Tag, CacheObject)
            If lzObject.IsSystem = True Then
                lbSystem = True
            End If
            SelectedItems.Add(lzObject)
        Next

        If SelectedItems.Count > 0 Then

            ' Select All is offered only when the list holds more than one row.
            Me.Items.Item(MenuItemEntry.ITEM_SELECTAllItems).Visible = CType(CType(SourceControl, System.Windows.Forms.ListView), System.Windows.Forms.ListView).Items.Count > 1 ' Select all only for lists
            Me.Items.Item(MenuItemEntry.ITEM_DISPLAYRole).Visible = True
            ' Example: an administrator who is not a system user selects a system role, so
            ' lbSystem is True and IsSystemUser is False, which hides update, delete and XML
            ' update while clone stays visible.
            Me.Items.Item(MenuItemEntry.ITEM_UPDATERole).Visible = gzSession.User.IsAdministrator AndAlso (lbSystem = False OrElse gzSession.User.IsSystemUser = True)
            Me.Items.Item(MenuItemEntry.ITEM_CLONERole).Visible = gzSession.User.IsAdministrator
            Me.Items.Item(MenuItemEntry.ITEM_DELETERole).Visible = gzSession.User.IsAdministrator AndAlso (lbSystem = False OrElse gzSession.User.IsSystemUser = True)
            Me.Items.Item(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = gzSession.User.IsAdministrator
            Me.Items.Item(MenuItemEntry.ITEM_FINDITEMS).Visible = True
            Me.Items.Item(MenuItemEntry.ITEM_NEWRole_SEP).Visible = gzSession.User.IsAdministrator
            Me.Items.Item(MenuItemEntry.ITEM_VALIDATE).Visible = gzSession.User.IsAdministrator
            Me.Items.Item(MenuItemEntry.ITEM_XML_SEP).Visible = gzSession.User.IsAdministrator
            Me.Items.Item(MenuItemEntry.ITEM_XMLDISPLAY).Visible = gzSession.User.IsAdministrator
            Me.Items.Item(MenuItemEntry.ITEM_XMLUPDATE).Visible = gzSession.User.IsAdministrator AndAlso (lbSystem = False OrElse gzSession.User.IsSystemUser = True)
            Me.Items.Item(MenuItemEntry.ITEM_XMLCLONE).Visible = gzSession.User.IsAdministrator

        End If

        ' The custom separator's visibility follows the Boolean that AddCustomItemsToMenu returns.
        Me.Items.Item(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()

    End Sub

    ''' <summary>
    ''' Each value is an index into Items and must match the order of the Add calls in the
    ''' constructor, separators included.
    ''' </summary>
    Enum MenuItemEntry
        ITEM_DISPLAYRole
        ITEM_UPDATERole
        ITEM_CLONERole
        ITEM_DELETERole
        ITEM_DISPLAYHISTORY

        ITEM_FINDITEMS
        ITEM_SELECTAllItems
        ITEM_VALIDATE

        ITEM_NEWRole_SEP
        ITEM_NEWRole

        ITEM_XML_SEP
        ITEM_XMLDISPLAY
        ITEM_XMLUPDATE
        ITEM_XMLCLONE

        ITEM_CUSTOM_SEP

    End Enum

End Class
