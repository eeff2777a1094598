' Builds the right-click menu for an item-type hierarchy and decides, for each selection, which
' entries the current user sees. The constructor adds every entry once in a fixed order. BuildMenu
' later toggles visibility by indexing Items with the MenuItemEntry values. BuildMenu reads the
' session's user flags and cache, and records the chosen item type in SelectedItems and a private
' field for the entries to act on. Visibility depends on whether anything is selected, the type's
' category, its root and versionable flags, and whether it is a system type.
Option Explicit On
Option Strict Off

Imports ZalvaRen.Cimera.Common

Public Class ContextMenu_ItemTypeHierarchy
    Inherits CimeraContextMenu


    ''' <summary>
    ''' Each value is the position of an entry in Items, so the value order must match the order of
    ''' the Items.Add calls in the constructor; the _SEP values point at separators.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_DISPLAYItemType
        ITEM_UPDATEItemType
        ITEM_CLONEItemType
        ITEM_DELETEItemType
        ITEM_DISPLAYHISTORY
        ITEM_FINDITEMS
        ITEM_VALIDATEItemType
        ITEM_DISPLAY_BuiltItemType
        ITEM_REPORTItemType
        ITEM_REFRESH_OBJECT_SPEC_AllItems
        ITEM_NEWItemType_SEP
        ITEM_NewRootAbstractItemType
        ITEM_NewRootAbstractItemTypeVersionable
        ITEM_NewCreatableItemType
        ITEM_NewCreatableItemTypeVersionable
        ITEM_NewAbstractItemType
        ITEM_NewAbstractItemTypeVersionable
        ITEM_XML_SEP
        ITEM_XMLDISPLAY
        ITEM_XMLUPDATE
        ITEM_XMLCLONE
        ITEM_CUSTOM_SEP
    End Enum

    ''' <summary>
    ''' Cached copy of the selected type, fetched by ObjectID in BuildMenu; its Category picks which
    ''' creation entries appear.
    ''' </summary>
    Private mSelectedItemType As ItemType


    ''' <summary>
    ''' Twenty-two entries are added, one per enum value; inserting or reordering an Add without
    ''' updating MenuItemEntry makes BuildMenu toggle the wrong entry.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' ItemType menu list
        '
        Items.Add(New MenuItem_DisplayItem)
        Items.Add(New MenuItem_UpdateItem)
        Items.Add(New MenuItem_Clone)
        Items.Add(New MenuItem_DeleteItem)
        Items.Add(New MenuItem_DisplayHistory)
        Items.Add(New MenuItem_FindUse_ItemType())
        Items.Add(New MenuItem_Validate_ItemType())
        Items.Add(New MenuItem_DisplayBuilt_ItemType())
        Items.Add(New MenuItem_ReportItemTypeInheritance())
        Items.Add(New MenuItem_RefreshObjectSpec_ItemType)
        Items.Add(New ToolStripSeparator)
        Items.Add(New MenuItem_CreateItemTypeRootAbstract())
        Items.Add(New MenuItem_CreateItemTypeRootAbstractVersion())
        Items.Add(New MenuItem_CreateItemTypeCreatable())
        Items.Add(New MenuItem_CreateItemTypeCreatableVersion())
        Items.Add(New MenuItem_CreateItemTypeAbstract())
        Items.Add(New MenuItem_CreateItemTypeAbstractVersion())
        Items.Add(New ToolStripSeparator)

        Items.Add(New MenuItem_DisplayItemXML())
        Items.Add(New MenuItem_UpdateItemXML())
        Items.Add(New MenuItem_CloneXML())

        Items.Add(New ToolStripSeparator)

        '
        ' Default item set to first item
        '
        DefaultItem = MenuItemEntry.ITEM_DISPLAYItemType
    End Sub

    ''' <summary>
    ''' Call this each time the menu opens, passing the clicked type or Nothing; clearing first and
    ''' creating a new SelectedItems list keeps an earlier selection from carrying over.
    ''' </summary>
    Public Sub BuildMenu(ByVal rItemType As ItemType)
        ' Clear any previously displayed menu items
        '
        Me.ClearMenu()

        ' Reset the Selected Items list
        '
        SelectedItems = New ArrayList()

        ' Are we an admin?
        '
        Dim lIsAdmin As Boolean = CimeraGlobal.gzSession.User.IsAdministrator

        ' With no selection, only the creation separator and the two creatable-type entries can
        ' show, and only for administrators.
        If rItemType Is Nothing Then
            ' No selected ItemTypeHierarchy
            '
            Items(MenuItemEntry.ITEM_NEWItemType_SEP).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_NewCreatableItemType).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_NewCreatableItemTypeVersionable).Visible = lIsAdmin

        Else
            SelectedItems.Add(rItemType)
            ' Category is read from the session cache entry for this ObjectID, while IsRoot,
            ' IsVersionable and IsSystem below are read from the passed object.
            mSelectedItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(rItemType.ObjectID)

            ' Is the selected item a root, creatable, or abstract item-type?
            '
            Select Case mSelectedItemType.Category
                ' Root types offer only a new root abstract type; containers that are not roots
                ' offer either the versionable pair or the plain pair of creatable and abstract
                ' types, never both; other categories offer no creation entries.
                Case ItemType.CategoryType.Root
                    Items(MenuItemEntry.ITEM_NewRootAbstractItemType).Visible = lIsAdmin
                Case ItemType.CategoryType.Container
                    If Not rItemType.IsRoot Then
                        Items(MenuItemEntry.ITEM_NEWItemType_SEP).Visible = lIsAdmin  ' Subrootable
                        If rItemType.IsVersionable Then
                            Items(MenuItemEntry.ITEM_NewCreatableItemTypeVersionable).Visible = lIsAdmin
                            Items(MenuItemEntry.ITEM_NewAbstractItemTypeVersionable).Visible = lIsAdmin
                        Else
                            Items(MenuItemEntry.ITEM_NewCreatableItemType).Visible = lIsAdmin
                            Items(MenuItemEntry.ITEM_NewAbstractItemType).Visible = lIsAdmin
                        End If
                    End If
            End Select

            ' Standard Item menu handles canceling xml edits, if appropriate.
            '
            Items(MenuItemEntry.ITEM_XML_SEP).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_XMLDISPLAY).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_XMLUPDATE).Visible = (lIsAdmin AndAlso (Not rItemType.IsSystem())) OrElse CimeraGlobal.gzSession.User.IsSystemUser

            Items(MenuItemEntry.ITEM_DISPLAYItemType).Visible = True
            ' Update, delete and XML update follow one rule: an administrator on a non-system
            ' type, or a system user on any type; for example, an administrator who is not a
            ' system user does not see these entries for a system type.
            Items(MenuItemEntry.ITEM_UPDATEItemType).Visible = (lIsAdmin AndAlso (Not rItemType.IsSystem())) OrElse CimeraGlobal.gzSession.User.IsSystemUser
            Items(MenuItemEntry.ITEM_CLONEItemType).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_DELETEItemType).Visible = (lIsAdmin AndAlso (Not rItemType.IsSystem())) OrElse CimeraGlobal.gzSession.User.IsSystemUser

            Items(MenuItemEntry.ITEM_XML_SEP).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_XMLDISPLAY).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_XMLUPDATE).Visible = (lIsAdmin AndAlso (Not rItemType.IsSystem())) OrElse CimeraGlobal.gzSession.User.IsSystemUser
            Items(MenuItemEntry.ITEM_XMLCLONE).Visible = lIsAdmin

            Items(MenuItemEntry.ITEM_REFRESH_OBJECT_SPEC_AllItems).Visible = lIsAdmin

            Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = True

            Items(MenuItemEntry.ITEM_FINDITEMS).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_VALIDATEItemType).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_DISPLAY_BuiltItemType).Visible = lIsAdmin
            Items(MenuItemEntry.ITEM_REPORTItemType).Visible = lIsAdmin

            ' The last separator shows only when AddCustomItemsToMenu returns True.
            Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()

        End If
    End Sub

End Class
