' Supplies Windows Forms building blocks: menu items that open add dialogs on admin forms, a tree
' node that carries link and item identifiers, a context menu for lists of links, and typed list
' wrappers. The context menu is the busiest part. BuildMenu reads the CILink objects stored in the
' Tag of each selected list view item and keeps them as SelectedItems. It then shows entries
' according to the prefix of each link's target ID and the current session user's access level.
' The typed lists store into a TypedArrayList and cast back to their element type on read.
Imports ZalvaRen.Cimera.Common


#Region "CimeraMenuItem"

''' <summary>
''' Wraps the classic MenuItem so that a caller-supplied object can be passed to a constructor and
''' kept in Tag. The overloads without rzTag leave Tag unset.
''' </summary>
Public Class TaggedMenuItem
	Inherits System.Windows.Forms.MenuItem

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal Text As String)
		MyBase.New(Text)
	End Sub

	Public Sub New(ByVal Text As String, ByVal rzTag As Object)
		MyBase.New(Text)
		Tag = rzTag
	End Sub

	Public Sub New(ByVal Text As String, ByVal onClick As EventHandler)
		MyBase.New(Text, onClick)
	End Sub

	Public Sub New(ByVal Text As String, ByVal onClick As EventHandler, ByVal rzTag As Object)
		MyBase.New(Text, onClick)
		Tag = rzTag
	End Sub

	Public Sub New(ByVal Text As String, ByVal onClick As EventHandler, ByVal shortcut As System.Windows.Forms.Shortcut)
		MyBase.New(Text, onClick, shortcut)
	End Sub

	Public Sub New(ByVal Text As String, ByVal items As System.Windows.Forms.MenuItem())
		MyBase.New(Text, items)
	End Sub

	Public Sub New(ByVal mergetype As System.Windows.Forms.MenuMerge, ByVal mergeOrder As Integer, ByVal shortcut As System.Windows.Forms.Shortcut, ByVal Text As String, ByVal onClick As EventHandler, ByVal onPopup As EventHandler, ByVal onSelect As EventHandler, ByVal items As System.Windows.Forms.MenuItem())
		MyBase.New(mergetype, mergeOrder, shortcut, Text, onClick, onPopup, onSelect, items)
	End Sub

End Class

#End Region

#Region "MenuItem_CreateLink"

''' <summary>
''' Clicking this item opens the add dialog of the link admin form. It ignores the context menu
''' argument.
''' </summary>
Public Class MenuItem_CreateLink
	Inherits CimeraMenuItem

	' CONSTRUCTORS

	Public Sub New()
		MyBase.New("Create Link")
	End Sub

	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub

	''' <summary>
	''' Overrides the base class hook and calls the static DisplayAdd directly, without reading any
	''' selection.
	''' </summary>
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		Form_Admin_Link.DisplayAdd()

	End Sub
End Class

#End Region

#Region "MenuItem_CreateValidLink"

''' <summary>
''' Same pattern as MenuItem_CreateLink, but it opens the valid-link admin form in add mode.
''' </summary>
Public Class MenuItem_CreateValidLink
	Inherits CimeraMenuItem

	' CONSTRUCTORS

	Public Sub New()
		MyBase.New("Create Valid Link")
	End Sub

	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub

	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		Form_Admin_ValidLink.DisplayAdd()

	End Sub
End Class

#End Region

#Region "MenuItem_CreateItemType"

''' <summary>
''' Same pattern as the link items, but it opens the item-type admin form in add mode.
''' </summary>
Public Class MenuItem_CreateItemType
	Inherits CimeraMenuItem

	' CONSTRUCTORS

	Public Sub New()
		MyBase.New("Create Item Type")
	End Sub

	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub

	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		Form_Admin_ItemType.DisplayAdd()

	End Sub
End Class

#End Region

#Region "ConfigExplorerTreeNode"

