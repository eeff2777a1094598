' Context menu for the bucket/type tree. The constructor creates six entries once, and BuildMenu
' chooses which to show for the right-clicked node and fills them with the bucket and type IDs
' they act on. Entries are addressed by position, so the ITEM_ constants must keep matching the
' order of the Items.Add calls. A bucket with one type is handled as that type's node, a bucket
' with several types gets the create submenu, and a type node gets create, simple query and, when
' indexing allows, full-text query.
Imports ZalvaRen.Cimera.Common

Partial Public Class CIExplorerBucketTypeTreeviewContextMenu

	Inherits CimeraTreeViewContextMenu

	''' <summary>
	''' Indexes into Items that mirror the Items.Add order in New; adding or reordering entries
	''' means updating these too.
	''' </summary>
	Public Const ITEM_CREATECI As Integer = 0
	Public Const ITEM_CREATECISUBMENU As Integer = 1
	Public Const ITEM_QUERY As Integer = 2
	Public Const ITEM_FULLTEXTQUERY As Integer = 3
	Public Const ITEM_CUSTOM_SEP As Integer = 4
	Public Const ITEM_CUSTOM As Integer = 5

	Public Sub New()

		Dim newItem As ToolStripMenuItem

		newItem = New ToolStripMenuItem("Create new xxx", Nothing, AddressOf Treeview_MenuItem_CreateCI)
		Items.Add(newItem)

		newItem = New ToolStripMenuItem("Create new Item")
		Items.Add(newItem)

		Items.Add(New MenuItem_QueryType("Simple query"))
		Items.Add(New MenuItem_QueryTypeFullText("Full text query"))

		Items.Add(New System.Windows.Forms.ToolStripSeparator)

		Items.Add(New ToolStripMenuItem("Custom"))

	End Sub

	Public Overrides Sub BuildMenu(ByRef rzSelectedNode As Infragistics.Win.UltraWinTree.UltraTreeNode)

		ClearMenu()

		If rzSelectedNode Is Nothing Then Return

		Select Case True

			Case TypeOf rzSelectedNode.Tag Is Bucket

				' A bucket without types offers nothing, and mzSelectedNode keeps its previous
				' value.
				Select Case rzSelectedNode.Nodes.Count
					Case 0
						Return

					Case 1
						mstrBucketObjID = CType(rzSelectedNode.Tag, Bucket).ObjectID
						' rzSelectedNode is ByRef, so the caller's variable also moves to the
						' single child type node, and that child is what mzSelectedNode stores
						' below.
						rzSelectedNode = rzSelectedNode.Nodes(0)
						Me.Items(0).Text = "Create new " & CType(rzSelectedNode.Tag, ItemType).Name
						Me.Items(0).Visible = True

					Case Else
						LoadCreateSubmenu(CType(rzSelectedNode.Tag, Bucket).ObjectID, CType(Items(1), System.Windows.Forms.ToolStripMenuItem))
						Me.Items(1).Visible = True

				End Select


			Case TypeOf rzSelectedNode.Tag Is ItemType

				' A type node's parent is expected to carry a Bucket tag.
				mstrBucketObjID = CType(rzSelectedNode.Parent.Tag, Bucket).ObjectID

				Dim rzCIType As ItemType = CType(rzSelectedNode.Tag, ItemType)

				Me.Items(0).Text = "Create new " & rzCIType.Name
				Me.Items(0).Visible = True

				Me.Items(2).Visible = True
				Dim rzQueryItem As MenuItem_QueryType = CType(Items(2), MenuItem_QueryType)
				rzQueryItem.Bucket = mstrBucketObjID
				rzQueryItem.CIType = rzCIType.ObjectID

				' Full-text query is offered only when the database is indexed and an indexing
				' server is named or runs locally.
				If gzSession.CimeraDb.IsIndexed AndAlso (gzSession.IndexingServerName <> "" OrElse gzSession.IsInLocalMode) Then
					Me.Items(3).Visible = True
					Dim rzFullTextQueryItem As MenuItem_QueryTypeFullText = CType(Items(3), MenuItem_QueryTypeFullText)
					rzFullTextQueryItem.Bucket = mstrBucketObjID
					rzFullTextQueryItem.CIType = rzCIType.ObjectID
				End If

			Case Else
				Return

		End Select

		' Reached only for a bucket with at least one type or for a type node.
		mzSelectedNode = rzSelectedNode

	End Sub

End Class
