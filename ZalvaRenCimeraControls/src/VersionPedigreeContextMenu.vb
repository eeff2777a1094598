' Context menu for nodes in a version pedigree network diagram, where each node's Tag holds a
' Cimera CI object. The constructor adds every item once, in a fixed order. BuildMenu is then
' called with the current node selection: it clears the menu, makes the standard entries visible,
' records the selected objects and decides which promote entry applies. The MenuItemEntry values
' are used directly as indexes into Items, so they must stay in step with the order of the
' Items.Add calls.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.NetworkDiagram

Public Class VersionPedigreeContextMenu
    Inherits NetworkNodeContextMenu

    Public Enum MenuItemEntry
        ITEM_DISPLAY = 0
        ITEM_CONFIGEXPLORE = 1
        ITEM_UPDATE = 2
        ITEM_DELETE = 3
        ITEM_PROMOTE_SINGLE = 4
        ITEM_PROMOTE_MULTIPLE = 5
        ITEM_HISTORY = 6
        ITEM_RELATED_SEP = 7
        ITEM_LIST_RELATED = 8
        ITEM_CREATE_SEP = 9
        ITEM_CREATEVERSION = 10
        ITEM_CLIPBOARD_SEP = 11
        ITEM_COPYTOCLIPBOARD = 12
        ITEM_CUSTOM_SEP = 13
    End Enum

    Public Sub New()

        ' Standard Items
        Items.Add(New MenuItem_DisplayItem)               'Display
        Items.Add(New MenuItem_ExploreCI)                 'Explore
        Items.Add(New MenuItem_UpdateItem)                'Update
        Items.Add(New MenuItem_DeleteCI)                  'Delete
        ' This is a plain menu item; its submenu is filled for each single selection by
        ' LoadPromoteSubmenu in BuildMenu.
        Items.Add(New ToolStripMenuItem("Promote"))       'Promote (single CI)
        Items.Add(New MenuItem_PromoteMultipleCIs)        'Promote (multiple CIs)
        Items.Add(New MenuItem_DisplayHistory)            'History
        Items.Add(New ToolStripSeparator)                 'Separator
        Items.Add(New MenuItem_ListRelatedCIs)            'List Related CIs
        Items.Add(New ToolStripSeparator)                 'Separator
        Items.Add(New MenuItem_CreateCIVersion)           'Create CI Version
        Items.Add(New ToolStripSeparator)                 'Separator
        Items.Add(New MenuItem_CopyToCimeraClipboard)
        Items.Add(New ToolStripSeparator)                 'Separator

        DefaultItem = MenuItemEntry.ITEM_DISPLAY

    End Sub

    Public Overrides Sub BuildMenu(ByRef rzSelectedNodes As NetworkNodeCollection)

        Dim lzCIObject As CIObject
        Dim lzNetworkNode As NetworkNode
        Dim lzPreviousCIType As String

        ClearMenu()

        ' An empty selection leaves the menu as ClearMenu left it, and no entry is made visible
        ' here.
        If rzSelectedNodes.Count <> 0 Then

            ' Neither promote entry is turned on in this list; at most one of them is shown,
            ' chosen below from the number of selected CIs and their types.
            Me.Items(MenuItemEntry.ITEM_DISPLAY).Visible = True
            Me.Items(MenuItemEntry.ITEM_CONFIGEXPLORE).Visible = True
            Me.Items(MenuItemEntry.ITEM_UPDATE).Visible = True
            Me.Items(MenuItemEntry.ITEM_DELETE).Visible = True
            Me.Items(MenuItemEntry.ITEM_HISTORY).Visible = True
            Me.Items(MenuItemEntry.ITEM_RELATED_SEP).Visible = True
            Me.Items(MenuItemEntry.ITEM_LIST_RELATED).Visible = True
            Me.Items(MenuItemEntry.ITEM_CREATE_SEP).Visible = True
            Me.Items(MenuItemEntry.ITEM_CREATEVERSION).Visible = True
            Me.Items(MenuItemEntry.ITEM_CLIPBOARD_SEP).Visible = True
            Me.Items(MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = True

            ' A new list is built on each call, so objects from an earlier selection are not
            ' carried over. SelectedItems(0) then serves as the reference CI for its type and
            ' object spec.
            SelectedItems = New ArrayList
            For Each lzNetworkNode In rzSelectedNodes
                SelectedItems.Add(CType(lzNetworkNode.Tag, CimeraObject))
            Next
            lzCIObject = CType(SelectedItems(0), CIObject)
            lzPreviousCIType = lzCIObject.CIType

            ' With multiple selections, clear the CI type unless all selected items share it #LS:805
            If SelectedItems.Count > 1 Then
                ' Example: for the types A, A, B the value becomes "" at the third item. Once it
                ' is cleared it stays "", because any later type either differs from "" or is
                ' itself "".
                For Each lzItem As Object In SelectedItems
                    If CType(lzItem, Common.CIObject).CIType <> lzPreviousCIType Then
                        lzPreviousCIType = ""
                    End If
                Next

            End If

            ' A single CI gets the promote submenu built from its own object spec. Several CIs
            ' that share one type get the multiple promote entry. Mixed types get neither entry.
            If SelectedItems.Count = 1 Then
                Items(MenuItemEntry.ITEM_PROMOTE_SINGLE).Visible = True
                CimeraCommonFunctions.LoadPromoteSubmenu(CType(Items(MenuItemEntry.ITEM_PROMOTE_SINGLE), ToolStripMenuItem), lzCIObject.ToObjectSpec)

            ElseIf lzPreviousCIType <> "" Then
                ' disallow promotion of multiple CIs of different types #LS:801

                Items(MenuItemEntry.ITEM_PROMOTE_MULTIPLE).Visible = True
            Else
                ' All other items are invisible
            End If

            ' The custom separator is shown only when AddCustomItemsToMenu returns True.
            Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()

        End If

    End Sub

End Class