''' <summary>
''' A tree node that keeps the IDs and object spec it was built from, so handlers can read them back
''' from the node. Its key encodes the parent key, which keeps keys distinct across branches.
''' </summary>
Public Class ConfigExplorerTreeNode
	Inherits Infragistics.Win.UltraWinTree.UltraTreeNode
	' ENUMERATIONS

	Public Enum NodeType
		eCI
		eLink_HasParentStem
		eLink_HasVersions
		eLink
		eDummy
	End Enum

	' MEMBER VARIABLES

	Private mzCIObjectSpec As ObjectSpec
	Private mstrItemID As String
	Private mstrOLKID As String
	Private mstrValidLinkKey As String
	Private meType As NodeType

	' PROPERTY GET METHODS

	Public ReadOnly Property ItemID() As String
		Get
			Return mstrItemID
		End Get
	End Property

	Public ReadOnly Property CIObjectSpec() As ObjectSpec
		Get
			Return mzCIObjectSpec
		End Get
	End Property

	Public ReadOnly Property OLKID() As String
		Get
			Return mstrOLKID
		End Get
	End Property

	Public ReadOnly Property ValidLinkKey() As String
		Get
			Return mstrValidLinkKey
		End Get
	End Property

	Public ReadOnly Property Type() As NodeType
		Get
			Return meType
		End Get
	End Property

	' CONSTRUCTORS

	Public Sub New(ByVal rstrParentKey As String, ByVal reType As ConfigExplorerTreeNode.NodeType, ByVal rstrOLKID As String, ByVal rstrValidLinkKey As String, ByVal rstrItemID As String, ByVal rstrDebug As String, ByVal rzObjectSpec As ObjectSpec, ByVal rstrText As String)

		' The key is the parent key, a slash, then OLKID, ItemID and ValidLinkKey joined with no
		' separator. For example, parent "ROOT" with OLKID "L7" and empty other IDs gives
		' "ROOT/L7". Sibling keys must differ, so two nodes with the same concatenated IDs under
		' one parent would collide.
		MyBase.New(rstrParentKey & "/" & rstrOLKID & rstrItemID & rstrValidLinkKey, rstrText)

		mstrItemID = rstrItemID
		mstrOLKID = rstrOLKID
		mstrValidLinkKey = rstrValidLinkKey
		mzCIObjectSpec = rzObjectSpec

		meType = reType

		' Only eCI and eLink get explicit image indexes, 0 and 1. These index into the tree's
		' image list, and the other node types keep the default appearance.
		Select Case meType

			Case ConfigExplorerTreeNode.NodeType.eCI

				Me.Override.NodeAppearance.Image = 0
				Me.Override.SelectedNodeAppearance.Image = 0

			Case ConfigExplorerTreeNode.NodeType.eLink

				Me.Override.NodeAppearance.Image = 1
				Me.Override.SelectedNodeAppearance.Image = 1

		End Select

	End Sub

	Public Sub New(ByVal rstrParentKey As String)

		' Builds a placeholder child with empty IDs and no object spec. With parent key "P" the
		' main constructor produces the key "*DUMMY/P/", because the trailing slash comes from its
		' own "/" plus the empty IDs.
		Me.New("*DUMMY/" & rstrParentKey, ConfigExplorerTreeNode.NodeType.eDummy, "", "", "", "XXXXXXX", Nothing, "*DUMMY")
	End Sub

	' PUBLIC METHODS

	Public Function Parent() As ConfigExplorerTreeNode

		' Hides the base Parent and returns it typed. DirectCast throws InvalidCastException if
		' the parent node is not a ConfigExplorerTreeNode, so every node in the tree is expected
		' to be of this type.
		If MyBase.Parent Is Nothing Then
			Return Nothing
		Else
			Return DirectCast(MyBase.Parent, ConfigExplorerTreeNode)
		End If
	End Function


End Class

#End Region

#Region "LinkControlContextMenu"

