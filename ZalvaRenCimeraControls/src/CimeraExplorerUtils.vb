Imports ZalvaRen.Cimera.Common

''' <summary>
''' Base for all explorer nodes. Every node except a dummy starts with one dummy child, so the
''' tree shows an expand indicator before any children are loaded. Children are filled only
''' once, by Expand.
''' </summary>
Public MustInherit Class ConfigExplorerNode
	Inherits Infragistics.Win.UltraWinTree.UltraTreeNode

	Protected NodeExpanded As Boolean = False
	Protected Treeview As ConfigExplorerTreeView

	Public Sub New(ByVal rstrKey As String, ByVal rstrText As String, ByVal rzTreeview As ConfigExplorerTreeView)
		MyBase.New(rstrKey, rstrText)
		Treeview = rzTreeview
		' Always expendable, so add dummy node if not dummy itself
		If TypeOf Me Is ConfigExplorerNode_Dummy = False Then
			' The dummy itself is skipped here, because otherwise each dummy would create
			' another dummy in its constructor without end.
			Me.Nodes.Add(New ConfigExplorerNode_Dummy(rstrKey, Treeview))
		End If

	End Sub

	''' <summary>
	''' Expand node to show children
	''' </summary>
	Public Sub Expand()
		If Not NodeExpanded Then
			' Always clear node from dummy node
			Me.Nodes.Clear()

			' ExpandNode results from 1 to 4 still count as expanded. Any higher result leaves
			' NodeExpanded False, so the next Expand clears the node and tries again.
			If ExpandNode() <= 4 Then ' only if it worked !
				NodeExpanded = True
			End If

		End If

	End Sub

	''' <summary>
	''' Clear everything and try all over again
	''' </summary>
	Public Sub Refresh()
		' Clearing the children and resetting the flag forces ExpandNode to run again, even
		' after a successful expansion.
		Me.Nodes.Clear()
		NodeExpanded = False
		Expand()
	End Sub

	''' <summary>
	''' Do whatever is needed to fill in child nodes
	''' </summary>
	Protected MustOverride Function ExpandNode() As Integer

End Class

