' Serves as the base class for tree-view context menus and provides two submenu builders and the
' handlers that create items. LoadCreateSubmenu fills a submenu with one entry per item type that
' is both creatable and valid for the given bucket. Those entries route clicks to
' Treeview_MenuItem_CreateCIFromList. LoadCustomSubmenu adds an entry for each object-action
' plug-in that supports the selected object. Treeview_MenuItem_CreateCI reads mstrBucketObjID,
' which LoadCreateSubmenu sets, and mzSelectedNode, so both must be set before it runs.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinTree

Public MustInherit Class CimeraTreeViewContextMenu
	Inherits CimeraContextMenu

	Protected mzSelectedNode As UltraTreeNode
	Protected mstrBucketObjID As String

	Public MustOverride Sub BuildMenu(ByRef rzSelectedNode As UltraTreeNode)

	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub LoadCreateSubmenu(ByRef rstrBucketObjID As String, ByRef rzMenuItemToAddTo As ToolStripMenuItem)

		mstrBucketObjID = rstrBucketObjID
		' Clears and disposes the entries from the previous build, so reopening the menu does not
		' stack duplicates.
		rzMenuItemToAddTo.DropDownItems.ClearAndDispose()

		Dim lzCreateSubItems As New List(Of ToolStripItem)

		Dim lzBucket As Bucket = gzSession.Cache.Buckets(mstrBucketObjID)

		' Indexes the type cache from 1 through Count, so it relies on that collection being
		' 1-based.
		For i As Integer = 1 To gzSession.Cache.CITypes.Count
			Dim lzCIType As ItemType = gzSession.Cache.CITypes(i)

			If lzCIType.IsCreatable Then
				If lzBucket.ValidItemTypes.Contains(lzCIType.ObjectID) Then
					lzCreateSubItems.Add(New MenuItem_CreateCI(lzCIType.ToString, lzBucket.ObjectID, lzCIType.ObjectID, AddressOf Treeview_MenuItem_CreateCIFromList))
				End If
			End If
		Next

		' Orders the entries alphabetically by their display text, using a culture-sensitive
		' string comparison.
		lzCreateSubItems.Sort(Function(x, y) x.Text.CompareTo(y.Text))
		rzMenuItemToAddTo.DropDownItems.AddRange(lzCreateSubItems.ToArray)

	End Sub

	Protected Function LoadCustomSubmenu(ByVal rzCustomItems As ToolStripItemCollection, ByVal rzSelectedObject As CimeraObject) As Boolean

		Dim lbItemsAdded As Boolean = False

		Dim lzSelectedObjects As New CimeraObjects
		lzSelectedObjects.Add(rzSelectedObject)
		' MenuItem_PlugIn hands the plug-in the menu's selection when clicked.
		SelectedItems = New Collections.ArrayList From {rzSelectedObject}

		For Each lzPlugIn As CimeraPlugIn In gzPlugInManager.PlugIns
			If TypeOf lzPlugIn Is CimeraPlugInObjectAction Then
				Dim lzObjectAction As CimeraPlugInObjectAction = CType(lzPlugIn, CimeraPlugInObjectAction)
				Try
					' A plug-in that throws here shows its error, and the loop moves on to the
					' remaining plug-ins.
					If lzObjectAction.IsSupporting(gzSession.User, gzSession.MemberPrivileges, lzSelectedObjects) Then
						rzCustomItems.Add(New MenuItem_PlugIn(lzObjectAction))
						lbItemsAdded = True
					End If
				Catch ex As Exception
					Form_ErrorDisplay.Display(CimeraGUIError.CIG001(lzObjectAction, ex))
				End Try
			End If
		Next

		' True only if at least one plug-in entry was added.
		Return lbItemsAdded

	End Function

	Protected Sub Treeview_MenuItem_CreateCIFromList(sender As Object, e As System.EventArgs)

		Dim lzMenuItem As MenuItem_CreateCI

		Try
			lzMenuItem = CType(sender, MenuItem_CreateCI)
			CimeraCommonFunctions.CreateCI(lzMenuItem.Bucket, lzMenuItem.CIType, New ContextList(New Context(Me)))
		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try

	End Sub

	Protected Sub Treeview_MenuItem_CreateCI(sender As Object, e As System.EventArgs)

		Try
			' The selected node's Tag must hold an ItemType, otherwise the cast throws and the
			' error is displayed instead.
			Dim lstrCITypeObjID As String = CType(mzSelectedNode.Tag, ItemType).ObjectID

			CimeraCommonFunctions.CreateCI(mstrBucketObjID, lstrCITypeObjID, New ContextList(New Context(Me)))

		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try

	End Sub

End Class