''' <summary>
''' The enum values act as indexes into Items. The constructor must add entries in exactly the
''' enum's order, including the three separators, and any insert or reorder must change both
''' together.
''' </summary>
Public Class LinkControlContextMenu
	Inherits CimeraObjectListViewContextMenu
	' ENUMS

	Public Enum MenuItemEntry
		ITEM_DISPLAYITEM
		ITEM_EXPLOREITEM
		ITEM_UPDATEITEM
		ITEM_DELETEITEM
		ITEM_PROMOTEITEM
		ITEM_VERSIONPEDIGREE
		ITEM_HISTORYITEM
		ITEM_PRINTITEMS
		ITEM_PRINTITEMSALL
		ITEM_REPORTITEMS
		ITEM_REPORTITEMSALL
		ITEM_LISTITEMS
		ITEM_LISTITEMSALL
		ITEM_LISTSEPARATOR
		ITEM_LISTITEMSRELATED
		ITEM_LISTVERSIONSOFSTEM
		ITEM_LISTALLVERSIONS
		ITEM_DISPLAYSTEM
		ITEM_COPYTOCLIPBOARDSEPARATOR
		ITEM_COPYTOCLIPBOARD
		ITEM_CUSTOM_SEP
	End Enum

	' CONSTRUCTORS

	Public Sub New()
		MyBase.New()

		Items.Add(New ToolStripMenuItem("Display"))
		Items.Add(New ToolStripMenuItem("Explore"))
		Items.Add(New ToolStripMenuItem("Update"))
		Items.Add(New ToolStripMenuItem("Delete"))
		Items.Add(New ToolStripMenuItem("Promote"))
		Items.Add(New ToolStripMenuItem("Version Pedigree"))
		Items.Add(New ToolStripMenuItem("History"))
		Items.Add(New ToolStripMenuItem("Print"))
		Items.Add(New ToolStripMenuItem("Print all"))
		Items.Add(New ToolStripMenuItem("Report"))
		Items.Add(New ToolStripMenuItem("Report all"))
		Items.Add(New ToolStripMenuItem("List"))
		Items.Add(New ToolStripMenuItem("List all"))
		Items.Add(New ToolStripSeparator) 'LIST SEPARATOR
		Items.Add(New ToolStripMenuItem("List related Items"))
		Items.Add(New ToolStripMenuItem("List Versions of Stem"))
		Items.Add(New ToolStripMenuItem("List all Versions"))
		Items.Add(New ToolStripMenuItem("Display Stem"))
		Items.Add(New ToolStripSeparator)
		Items.Add(New ToolStripMenuItem("Copy to Clipboard"))
		Items.Add(New ToolStripSeparator) 'CUSTOM SEPARATOR

		' DefaultItem is an index into Items, so Display (index 0) is the default action.
		DefaultItem = MenuItemEntry.ITEM_DISPLAYITEM

	End Sub

	' PUBLIC METHODS

	Public Overrides Sub BuildMenu(ByVal rzSelectedListviewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)
		' Declared without a loop iterator, for reuse across the For Each loops below.
		Dim zListItem As System.Windows.Forms.ListViewItem ' A DISPLAY_ITEM

		Dim zSelectedLink As System.Windows.Forms.ListViewItem

		Dim rzSelectedCILink As System.Windows.Forms.ListViewItem

		' Clearing runs before the empty check, so an empty selection leaves the menu in its
		' cleared state and also leaves the previous SelectedItems untouched.
		ClearMenu()

		If rzSelectedListviewItems.Count = 0 Then
			Return
		End If

		SelectedItems = New ArrayList

		For Each zListItem In rzSelectedListviewItems
			' Every selected item's Tag must be a CimeraObject, and later loops also cast it to
			' CILink. A Tag of any other type throws.
			SelectedItems.Add(DirectCast(zListItem.Tag, CimeraObject))
		Next

		Items.Item(MenuItemEntry.ITEM_DISPLAYITEM).Visible = True
		Items.Item(MenuItemEntry.ITEM_EXPLOREITEM).Visible = True
		Items.Item(MenuItemEntry.ITEM_UPDATEITEM).Visible = True
		Items.Item(MenuItemEntry.ITEM_DELETEITEM).Visible = True

		' Promote is shown if any selected link targets something not prefixed "CIS:". One such
		' link is enough even when the others are stems.
		For Each rzSelectedCILink In rzSelectedListviewItems
			If Not DirectCast(rzSelectedCILink.Tag, CILink).TargetObjectID.StartsWith("CIS:") Then
				Items.Item(MenuItemEntry.ITEM_PROMOTEITEM).Visible = True
			End If
		Next

		' Each of these loops shows its entry when at least one selected link matches the prefix.
		' For a selection with one "CIS:" and one "CIV:" target, Version Pedigree, Display Stem,
		' List Versions of Stem and List all Versions all become visible.
		For Each rzSelectedCILink In rzSelectedListviewItems
			If DirectCast(rzSelectedCILink.Tag, CILink).TargetObjectID.StartsWith("CIS:") _
			Or DirectCast(rzSelectedCILink.Tag, CILink).TargetObjectID.StartsWith("CIV:") Then
				Items.Item(MenuItemEntry.ITEM_VERSIONPEDIGREE).Visible = True
			End If
		Next

		For Each zSelectedLink In rzSelectedListviewItems
			If DirectCast(zSelectedLink.Tag, CILink).TargetObjectID.StartsWith("CIV:") Then
				Items.Item(MenuItemEntry.ITEM_DISPLAYSTEM).Visible = True
			End If
		Next

		For Each zSelectedLink In rzSelectedListviewItems
			If DirectCast(zSelectedLink.Tag, CILink).TargetObjectID.StartsWith("CIS:") Then
				Items.Item(MenuItemEntry.ITEM_LISTVERSIONSOFSTEM).Visible = True
			End If
		Next

		For Each zSelectedLink In rzSelectedListviewItems
			If DirectCast(zSelectedLink.Tag, CILink).TargetObjectID.StartsWith("CIV:") Then
				Items.Item(MenuItemEntry.ITEM_LISTALLVERSIONS).Visible = True
			End If
		Next

		Items.Item(MenuItemEntry.ITEM_HISTORYITEM).Visible = True
		Items.Item(MenuItemEntry.ITEM_PRINTITEMS).Visible = True
		Items.Item(MenuItemEntry.ITEM_PRINTITEMSALL).Visible = True
		Items.Item(MenuItemEntry.ITEM_REPORTITEMS).Visible = True
		Items.Item(MenuItemEntry.ITEM_REPORTITEMSALL).Visible = True
		Items.Item(MenuItemEntry.ITEM_LISTITEMS).Visible = True
		Items.Item(MenuItemEntry.ITEM_LISTITEMSALL).Visible = True
		Items.Item(MenuItemEntry.ITEM_LISTSEPARATOR).Visible = True
		Items.Item(MenuItemEntry.ITEM_LISTITEMSRELATED).Visible = True
		Items.Item(MenuItemEntry.ITEM_COPYTOCLIPBOARDSEPARATOR).Visible = True
		Items.Item(MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = True

		' This block must stay after the lines that make entries visible, because it hides entries
		' already shown. For read-only users that includes Promote even when a non-"CIS:" target
		' turned it on.
		If CimeraGlobal.gzSession.User.AccessLevel = User.eAccessLevel.[ReadOnly] Then
			Items.Item(MenuItemEntry.ITEM_UPDATEITEM).Visible = False
			Items.Item(MenuItemEntry.ITEM_DELETEITEM).Visible = False
			Items.Item(MenuItemEntry.ITEM_PROMOTEITEM).Visible = False

			Items.Item(MenuItemEntry.ITEM_COPYTOCLIPBOARDSEPARATOR).Visible = False
			Items.Item(MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = False

		End If

		' The custom separator's visibility follows the return value of AddCustomItemsToMenu,
		' which is called on every build.
		Items.Item(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = Me.AddCustomItemsToMenu()


	End Sub

End Class

#End Region

#Region "CimeraFormList"

''' <summary>
''' Holds CimeraForm instances in a TypedArrayList, and the indexer casts each element back on read.
''' </summary>
Public Class CimeraFormList
	Inherits TypedArrayList

	Public Sub New()

	End Sub

	''' <summary>
	''' Returns the index assigned by the base Add.
	''' </summary>
	Public Function Add(ByRef rzForm As CimeraForm) As Integer

		Return MyBase.Add(rzForm)
	End Function

	Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As CimeraForm
		Get
			Return DirectCast(MyBase.Item(rintIndex), CimeraForm)
		End Get
	End Property

End Class

#End Region

Namespace Grid

#Region "GridDataRowsSelectCriteria"

	''' <summary>
	''' Each entry is one StringCollection of column ID values, and the indexer casts each element
	''' back to StringCollection.
	''' </summary>
	Public Class GridDataRowsSelectCriteria
		Inherits TypedArrayList

		Public Sub New()
			MyBase.New()
		End Sub

		Public Overloads Sub Add(ByVal rzColumnIDValues As StringCollection)
			MyBase.Add(rzColumnIDValues)
		End Sub

		Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As StringCollection
			Get
				Return DirectCast(MyBase.Item(rintIndex), StringCollection)
			End Get
		End Property
	End Class

#End Region

End Namespace

#Region "ValidatableControlList"

''' <summary>
''' Holds IValidateControl entries, and the indexer casts them back on read.
''' </summary>
Public Class ValidatableControlList
	Inherits TypedArrayList

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overloads Sub Add(ByRef riValidateControl As IValidateControl)
		MyBase.Add(riValidateControl)
	End Sub

	Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As IValidateControl
		Get
			Return DirectCast(MyBase.Item(rintIndex), IValidateControl)
		End Get
	End Property

	''' <summary>
	''' Removes from the front until Count reaches zero, so each removal goes through RemoveAt. An
	''' empty list exits at once.
	''' </summary>
	Public Sub RemoveAll()
		While Count > 0
			RemoveAt(0)
		End While
	End Sub