''' <summary>
''' Dummy node
''' </summary>
Public Class ConfigExplorerNode_Dummy
	Inherits ConfigExplorerNode

	Public Sub New(ByVal rstrKey As String, ByVal rzTreeview As ConfigExplorerTreeView)
		' Dummy key is the owner key plus "/DUMMY", so it cannot clash with the key of a real
		' child.
		MyBase.New(rstrKey & "/" & "DUMMY", "DUMMY", rzTreeview)
	End Sub

	Protected Overrides Function ExpandNode() As Integer
		Return 0
	End Function

End Class

''' <summary>
''' Node displaying a cimera item
''' </summary>
Public Class ConfigExplorerNode_Item
	Inherits ConfigExplorerNode

	Public ItemObjSpec As ObjectSpec
	Public LinkId As String

	Public Sub New(ByVal rstrParentKey As String, ByVal rzItemObjSpec As ObjectSpec, ByVal rzTreeview As ConfigExplorerTreeView)
		Me.New(rstrParentKey, rzItemObjSpec, CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzItemObjSpec.ToString), rzTreeview)
	End Sub

	Public Sub New(ByVal rstrParentKey As String, ByVal rzItemObjSpec As ObjectSpec, ByVal rstrTextToDisplay As String, ByVal rzTreeview As ConfigExplorerTreeView, Optional ByVal rstrLinkObjId As String = "")
		' The key is the parent key plus the object ID, so the same object gets a different
		' key under each parent.
		MyBase.New(rstrParentKey & "/" & rzItemObjSpec.ObjectID, rstrTextToDisplay, rzTreeview)

		ItemObjSpec = rzItemObjSpec
		LinkId = rstrLinkObjId

		Me.Override.NodeAppearance.Image = 0 ' must call 1 twice for display to work
		Me.Override.SelectedNodeAppearance.Image = 0

	End Sub

	''' <summary>
	''' Expand node to show children
	''' </summary>
	Protected Overrides Function ExpandNode() As Integer

		' Version nodes are added before the link nodes, so they are listed first.
		Select Case ItemObjSpec.ObjectID.GetCimeraObjectTypeFromObjectId
			Case CimeraObjectType.CIStem
				Me.Nodes.Add(New ConfigExplorerNode_Versions(Key, ItemObjSpec.ObjectID, Treeview))
			Case CimeraObjectType.CIVersion
				Me.Nodes.Add(New ConfigExplorerNode_VersionOf(Key, ItemObjSpec.ObjectID, Treeview))
		End Select

		Dim objLinkTypes As Strings = Nothing
		Dim zErrorInfo As New ErrorInfo

		Dim iRetVal As Integer = gzSession.GetCILinkTypes(ItemObjSpec.ObjectID, objLinkTypes, zErrorInfo)
		If iRetVal > 0 Then Form_ErrorDisplay.Display(zErrorInfo)

		' The result from 1 to 4 has already shown its error info, yet the link types are
		' still listed.
		If iRetVal <= 4 Then ' only if it worked !
			For Each strLinkType As String In objLinkTypes
				Dim zValidLinkKey As New ValidLinkKey(strLinkType)
				' Link types missing from the cached ValidLinks are skipped without a message.
				' This check also protects the ConfigExplorerNode_Link constructor, which
				' indexes the cache with the key.
				If gzSession.Cache.ValidLinks.Exists(zValidLinkKey.Id) Then
					Me.Nodes.Add(New ConfigExplorerNode_Link(Key, ItemObjSpec.ObjectID, zValidLinkKey, Treeview))
				End If
			Next
			Return 0
		Else
			Return iRetVal
		End If

	End Function
End Class

''' <summary>
''' Node displaying a cimera link
''' </summary>
Public Class ConfigExplorerNode_Link
	Inherits ConfigExplorerNode

	Public ItemObjId As String
	Public ValidLinkKey As ValidLinkKey

	Public Sub New(ByVal rstrParentKey As String, ByVal rstrItemObjId As String, ByVal rzValidLinkKey As ValidLinkKey, ByVal rzTreeview As ConfigExplorerTreeView)

		' Node text is the link text for the key's direction. It is looked up through
		' ValidLinks and then Links, so both cache entries must exist.
		MyBase.New(rstrParentKey & "/" & rzValidLinkKey.ToString(),
				   gzSession.Cache.Links(gzSession.Cache.ValidLinks(rzValidLinkKey.Id).LinkObjectID).GetLinkText(rzValidLinkKey.Direction),
				   rzTreeview)

		ItemObjId = rstrItemObjId
		ValidLinkKey = rzValidLinkKey

		' use image to display the node
		' have to do it twice, otherwise image displayeer is not refresehd
		Me.Override.NodeAppearance.Image = 1
		Me.Override.SelectedNodeAppearance.Image = 1
		Me.Override.NodeAppearance.ForeColor = Color.DarkRed

	End Sub

	''' <summary>
	''' Expand node to show children
	''' </summary>
	Protected Overrides Function ExpandNode() As Integer
		Dim zErrorInfo As New ErrorInfo
		Dim objLinks As CILinkDataCollection = Nothing

		' When HideItemsInFinalState is set on the tree, the links fetched here follow it.
		Dim iRetVal As Integer = Get_CILinksForObjectIDAndValidLink(ItemObjId, ValidLinkKey, Treeview.HideItemsInFinalState, objLinks, zErrorInfo)
		If iRetVal > 0 Then Form_ErrorDisplay.Display(zErrorInfo)

		If iRetVal <= 4 Then ' only if it worked !

			' actually get the link info
			Dim zLink As Link = gzSession.Cache.Links(gzSession.Cache.ValidLinks(ValidLinkKey.Id).LinkObjectID)

			' add nodes for each CI
			For Each zLinkData As CILinkData In objLinks

				' get the CI object
				Dim zLinkTargetObjectSpec As ObjectSpec
				zLinkTargetObjectSpec = gzSession.Cache.GetObjectSpec(zLinkData.CILink.TargetObjectID)
				Dim strTextToDisplay As String = gzSession.Cache.ResolveObjectReferences(zLinkTargetObjectSpec.ToString)

				' We know CILink always has at least 7 Fields!
				If zLinkData.CILink.Fields.Count > 7 Then

					' some link fields are present, add these
					For iFieldIndex As Integer = 8 To zLinkData.CILink.Fields.Count

						' Fields is read from index 1, and the first 7 entries are fixed link
						' fields. Extra fields therefore run from 8 to Count. For example,
						' Count = 9 adds the labels of fields 8 and 9.
						Dim zCILinkField As FieldData = zLinkData.CILink.Fields(iFieldIndex)

						' Fields that the link definition does not know about are ignored.
						If zLink.Fields.Exists(zCILinkField.FieldObjectID) Then
							Dim zFieldDef As FieldDef = zLink.Fields(zCILinkField.FieldObjectID)
							If zCILinkField.Value <> "" Then

								Dim strValue As String = ""
								Select Case zFieldDef.Type

									Case FieldDef.FieldType.CIObject
										' check if we need to display the field
										If zLink.DisplayItems.Exists(zCILinkField.FieldObjectID) Then
											strValue = gzSession.Cache.ResolveObjectReferences(gzSession.Cache.GetCimeraObject(zCILinkField.Value).ToString)
										End If
									Case Else
										' check if we need to display the field
										If zLink.DisplayItems.Exists(zCILinkField.FieldObjectID) Then
											strValue = zLink.DisplayItems(zCILinkField.FieldObjectID).GetFormattedString(zFieldDef.Type, zCILinkField.Value, "", gzSession.Cache, 50, True)
										End If
								End Select

								If strValue <> "" Then
									' Each extra field is appended as " [Label] value". For
									' example, "ITEM1" becomes "ITEM1 [Label] value".
									strTextToDisplay &= " [" & zLink.DisplayItems(zCILinkField.FieldObjectID).LabelText & "] " & strValue
								End If
							End If
						End If

					Next
				End If

				' add link CI node
				Me.Nodes.Add(New ConfigExplorerNode_Item(Key, zLinkTargetObjectSpec, strTextToDisplay, Treeview, zLinkData.CILink.ObjectID))

			Next

			Return 0

		Else
			Return iRetVal
		End If

	End Function
End Class

''' <summary>
''' Node displaying wether a CI is a version
''' </summary>
Public Class ConfigExplorerNode_VersionOf
	Inherits ConfigExplorerNode

	Public ItemObjId As String

	Public Sub New(ByVal rstrParentKey As String, ByVal rstrItemObjId As String, ByVal rzTreeview As ConfigExplorerTreeView)

		MyBase.New(rstrParentKey & "/" & "VERSIONOF", "Is a version of", rzTreeview)
		ItemObjId = rstrItemObjId
		Me.Override.NodeAppearance.ForeColor = Color.DarkBlue

	End Sub

	''' <summary>
	''' Expand node to show children
	''' </summary>
	Protected Overrides Function ExpandNode() As Integer
		Dim zErrorInfo As New ErrorInfo
		Dim zStem As ObjectSpec = Nothing

		Dim iRetVal As Integer = Get_StemObjectSpec_ForVersion(ItemObjId, zStem, zErrorInfo)
		If iRetVal > 0 Then Form_ErrorDisplay.Display(zErrorInfo)

		If iRetVal <= 4 Then ' only if it worked !
			' The result is always exactly one child, the stem this version belongs to.
			Me.Nodes.Add(New ConfigExplorerNode_Item(Key, zStem, Treeview))
			Return 0
		Else
			Return iRetVal
		End If

	End Function

End Class

''' <summary>
''' Node displaying versions that exist for a CI
''' </summary>
Public Class ConfigExplorerNode_Versions
	Inherits ConfigExplorerNode

	Public ItemObjId As String

	Public Sub New(ByVal rstrParentKey As String, ByVal rstrItemObjId As String, ByVal rzTreeview As ConfigExplorerTreeView)

		MyBase.New(rstrParentKey & "/" & "VERSIONS", "Has Versions", rzTreeview)
		ItemObjId = rstrItemObjId
		Me.Override.NodeAppearance.ForeColor = Color.DarkBlue

	End Sub

	''' <summary>
	''' Expand node to show children
	''' </summary>
	Protected Overrides Function ExpandNode() As Integer
		Dim zErrorInfo As New ErrorInfo
		Dim zVersions As LiveObjects = Nothing

		Dim iRetVal As Integer = Get_VersionsObjectSpecs_ForStem(ItemObjId, Treeview.HideItemsInFinalState, zVersions, zErrorInfo)
		If iRetVal > 0 Then Form_ErrorDisplay.Display(zErrorInfo)

		If iRetVal <= 4 Then ' only if it worked !
			' GetObjectSpec is indexed from 1 to Count.
			For i As Integer = 1 To zVersions.Count
				Me.Nodes.Add(New ConfigExplorerNode_Item(Key, zVersions.GetObjectSpec(i), Treeview))
			Next
			Return 0
		Else
			Return iRetVal
		End If

	End Function

End Class
