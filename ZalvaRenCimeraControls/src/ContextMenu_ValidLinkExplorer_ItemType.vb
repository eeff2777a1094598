' Builds the right-click menu for an item-type box on the valid-link explorer canvas. The
' constructor adds the entries in a fixed order, and the MenuItemEntry values are their positions,
' so BuildMenu can reach each entry through Items(enum). BuildMenu must run before the menu opens.
' It records the clicked item type as the selection. It then shows the link-creation entries only
' for the focused box and only to administrators. Update and delete are gated differently for
' system item types.
Imports ZalvaRen.Cimera.Common

Public Class ContextMenu_ValidLinkExplorer_ItemType
    Inherits CimeraContextMenu

    Public Sub New()
        Items.Add(New MenuItem_CreateValidLinkToParentOwner)
        Items.Add(New MenuItem_CreateValidLinkOwnerToChild)
        Items.Add(New MenuItem_CreateValidLinkToParent)
        Items.Add(New MenuItem_CreateValidLinkToChild)
        Items.Add(New MenuItem_CreateValidLinkToPeer)
        Items.Add(New ToolStripSeparator)

        Items.Add(New MenuItem_DisplayItem)
        Items.Add(New MenuItem_UpdateItem)
        Items.Add(New MenuItem_Clone)
        Items.Add(New MenuItem_DeleteItem)
        Items.Add(New MenuItem_DisplayHistory)
        Items.Add(New MenuItem_FindUse_ItemType)

        ' -1 matches no entry index, unlike the valid-link menu, which names its display entry
        ' here.
        DefaultItem = -1
    End Sub
    ''' <summary>
    ''' Each value must equal the position at which the constructor adds the entry, with the
    ''' separator at 5; reordering the Add calls without renumbering here would show or retarget the
    ''' wrong entries.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_NEW_PARENTOWNER_VALIDLINK = 0
        ITEM_NEW_CHILDOWNER_VALIDLINK = 1
        ITEM_NEW_PARENT_VALIDLINK = 2
        ITEM_NEW_CHILD_VALIDLINK = 3
        ITEM_NEW_PEER_VALIDLINK = 4
        ITEM_VALIDLINK_SEP = 5
        ITEM_DISPLAYItemType = 6
        ITEM_UPDATEItemType = 7
        ITEM_CLONEItemType = 8
        ITEM_DELETEItemType = 9
        ITEM_DISPLAYHISTORY = 10
        ITEM_FINDITEMS = 11
    End Enum

    Public Sub BuildMenu(rinfo As uc_ValidLinkExplorerCanvas.ItemTypeBoxInfo)
        ClearMenu()

        SelectedItems = New ArrayList
        SelectedItems.Add(rinfo.ItemType)

        ' Administrator rights gate every editing and link-creation entry below.
        Dim lblnAllowUpdate As Boolean = gzSession.User.IsAdministrator

        ' Link-creation entries are set up only for the focused box; for any other box they keep
        ' whatever state ClearMenu left.
        If rinfo.FocusedItemType Then
            '
            ' Only allow sub-owner links if no owner has been defined above it for the original itemtype
            '
            If gzSession.Cache.ValidLinks.FindOwningParentValidLinkForItemType(rinfo.ItemType.ObjectID, gzSession.Cache) Is Nothing Then
                ' The parent-owner entry is offered only when the cache finds no owning parent
                ' link for this item type's ObjectID, so an item type gets at most one owner above
                ' it through this menu.
                Items(MenuItemEntry.ITEM_NEW_PARENTOWNER_VALIDLINK).Visible = lblnAllowUpdate
                ' The cast requires these entries to derive from MenuItem_CreateValidLinkBase;
                ' SourceItemTypeKey tells the entry which key, base or version, the new link
                ' starts from.
                DirectCast(Items(MenuItemEntry.ITEM_NEW_PARENTOWNER_VALIDLINK), MenuItem_CreateValidLinkBase).SourceItemTypeKey = rinfo.ItemTypeKey
            End If

            Items(MenuItemEntry.ITEM_NEW_CHILDOWNER_VALIDLINK).Visible = lblnAllowUpdate
            DirectCast(Items(MenuItemEntry.ITEM_NEW_CHILDOWNER_VALIDLINK), MenuItem_CreateValidLinkBase).SourceItemTypeKey = rinfo.ItemTypeKey

            Items(MenuItemEntry.ITEM_NEW_PARENT_VALIDLINK).Visible = lblnAllowUpdate
            DirectCast(Items(MenuItemEntry.ITEM_NEW_PARENT_VALIDLINK), MenuItem_CreateValidLinkBase).SourceItemTypeKey = rinfo.ItemTypeKey

            Items(MenuItemEntry.ITEM_NEW_CHILD_VALIDLINK).Visible = lblnAllowUpdate
            DirectCast(Items(MenuItemEntry.ITEM_NEW_CHILD_VALIDLINK), MenuItem_CreateValidLinkBase).SourceItemTypeKey = rinfo.ItemTypeKey

            Items(MenuItemEntry.ITEM_NEW_PEER_VALIDLINK).Visible = lblnAllowUpdate
            DirectCast(Items(MenuItemEntry.ITEM_NEW_PEER_VALIDLINK), MenuItem_CreateValidLinkBase).SourceItemTypeKey = rinfo.ItemTypeKey

            Items(MenuItemEntry.ITEM_VALIDLINK_SEP).Visible = lblnAllowUpdate
        End If

        Items(MenuItemEntry.ITEM_DISPLAYItemType).Visible = True
        ' For system item types, only system users see update and delete, whether or not they are
        ' administrators; other item types need administrator rights.
        If rinfo.ItemType.IsSystem Then
            Items(MenuItemEntry.ITEM_UPDATEItemType).Visible = gzSession.User.IsSystemUser
            Items(MenuItemEntry.ITEM_DELETEItemType).Visible = gzSession.User.IsSystemUser
        Else
            Items(MenuItemEntry.ITEM_UPDATEItemType).Visible = lblnAllowUpdate
            Items(MenuItemEntry.ITEM_DELETEItemType).Visible = lblnAllowUpdate
        End If

        Items(MenuItemEntry.ITEM_CLONEItemType).Visible = lblnAllowUpdate
        Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = lblnAllowUpdate
        Items(MenuItemEntry.ITEM_FINDITEMS).Visible = True

    End Sub
    ''' <summary>
    ''' Selects every row of the ListView the menu was opened on; if the source control is not a
    ''' ListView, the cast throws and the error is shown instead.
    ''' </summary>
    Private Sub SelectAll_MenuItem_Click_Handler(sender As Object, e As EventArgs)
        Try
            For Each lNode As ListViewItem In DirectCast(SourceControl, ListView).Items
                lNode.Selected = True
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