End Class

#End Region

#Region "UpdateHandlerList"
''' <summary>
''' Holds IUpdateHandler entries. Remove delegates to the base Remove, which takes out a matching
''' handler.
''' </summary>
Public Class UpdateHandlerList
	Inherits TypedArrayList

	Public Sub New()
		MyBase.New()
	End Sub

	Public Overloads Sub Add(ByVal riUpdateHandler As IUpdateHandler)
		MyBase.Add(riUpdateHandler)
	End Sub

	Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As IUpdateHandler
		Get
			Return DirectCast(MyBase.Item(rintIndex), IUpdateHandler)
		End Get
	End Property

	Public Overloads Sub Remove(ByVal riUpdateHandler As IUpdateHandler)
		MyBase.Remove(riUpdateHandler)
	End Sub
End Class
#End Region

''' <summary>
''' Plug-ins derive from this class. IsSupporting reports whether the plug-in applies for a given
''' user, privilege set and object. Execute fills a LiveObjects collection passed by reference with
''' related items for that object and returns an Integer.
''' </summary>
Public MustInherit Class CimeraPlugInRelatedItems
	Inherits CimeraPlugInWithDiagnostics

	Public MustOverride Function Execute(ByVal rzCIObject As CIObject, ByRef rzRelatedItems_CIObjects_PartialLinks As LiveObjects) As Integer
	Public MustOverride Function IsSupporting(ByVal rzUser As User, ByVal rzPrivileges As MemberPrivileges, ByVal rzCIObject As CIObject) As Boolean

	''' <summary>
	''' Protected, so only derived plug-ins can construct an instance.
	''' </summary>
	Protected Sub New()

	End Sub


End Class

''' <summary>
''' Link field controls implement this contract. It lets a caller set them read-only or mandatory
''' and notify them when a link object is acted on, passing the action, the object ID and the
''' object.
''' </summary>
Public Interface IFieldControl_LinkBase
	Sub SetReadOnly()
	Sub SetMandatory()

	Sub UpdateHandlerAddedLink(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject)
End Interface
