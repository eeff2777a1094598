' Builds the right-click menu for a list of item types and sets which entries are visible for the
' current selection and user. The constructor adds every entry once, in a fixed order. BuildMenu
' then runs on each opening: it rebuilds SelectedItems from the list rows' tags and sets
' visibility from administrator rights, the category and versioning of a single selection, and
' whether any selected item type is a system object.
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinTree

Public Class ContextMenu_Listview_ItemTypes
  Inherits CimeraObjectListViewContextMenu

  ''' <summary>
  ''' Each value is a position in Items, not an ID, so its order must match the order of the
  ''' Items.Add calls in the constructor, separators included. For example, ITEM_NEWItemType_SEP is
  ''' 12 because the first separator is the thirteenth entry added. Inserting an entry in one place
  ''' but not the other shifts every later lookup.
  ''' </summary>
  Public Enum MenuItemEntry As Integer

    ITEM_DISPLAYItemType = 0
    ITEM_UPDATEItemType
    ITEM_CLONEItemType
    ITEM_DELETEItemType
    ITEM_DISPLAYHISTORY

    ITEM_FINDITEMS
    
    ITEM_SELECTAllItems
    ITEM_VALIDATEItemType
    ITEM_DISPLAY_BuiltItemType
    ITEM_CHECKINTEGRITY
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
  ''' Separators take enum slots like real entries. Only the Select All entry is wired here, through
  ''' a handler; the other entries are menu item classes.
  ''' </summary>
  Public Sub New()
    Items.Add(New MenuItem_DisplayItem())
    Items.Add(New MenuItem_UpdateItem())
    Items.Add(New MenuItem_Clone())
    Items.Add(New MenuItem_DeleteItem())
    Items.Add(New MenuItem_DisplayHistory())
    Items.Add(New MenuItem_FindUse_ItemType())
    Items.Add(New System.Windows.Forms.ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler))
    Items.Add(New MenuItem_Validate_ItemType)
    Items.Add(New MenuItem_DisplayBuilt_ItemType())
    Items.Add(New MenuItem_CheckValidLinkItemLimits())
    Items.Add(New MenuItem_ReportItemTypeInheritance)
    Items.Add(New MenuItem_RefreshObjectSpec_ItemType())
    Items.Add(New System.Windows.Forms.ToolStripSeparator)
    Items.Add(New MenuItem_CreateItemTypeRootAbstract())
    Items.Add(New MenuItem_CreateItemTypeRootAbstractVersion())
    Items.Add(New MenuItem_CreateItemTypeCreatable())
    Items.Add(New MenuItem_CreateItemTypeCreatableVersion())
    Items.Add(New MenuItem_CreateItemTypeAbstract())
    Items.Add(New MenuItem_CreateItemTypeAbstractVersion())
    Items.Add(New System.Windows.Forms.ToolStripSeparator)
    Items.Add(New MenuItem_DisplayItemXML())
    Items.Add(New MenuItem_UpdateItemXML())
    Items.Add(New MenuItem_CloneXML())
    Items.Add(New System.Windows.Forms.ToolStripSeparator)

    ' The default is entry 0, the display entry.
    DefaultItem = ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_DISPLAYItemType   'matches the definition of the MENU_ITEM enumeration
  End Sub

  ''' <summary>
  ''' Each row's Tag must hold an ItemType: tags are stored as CimeraObject and cast to ItemType
  ''' further down.
  ''' </summary>
  Public Overloads Overrides Sub BuildMenu(rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)
    Dim gbAdmin As Boolean

    ClearMenu()
    gbAdmin = CimeraGlobal.gzSession.User.IsAdministrator
    SelectedItems = New System.Collections.ArrayList
    For Each loListViewItem As ListViewItem In rzSelectedListViewItems
      SelectedItems.Add(CType(loListViewItem.Tag, CimeraObject))
    Next

    'Admin only menu items.
    Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NEWItemType_SEP).Visible = gbAdmin
    ' The admin-only entries here are set whether or not anything is selected; all later
    ' visibility rules apply only when at least one row is selected.
    Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewAbstractItemType).Visible = gbAdmin
    Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewAbstractItemTypeVersionable).Visible = gbAdmin

    If SelectedItems.Count > 0 Then
      ' Select All is offered only when the list holds more than one row. With a single row, it is
      ' hidden.
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_SELECTAllItems).Visible = CType(SourceControl, ListView).Items.Count > 1

      'Can create new versions of versionable item types (items already created)
      If SelectedItems.Count = 1 Then
        With CType(SelectedItems(0), ItemType)
          ' Category-specific create and refresh entries appear only for exactly one selected item
          ' type. Root items get the object spec refresh. Non-root container items get either the
          ' plain or the versionable create pair, never both.
          Select Case .Category
            Case ItemType.CategoryType.Root
              Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_REFRESH_OBJECT_SPEC_AllItems).Visible = gbAdmin
            Case ItemType.CategoryType.Container
              If Not .IsRoot Then   'if this is version only show new root versionable
                If Not .IsVersionable Then   'if not versionable offer versioning
                  Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewRootAbstractItemType).Visible = gbAdmin
                  Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewCreatableItemType).Visible = gbAdmin
                Else
                  Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewRootAbstractItemTypeVersionable).Visible = gbAdmin
                  Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_NewCreatableItemTypeVersionable).Visible = gbAdmin
                End If
              End If
          End Select
        End With
      End If

      'is there any item that is a system object. If there is restrict all alteration.
      Dim loIsOnlyObjectSystem As Boolean = False
      ' The loop stops at the first system item type. One system type among many selected is
      ' enough to apply the system-object rule to the whole selection.
      For Each loObject As CimeraObject In SelectedItems
        If CType(loObject, ItemType).IsSystem Then
          loIsOnlyObjectSystem = True
          Exit For
        End If
      Next
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_XML_SEP).Visible = gbAdmin
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_XMLDISPLAY).Visible = gbAdmin
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_XMLCLONE).Visible = gbAdmin

      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_DISPLAYItemType).Visible = True
      ' With a system object selected, update, XML update and delete depend on the user being the
      ' system user, not on administrator rights.
      If loIsOnlyObjectSystem Then
        'system object -
        Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_XMLUPDATE).Visible = CimeraGlobal.gzSession.User.IsSystemUser
        Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_UPDATEItemType).Visible = CimeraGlobal.gzSession.User.IsSystemUser
        Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_DELETEItemType).Visible = CimeraGlobal.gzSession.User.IsSystemUser
      Else
        Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_XMLUPDATE).Visible = gbAdmin
        Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_UPDATEItemType).Visible = gbAdmin
        Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_DELETEItemType).Visible = gbAdmin
      End If
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_CLONEItemType).Visible = gbAdmin
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = gbAdmin
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_FINDITEMS).Visible = True
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_VALIDATEItemType).Visible = gbAdmin
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_DISPLAY_BuiltItemType).Visible = gbAdmin
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_CHECKINTEGRITY).Visible = gbAdmin

      ' The last separator shows only when AddCustomItemsToMenu returns True, so it never sits at
      ' the end of the menu with nothing after it.
      Items(ContextMenu_Listview_ItemTypes.MenuItemEntry.ITEM_CUSTOM_SEP).Visible = Me.AddCustomItemsToMenu()

    End If

  End Sub

End Class
