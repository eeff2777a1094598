' Builds the right-click menu for a list of bucket objects and decides which entries each user may
' see for the current selection. The constructor adds the entries in exactly the order of the
' MenuItemEntry members, so each enum value doubles as the index into Items. BuildMenu is then
' called with the selected rows and reads each row's Tag as a CacheObject, so the list must store
' cache objects in Tag. Visibility depends on the session user's administrator and system-user
' flags and on whether any selected object is a system object.
Imports ZalvaRen.Cimera.Common
''' <summary>
''' Context menu control class
''' </summary>
Public Class ContextMenu_Listview_Buckets
	Inherits CimeraObjectListViewContextMenu

#Region " Enumerators "
	''' <summary>
	''' Context menu item definitions
	''' </summary>
	Public Enum MenuItemEntry
		''' <summary>
		''' Each value is the position of its entry in Items, so reordering, adding or removing
		''' members breaks every Items(...) lookup unless the constructor's Add calls change the
		''' same way.
		''' </summary>
		ITEM_DISPLAYBucket
		ITEM_UPDATEBucket
		ITEM_CLONEBucket
		ITEM_DELETEBucket
		ITEM_DISPLAYHISTORY
		ITEM_FINDITEMS
		ITEM_SELECTAllItems
		ITEM_VALIDATE
		ITEM_NEWBucket_SEP
		ITEM_NEWBucket
		ITEM_XML_SEP
		ITEM_XMLDISPLAYBucket
		ITEM_XMLUPDATEBucket
		ITEM_XMLCLONEBucket
		ITEM_CUSTOM_SEP
	End Enum
#End Region

	''' <summary>
	''' Construction
	''' </summary>
	Public Sub New()
		MyBase.New()

		' The fifteen Add calls must stay aligned one-to-one with the fifteen enum members; the
		' separators occupy the slots named *_SEP.
		With Items
			.Add(New MenuItem_DisplayItem())
			.Add(New MenuItem_UpdateItem())
			.Add(New MenuItem_Clone())
			.Add(New MenuItem_DeleteItem())
			.Add(New MenuItem_DisplayHistory())
			.Add(New MenuItem_FindUse_Bucket())
			.Add(New Windows.Forms.ToolStripMenuItem("Select All", Nothing, AddressOf SelectAll_MenuItem_Click_Handler))
			.Add(New MenuItem_Validate_CacheObject())
			.Add(New ToolStripSeparator())
			.Add(New MenuItem_CreateBucket())
			.Add(New ToolStripSeparator())
			.Add(New MenuItem_DisplayItemXML())
			.Add(New MenuItem_UpdateItemXML())
			.Add(New MenuItem_CloneXML())
			.Add(New ToolStripSeparator())
		End With

		' The display entry is the default item.
		DefaultItem = MenuItemEntry.ITEM_DISPLAYBucket

	End Sub

	''' <summary>
	''' Build menu
	''' </summary>
	Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)
		Dim rzItem As ListViewItem
		Dim rzObj As CacheObject
		Dim blnContainsSystemObjects As Boolean

		ClearMenu()

		' The create entry depends only on administrator rights, so it is set before and
		' independently of the selection.
		Items(MenuItemEntry.ITEM_NEWBucket).Visible = CimeraGlobal.gzSession.User.IsAdministrator

		' Add relevant items to selected items list
		SelectedItems = New ArrayList
		' One system object anywhere in the selection is enough to restrict the whole menu.
		blnContainsSystemObjects = False

		For Each rzItem In rzSelectedListViewItems
			' Every row's Tag must hold a CacheObject, or this cast throws and the menu is not
			' built.
			rzObj = CType(rzItem.Tag, CacheObject)
			If rzObj.IsSystem Then
				blnContainsSystemObjects = True
			End If
			SelectedItems.Add(rzObj)
		Next

		' Enable/Disable menu items relevant to the current situation
		If SelectedItems.Count > 0 Then
			' Select All is offered only when there is something else to select, for example two
			' or more rows in the list.
			Items(MenuItemEntry.ITEM_SELECTAllItems).Visible = (CType(SourceControl, ListView).Items.Count > 1)
			Items(MenuItemEntry.ITEM_DISPLAYBucket).Visible = True
			' Update, delete and XML update need administrator rights and either a selection free
			' of system objects or a system user. For example, an administrator who is not a
			' system user and selects one system bucket sees clone but not update or delete.
			Items(MenuItemEntry.ITEM_UPDATEBucket).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not blnContainsSystemObjects OrElse CimeraGlobal.gzSession.User.IsSystemUser)
			Items(MenuItemEntry.ITEM_CLONEBucket).Visible = CimeraGlobal.gzSession.User.IsAdministrator
			Items(MenuItemEntry.ITEM_DELETEBucket).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not blnContainsSystemObjects OrElse CimeraGlobal.gzSession.User.IsSystemUser)
			Items(MenuItemEntry.ITEM_DISPLAYHISTORY).Visible = CimeraGlobal.gzSession.User.IsAdministrator
			Items(MenuItemEntry.ITEM_FINDITEMS).Visible = True
			Items(MenuItemEntry.ITEM_NEWBucket_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator
			Items(MenuItemEntry.ITEM_VALIDATE).Visible = CimeraGlobal.gzSession.User.IsAdministrator

			Items(MenuItemEntry.ITEM_XML_SEP).Visible = CimeraGlobal.gzSession.User.IsAdministrator
			Items(MenuItemEntry.ITEM_XMLDISPLAYBucket).Visible = CimeraGlobal.gzSession.User.IsAdministrator
            Items(MenuItemEntry.ITEM_XMLUPDATEBucket).Visible = CimeraGlobal.gzSession.User.IsAdministrator AndAlso (Not blnContainsSystemObjects OrElse CimeraGlobal.gzSession.User.IsSystemUser)
			Items(MenuItemEntry.ITEM_XMLCLONEBucket).Visible = CimeraGlobal.gzSession.User.IsAdministrator
		End If

		' Add custom items at the end (at the bottom)
		Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = AddCustomItemsToMenu()
	End Sub
End Class
