Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.GUIUtilities
Imports ZalvaRen.Cimera.UI

Public Class Form_ReportingDbHelper

    ''' <summary>
    ''' Every node added to UltraTree1 must be of this type. The handlers and the comparer cast
    ''' nodes with CType, which throws for any other node.
    ''' </summary>
    Private Class ReportingTreeNode
        Inherits Infragistics.Win.UltraWinTree.UltraTreeNode

        Property Type As NodeType
        Property SortKey As String
        Property ReportingDbName As String
        Property ObjectId As String
        Property ValidLinkKey As String
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
        Public Sub New(key As String, text As String)
            MyBase.New(key, text)
        End Sub
    End Class

    ''' <summary>
    ''' These values are the first character of every SortKey, so they fix sibling order: the dummy,
    ''' then the Fields root, then fields, then types and valid links. Changing a value reorders the
    ''' tree.
    ''' </summary>
    Private Enum NodeType
        Dummy = 0
        FieldRoot = 1
        Field = 2
        Type = 3
        TypeVersion = 4
        ValidLink = 5
    End Enum

    Private Class TreeNodeComparer
        Implements IComparer

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim nodeA As ReportingTreeNode = CType(x, ReportingTreeNode)
            Dim nodeB As ReportingTreeNode = CType(y, ReportingTreeNode)
            If nodeA.SortKey > nodeB.SortKey Then
                Return 1
            ElseIf nodeA.SortKey < nodeB.SortKey Then
                Return -1
            Else
                Return 0
            End If
        End Function

    End Class

    ''' <summary>
    ''' Shows the form modelessly and returns it without waiting.
    ''' </summary>
    Public Shared Function Display() As Form_ReportingDbHelper
        Dim frm As Form_ReportingDbHelper = New Form_ReportingDbHelper
        frm.Initialise()
        frm.Show()
        Return frm
    End Function

    Private mstrObjIdColName As String
    Private mstrObjParentObjIdColName As String
    Private mblnSqlUncopied As Boolean

    ''' <summary>
    ''' The comparer and sort order are set before any nodes are added. RefreshSort at the end
    ''' applies them to the full top level.
    ''' </summary>
    Private Sub Initialise()
        LoadLocationAndSize()
        UltraTree1.Nodes.Clear()
        UltraTree1.Override.SortComparer = New TreeNodeComparer
        UltraTree1.Override.Sort = Infragistics.Win.UltraWinTree.SortType.Ascending
        txtSql.Text = ""

        ' These column names come from the root and version type definitions. Every join that
        ' AddSqlForNode writes uses them.
        mstrObjIdColName = gzSession.Cache.CITypes("TYP:$ROOT").CIFields("FLD:A$CIOBJID").Name
        mstrObjParentObjIdColName = gzSession.Cache.CITypes("TYP:$VER").CIVFields("FLD:A$CIVCIID").Name

        Dim x As ItemType
        ' Root and supplemental types are skipped. Each versionable type gets a second top-level node for
        ' its version.
        For Each x In gzSession.Cache.CITypes.BuiltItemTypes
            If Not x.IsRoot AndAlso x.Category <> ItemType.CategoryType.Supplemental Then
                AddTypeNode(x, False, Nothing)
                If x.IsVersionable Then
                    AddTypeNode(x, True, Nothing)
                End If
            End If
        Next
        UltraTree1.RefreshSort()
    End Sub

    Private Sub UltraTree1_BeforeExpand(sender As Object, e As Infragistics.Win.UltraWinTree.CancelableNodeEventArgs) Handles UltraTree1.BeforeExpand
        Try
            'Only auto-populate nodes if their only child is the dummy node. Otherwise
            'we simply leave the expand to do it's thing. If the node has previously been populated, 
            'then we simply need to leave the expand to do it's thing.
            If HasNodeBeenExpanded(CType(e.TreeNode, ReportingTreeNode)) Then Exit Sub
            PopulateNode(CType(e.TreeNode, ReportingTreeNode))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the dummy child with the real children for the node's type. It then checks the node
    ''' and every ancestor, so expanding a node also selects it and the path above it.
    ''' </summary>
    Private Sub PopulateNode(rzNode As ReportingTreeNode)
        Try
            'Expanding this node. First we need to remove the dummy node.
            rzNode.Nodes.Clear()
            Select Case rzNode.Type
                Case NodeType.Type
                    Dim zItemType As ItemType = gzSession.Cache.CITypes.Item(rzNode.ObjectId)
                    Dim zFieldRootNode As ReportingTreeNode = AddFieldRootNode(rzNode, True)
                    ' CIFields is read from index 1, so the sort index starts at 001 here, while
                    ' the version loop below starts at 000.
                    For i = 1 To zItemType.CIFields.Count
                        AddFieldNode(zItemType.CIFields.Item(i), zItemType.CIDisplayItems, True, i, zFieldRootNode, "")
                    Next
                    If zItemType.IsVersionable Then
                        AddTypeNode(zItemType, True, rzNode)
                    End If
                    For Each zILVKey As String In gzSession.Cache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(New KeyList(zItemType.ObjectID), ge_BasicObjectType.CIObject, gzSession.Cache, True)
                        AddValidLinkNode(zILVKey, rzNode)
                    Next
                Case NodeType.TypeVersion
                    Dim zItemType As ItemType = gzSession.Cache.CITypes.Item(rzNode.ObjectId)
                    Dim zFieldRootNode As ReportingTreeNode = AddFieldRootNode(rzNode, True)
                    Dim intPos As Integer = 0
                    ' Version fields come first, then stem fields. One running position is shared,
                    ' so stem fields sort after all version fields.
                    For Each zFieldType As FieldDef In zItemType.CIVFields
                        AddFieldNode(zFieldType, zItemType.CIVDisplayItems, True, intPos, zFieldRootNode, "[Version] ")
                        intPos += 1
                    Next
                    For Each zFieldType As FieldDef In zItemType.CIFields
                        Select Case zFieldType.ID
                            Case "FLD:A$CIOBJID", "FLD:A$CICREATED", "FLD:A$CIUPDATED"
                            Case Else
                                ' A field on both the version and the stem is listed once, as a
                                ' version field. Listing it twice would give two nodes the same
                                ' key under one root.
                                If Not zItemType.CIVFields.Exists(zFieldType.ID) Then
                                    AddFieldNode(zFieldType, zItemType.CIDisplayItems, True, intPos, zFieldRootNode, "[Stem] ")
                                    intPos += 1
                                End If
                        End Select
                    Next
                    ' A version node gets a child for the stem of the same type, and a type node
                    ' gets its version (above). AddSqlForNode recognises these pairs by their
                    ' shared ObjectId.
                    AddTypeNode(zItemType, False, rzNode)
                    For Each zILVKey As String In gzSession.Cache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(New KeyList(zItemType.ObjectID), ge_BasicObjectType.CIVersion, gzSession.Cache, True)
                        AddValidLinkNode(zILVKey, rzNode)
                    Next
                Case NodeType.ValidLink
                    Dim zValidLink As ValidLinkAndDirection = gzSession.Cache.ValidLinks.GetValidLinkFromKey(rzNode.ValidLinkKey)
                    Dim zLink As Link = gzSession.Cache.Links(zValidLink.ValidLink.LinkObjectID)
                    Dim zFieldRootNode As ReportingTreeNode = AddFieldRootNode(rzNode, False)
                    'Add overriden Fields first:
                    AddFieldNode("FLD:A$LKCREATED", "Created", "Created", False, "997", zFieldRootNode)
                    AddFieldNode("FLD:A$LKUPDATED", "Updated", "Updated", False, "998", zFieldRootNode)
                    AddFieldNode("FLD:A$LKOBJID", "LinkId", "LinkId", False, "999", zFieldRootNode)
                    For i = 1 To zLink.Fields.Count
                        AddFieldNode(zLink.Fields.Item(i), zLink.DisplayItems, True, i, zFieldRootNode, "")
                    Next
                    Dim zValidLinkPart As ValidLinkPart = zValidLink.ValidLink.Part1
                    ' The children are the types allowed at Part2 for a forward link and at Part1
                    ' otherwise.
                    If zValidLink.Direction = ValidLink.Direction.Forward Then zValidLinkPart = zValidLink.ValidLink.Part2
                    'Now add all our sub-types (and there decendents):
                    Dim zList As New KeyedCollection
                    For Each zValidTypeCriteria As ValidTypeCriteria In zValidLinkPart.ValidLinkTypes
                        For Each zItemTypeID As String In gzSession.Cache.CITypes.GetDescendents(zValidTypeCriteria.CITypeID)
                            Dim zItemType As ItemType = gzSession.Cache.CITypes.Item(zItemTypeID)
                            If zItemType.IsRoot Then Continue For
                            If zItemType.Category <> Common.ItemType.CategoryType.Supplemental Then
                                ' CIObjType is tested as bit flags. Either of the two low bits
                                ' adds the plain type node, and the bit with value 4 adds the
                                ' version node. Both may be added.
                                If (zValidTypeCriteria.CIObjType And 3) > 0 Then
                                    AddTypeNode(zItemType, False, rzNode)
                                End If
                                If (zValidTypeCriteria.CIObjType And 4) > 0 Then
                                    AddTypeNode(zItemType, True, rzNode)
                                End If
                            End If
                        Next
                    Next
            End Select
            SetNodeAndParentsChecked(rzNode)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG101(ex))
        End Try
    End Sub

    Private mzSavedCheckedNode As ReportingTreeNode
    ''' <summary>
    ''' Records the first checked type, version or valid-link node among the siblings of the node
    ''' being checked. AfterCheck then unchecks it, so each level behaves as a single choice. This
    ''' runs for every check change, fields included, and leaves Nothing when no such sibling is
    ''' checked.
    ''' </summary>
    Private Sub UltraTree1_BeforeCheck(sender As Object, e As Infragistics.Win.UltraWinTree.BeforeCheckEventArgs) Handles UltraTree1.BeforeCheck
        'Here we are only dealing with version nodes, as versions are
        'the only types of object that will ever be on screen at the same time.
        Try
            'If we are checking a version node, we want to uncheck any other version nodes that
            'are checked (if there are any). This is to prevent implementers from unknowingly over-
            'estimating version fields together.
            'First we need to find other version nodes.
            Dim zNode As ReportingTreeNode = CType(e.TreeNode, ReportingTreeNode)
            ' Top-level nodes have no Parent, so their siblings are the tree's own Nodes.
            Dim zNodes As Infragistics.Win.UltraWinTree.TreeNodesCollection = Nothing
            Dim zNodesEnum As Infragistics.Win.UltraWinTree.NodeEnumerator
            If zNode.Parent Is Nothing Then
                zNodes = UltraTree1.Nodes
            Else
                zNodes = zNode.Parent.Nodes
            End If
            zNodesEnum = zNodes.GetEnumerator
            While zNodesEnum.MoveNext
                Dim zChildSiblingNode As ReportingTreeNode = CType(zNodesEnum.Current, ReportingTreeNode)
                Select Case zChildSiblingNode.Type
                    Case NodeType.TypeVersion, NodeType.Type, NodeType.ValidLink
                        If zChildSiblingNode.CheckedState = CheckState.Checked Then
                            mzSavedCheckedNode = zChildSiblingNode
                            Exit Sub
                        End If
                End Select
            End While
            mzSavedCheckedNode = Nothing
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub UltraTree1_AfterCheck(sender As Object, e As Infragistics.Win.UltraWinTree.NodeEventArgs) Handles UltraTree1.AfterCheck
        Try
            Dim zNode As ReportingTreeNode = CType(e.TreeNode, ReportingTreeNode)
            'We should be receiving a call-back from check methods below. Therefore we should be okay about not
            'disabling and re-enabling our handlers.
            Select Case zNode.Type
                Case NodeType.FieldRoot
                    Select Case zNode.CheckedState
                        Case CheckState.Checked
                            'The root has checked. Now we want to check all it's children (the fields)
                            Dim zNodesEnum As Infragistics.Win.UltraWinTree.NodeEnumerator = zNode.Nodes.GetEnumerator
                            While zNodesEnum.MoveNext
                                Dim zField As ReportingTreeNode = CType(zNodesEnum.Current, ReportingTreeNode)
                                zField.CheckedState = CheckState.Checked
                            End While
                        Case CheckState.Unchecked
                            ' Two routes lead here. If the user unticks the root, every field is
                            ' still ticked, so all of them are cleared. If the user unticks one
                            ' field, the Field case below unticks the root, and that field is
                            ' already unchecked, so the others are left alone. For example, with
                            ' five ticked fields, unticking the third leaves the other four
                            ' ticked.
                            Dim bln As Boolean = True
                            Dim zNodesEnum As Infragistics.Win.UltraWinTree.NodeEnumerator = zNode.Nodes.GetEnumerator
                            While zNodesEnum.MoveNext
                                Dim zField As ReportingTreeNode = CType(zNodesEnum.Current, ReportingTreeNode)
                                If zField.CheckedState <> CheckState.Checked Then
                                    bln = False
                                    Exit While
                                End If
                            End While
                            If bln Then
                                'All fields are currently checked. In this scenario the root node will have been automatically uncheched,
                                'and we now need to uncheck all of this child nodes:
                                zNodesEnum = zNode.Nodes.GetEnumerator
                                While zNodesEnum.MoveNext
                                    Dim zField As ReportingTreeNode = CType(zNodesEnum.Current, ReportingTreeNode)
                                    zField.CheckedState = CheckState.Unchecked
                                End While
                            End If
                    End Select
                Case NodeType.Field
                    ' Unticking any field unticks its root. The root's AfterCheck then leaves the
                    ' remaining fields alone.
                    If zNode.CheckedState = CheckState.Unchecked Then
                        'If any of the fields are unchecked then automatically uncheck the root node:
                        CType(zNode.Parent, ReportingTreeNode).CheckedState = CheckState.Unchecked
                    Else
                        'If any fields are checked, we don't bother:
                    End If
                Case NodeType.Type, NodeType.TypeVersion, NodeType.ValidLink
                    If zNode.CheckedState = CheckState.Checked Then
                        'The user has clicked a checkbox to check any other checkboxes. We want the super-set when a user
                        'is checking a type. That is, when a type node is checked we want all the parent types to be checked too.
                        'Therefore, lets recurse up the tree checking every node.
                        SetNodeAndParentsChecked(zNode)
                        ' BeforeCheck saved the checked sibling. It is unchecked along with its
                        ' nested branches, so only one option stays selected at this level.
                        If mzSavedCheckedNode IsNot Nothing Then
                            'This is a version node that is being checked. We want to uncheck any other currently checked version node.
                            UncheckNodeAndNonFieldChildren(mzSavedCheckedNode)
                            mzSavedCheckedNode = Nothing
                        End If
                    Else
                        'The user has unchecked this box. Don't auto-uncheck any other boxes. For instance, there could be multiple
                        'valid-links called Owner in a structure. The user may wish to select the Programme's Projects' Lead Engineer,
                        'deselect the Owner valid-link of the project, and yet leave the Owner valid-link of Programmes checked.
                    End If
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Field nodes keep their state, so re-selecting the branch brings back the earlier field
    ''' choices. A dummy child matches no case and is skipped.
    ''' </summary>
    Private Sub UncheckNodeAndNonFieldChildren(ByVal rzAffectedNode As ReportingTreeNode)
        rzAffectedNode.CheckedState = CheckState.Unchecked
        Dim zNode As ReportingTreeNode
        Dim zNodeEnum As Infragistics.Win.UltraWinTree.NodeEnumerator = rzAffectedNode.Nodes.GetEnumerator
        While zNodeEnum.MoveNext
            zNode = CType(zNodeEnum.Current, ReportingTreeNode)
            Select Case zNode.Type
                Case NodeType.TypeVersion, NodeType.Type, NodeType.ValidLink
                    UncheckNodeAndNonFieldChildren(zNode)
            End Select
        End While
    End Sub

    Private Sub SetNodeAndParentsChecked(ByVal rzNode As ReportingTreeNode)
        rzNode.CheckedState = CheckState.Checked
        If rzNode.Parent IsNot Nothing Then
            SetNodeAndParentsChecked(CType(rzNode.Parent, ReportingTreeNode))
        End If
    End Sub

    ''' <summary>
    ''' Added to every type and valid-link node, whether or not it will get children. Its sort
    ''' prefix 0 puts it first, and its Type is what HasNodeBeenExpanded tests.
    ''' </summary>
    Private Function AddDummyNode(rzToNode As ReportingTreeNode) As ReportingTreeNode
        'We add a dummy node for types, when the type actually has children,
        'so that the tree will auto-expand.
        Dim zReportingNodeChild As New ReportingTreeNode(rzToNode.Key & "|" & "DUMMY", "Should never see this")
        zReportingNodeChild.Type = NodeType.Dummy
        zReportingNodeChild.SortKey = CInt(zReportingNodeChild.Type) & zReportingNodeChild.Text
        rzToNode.Nodes.Add(zReportingNodeChild)
        Return zReportingNodeChild
    End Function

    ''' <summary>
    ''' A node with zero or several children counts as expanded. Only a lone dummy child means it
    ''' has not been populated.
    ''' </summary>
    Private Function HasNodeBeenExpanded(rzNode As ReportingTreeNode) As Boolean
        If rzNode.Nodes.Count <> 1 Then
            Return True
        ElseIf CType(rzNode.Nodes(0), ReportingTreeNode).Type = NodeType.Dummy Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Adds a node that represents an item type.
    ''' </summary>
    ''' <param name="rzType">The type to add.</param>
    ''' <param name="rblnVersion">True if we are to add the version part of the type. False if we are to add the notional root part of a versionable item type.</param>
    ''' <returns>The node.</returns>
    ''' <remarks></remarks>
    Private Function AddTypeNode(rzType As ItemType, rblnVersion As Boolean, rzToNode As ReportingTreeNode) As ReportingTreeNode
        ' Keys are a path of parent keys joined by "|", so the same type under different parents
        ' gets distinct keys. A version adds "V" to the type ID.
        Dim strKey As String = rzType.ObjectID
        Dim strText As String = rzType.Name
        Dim strReportingDbName As String = rzType.ReportingDbViewName
        If rblnVersion Then
            strKey &= "V"
            strText &= " [Version]"
            strReportingDbName = rzType.ReportingDbViewNameVersionable
        End If
        Dim zReportingNodeChild As ReportingTreeNode = Nothing
        If rzToNode IsNot Nothing Then strKey = rzToNode.Key & "|" & strKey
        ' Two valid types of a link may share descendants; such a type is listed once under the link.
        If rzToNode IsNot Nothing AndAlso rzToNode.Nodes.Exists(strKey) Then Return CType(rzToNode.Nodes(strKey), ReportingTreeNode)
        ' A non-creatable type is shown in italics, with the sorted names of its exclusive
        ' descendants added to its text.
        If rzType.IsCreatable Then
            zReportingNodeChild = New ReportingTreeNode(strKey, strText)
        Else
            'We need to list all the descendents exclusive for the text:
            Dim zDescendentPairs As New Strings
            For Each zID As String In gzSession.Cache.CITypes.GetDescendentsExclusive(rzType.ObjectID)
                zDescendentPairs.Add(gzSession.Cache.CITypes.Item(zID).Name)
            Next
            zDescendentPairs.Sort()
            Dim strDescText As String = strText
            If zDescendentPairs.Count > 0 Then
                strDescText &= " (" & zDescendentPairs.ToString(" ", ",") & ")"
            End If
            zReportingNodeChild = New ReportingTreeNode(strKey, strDescText)
            zReportingNodeChild.Override.NodeAppearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
        End If
        If rblnVersion Then
            zReportingNodeChild.Type = NodeType.TypeVersion
        Else
            zReportingNodeChild.Type = NodeType.Type
        End If
        ' Type nodes are option buttons, matching the single-choice handling in BeforeCheck and
        ' AfterCheck.
        zReportingNodeChild.Override.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.OptionButton
        zReportingNodeChild.ObjectId = rzType.ObjectID
        zReportingNodeChild.ReportingDbName = strReportingDbName
        ' Both halves use the Type prefix, so a type and its version sort by name together. The
        ' trailing null character puts the version node directly after the plain node of the same
        ' name.
        If rblnVersion Then
            'We want versions to come after the non-versions,
            'so the version's sort key gets a trailing character.
            zReportingNodeChild.SortKey = CInt(NodeType.Type) & rzType.Name & vbNullChar
        Else
            zReportingNodeChild.SortKey = CInt(NodeType.Type) & rzType.Name
        End If
        If rzToNode Is Nothing Then
            UltraTree1.Nodes.Add(zReportingNodeChild)
        Else
            rzToNode.Nodes.Add(zReportingNodeChild)
        End If

        'We add a dummy node for types, when the type actually has children,
        'so that the tree will auto-expand.
        AddDummyNode(zReportingNodeChild)

        Return zReportingNodeChild
    End Function

    ''' <summary>
    ''' Adds the node that represents the 'Fields' node, the root of the fields that
    ''' can be included.
    ''' </summary>
    ''' <param name="rzToNode"></param>
    ''' <remarks></remarks>
    Private Function AddFieldRootNode(rzToNode As ReportingTreeNode, rblnChecked As Boolean) As ReportingTreeNode
        ' The sort prefix 1 places this node ahead of fields and type nodes.
        Dim zNode As New ReportingTreeNode(rzToNode.Key & "|" & "FIELDS", "Fields (check for all)")
        zNode.Type = NodeType.FieldRoot
        zNode.Override.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        zNode.Override.NodeAppearance.ForeColor = Color.DarkRed
        If rblnChecked Then zNode.CheckedState = CheckState.Checked
        zNode.SortKey = CInt(zNode.Type) & zNode.Text
        rzToNode.Nodes.Add(zNode)
        Return zNode
    End Function

    ''' <summary>
    ''' A user field expands into _Userid and _UserName nodes, and a link type group or user field into
    ''' _Group, _Userid and _UserName. The letter after the shared sort index keeps them in that
    ''' order.
    ''' </summary>
    Private Sub AddFieldNode(rzFieldDef As FieldDef, rzFDIs As FormDisplayItemCollection, rblnChecked As Boolean, rintSortIndex As Integer, rzFieldRootNode As ReportingTreeNode, rstrDescPrefix As String)
        Dim strDescHint As String = rzFDIs.GetFieldLabelText(rzFieldDef.ID, rzFieldDef.ID)
        ' When the label text equals the field ID, no hint is shown.
        If strDescHint = rzFieldDef.ID Then
            strDescHint = ""
        Else
            strDescHint = " (" & strDescHint & ")"
        End If
        Dim strFieldName As String = rzFieldDef.Name.ToValidSqlObjectName
        ' Zero-padding keeps string order numeric. Index 7 gives "007" and the sort key "2007",
        ' which sorts before "2012". Above 999 this no longer holds.
        Dim strSortIndex As String = rintSortIndex.ToString.PadLeft(3, "0"c)
        Select Case rzFieldDef.Type
            Case FieldDef.FieldType.User
                AddFieldNode(rzFieldDef.ID & "_Userid", strFieldName & "_Userid", rstrDescPrefix & strFieldName & "_Userid" & strDescHint, rblnChecked, strSortIndex & "A", rzFieldRootNode)
                AddFieldNode(rzFieldDef.ID & "_UserName", strFieldName & "_UserName", rstrDescPrefix & strFieldName & "_UserName" & strDescHint, rblnChecked, strSortIndex & "B", rzFieldRootNode)
            Case FieldDef.FieldType.LinkTypeGroup, FieldDef.FieldType.LinkTypeUser 'LinkTypeUser is not a group field, but we treat it as one for SQL purposes.
                AddFieldNode(rzFieldDef.ID & "_Group", strFieldName & "_Group", rstrDescPrefix & strFieldName & "_Group" & strDescHint, rblnChecked, strSortIndex & "A", rzFieldRootNode)
                AddFieldNode(rzFieldDef.ID & "_Userid", strFieldName & "_Userid", rstrDescPrefix & strFieldName & "_Userid" & strDescHint, rblnChecked, strSortIndex & "B", rzFieldRootNode)
                AddFieldNode(rzFieldDef.ID & "_UserName", strFieldName & "_UserName", rstrDescPrefix & strFieldName & "_UserName" & strDescHint, rblnChecked, strSortIndex & "C", rzFieldRootNode)
            Case Else
                AddFieldNode(rzFieldDef.ID, strFieldName, rstrDescPrefix & strFieldName & strDescHint, rblnChecked, strSortIndex, rzFieldRootNode)
        End Select
    End Sub

    ''' <summary>
    ''' Adds the specified notional field node.
    ''' </summary>
    ''' <param name="rstrObjId">The field's CimeraDB ID.</param>
    ''' <param name="rstrReportingName">The field's suggested reporting DB name.</param>
    ''' <param name="rstrText">The text to use in the table's tree node.</param>
    ''' <param name="rblnChecked">True to flag this field as checked, else false to flag it as unchecked.</param>
    ''' <param name="rstrSortIndex">The sort index.</param>
    ''' <param name="rzFieldRootNode">The fields root node.</param>
    ''' <returns></returns>
    Private Function AddFieldNode(rstrObjId As String, rstrReportingName As String, rstrText As String, rblnChecked As Boolean, rstrSortIndex As String, rzFieldRootNode As ReportingTreeNode) As ReportingTreeNode
        Dim zReportingNodeChild As New ReportingTreeNode(rzFieldRootNode.Key & "|" & rstrObjId, rstrText)
        zReportingNodeChild.Type = NodeType.Field
        zReportingNodeChild.Override.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox
        zReportingNodeChild.Override.NodeAppearance.ForeColor = Color.DarkRed
        zReportingNodeChild.ObjectId = rstrObjId
        zReportingNodeChild.ReportingDbName = rstrReportingName
        zReportingNodeChild.SortKey = CInt(zReportingNodeChild.Type) & rstrSortIndex
        If rblnChecked Then zReportingNodeChild.CheckedState = CheckState.Checked
        rzFieldRootNode.Nodes.Add(zReportingNodeChild)
        Return zReportingNodeChild
    End Function

    Private Function AddValidLinkNode(rstrValidLinkKey As String, rzToNode As ReportingTreeNode) As ReportingTreeNode
        Dim zValidLink As ValidLinkAndDirection = gzSession.Cache.ValidLinks.GetValidLinkFromKey(rstrValidLinkKey)
        Dim zLink As Link = gzSession.Cache.Links.Item(zValidLink.ValidLink.LinkObjectID)
        Dim strText As String = zLink.ForwardText
        If zValidLink.Direction = ValidLink.Direction.Backward Then
            strText = zLink.BackwardText
        End If
        Dim zReportingNodeChild As New ReportingTreeNode(rzToNode.Key & "|" & rstrValidLinkKey, strText)
        zReportingNodeChild.Type = NodeType.ValidLink
        zReportingNodeChild.Override.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.OptionButton
        zReportingNodeChild.ObjectId = zValidLink.ValidLink.ObjectID
        zReportingNodeChild.ValidLinkKey = rstrValidLinkKey
        zReportingNodeChild.ReportingDbName = zValidLink.ValidLink.ReportingDbViewName
        zReportingNodeChild.Override.NodeAppearance.ForeColor = Color.DarkBlue
        zReportingNodeChild.SortKey = CInt(zReportingNodeChild.Type) & zReportingNodeChild.Text
        rzToNode.Nodes.Add(zReportingNodeChild)

        'We add a dummy node for types, when the type actually has children,
        'so that the tree will auto-expand.
        AddDummyNode(zReportingNodeChild)

        Return zReportingNodeChild
    End Function

    Private Sub cmdGenerate_Click(sender As Object, e As EventArgs) Handles cmdGenerateSql.Click
        Try
            Dim SbSqlFields As New Text.StringBuilder
            Dim SbSqlFrom As New Text.StringBuilder
            Dim zTypeNodesEnum As Infragistics.Win.UltraWinTree.NodeEnumerator = UltraTree1.Nodes.GetEnumerator
            ' Top-level nodes are option buttons, so only the first checked one is used.
            ' Everything else in the query comes from recursing beneath it.
            While zTypeNodesEnum.MoveNext
                Dim zNode As ReportingTreeNode = CType(zTypeNodesEnum.Current, ReportingTreeNode)
                If zNode.CheckedState = CheckState.Checked Then
                    AddSqlForNode(zNode, SbSqlFrom, SbSqlFields)
                    Exit While
                End If
            End While
            ' Each field group ends with a comma and a line break, and TrimEnd strips them from
            ' the last group, so "v.[a]," plus CRLF becomes "v.[a]". With nothing checked, the
            ' text is still written and still counts as uncopied.
            txtSql.Text = "SELECT " & vbCrLf & SbSqlFields.ToString.TrimEnd(vbCr.ToCharArray()(0), vbLf.ToCharArray()(0), ","c) & vbCrLf & " FROM " & vbCrLf & SbSqlFrom.ToString
            mblnSqlUncopied = True
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Writes the node's FROM or JOIN line, then its checked columns, then recurses into checked
    ''' children in tree order. This way every join follows the join of its parent.
    ''' </summary>
    Private Sub AddSqlForNode(rzNode As ReportingTreeNode, rzSqlFrom As Text.StringBuilder, rzSqlFields As Text.StringBuilder)
        Select Case rzNode.Type
            Case NodeType.Type, NodeType.TypeVersion
                'Special case if parent is a valid link and has fields:
                If TypeOf rzNode.Parent Is ReportingTreeNode AndAlso CType(rzNode.Parent, ReportingTreeNode).Type = NodeType.ValidLink Then
                    'The parent is a valid link:
                    Dim zParent As ReportingTreeNode = CType(rzNode.Parent, ReportingTreeNode)
                    ' The valid-link key ends in a direction code: F, R or N. The type joins on
                    ' the link view's far-end column, which is the opposite of the near-end column
                    ' used when the link was joined to its parent.
                    Dim strValidLinkKeyDirectionCode As String = zParent.ValidLinkKey.Chars(zParent.ValidLinkKey.Length - 1)
                    Dim SbSql As New Text.StringBuilder
                    SbSql.Append(" INNER JOIN ")
                    SbSql.Append(rzNode.ReportingDbName)
                    SbSql.Append(" ON ")
                    SbSql.Append(zParent.ReportingDbName)
                    SbSql.Append(".")
                    Select Case strValidLinkKeyDirectionCode
                        Case "F"
                            SbSql.Append("ChildId")
                        Case "R"
                            SbSql.Append("ParentId")
                        Case "N"
                            SbSql.Append("TargetId")
                    End Select
                    SbSql.Append("=")
                    SbSql.Append(rzNode.ReportingDbName)
                    SbSql.Append(".")
                    SbSql.Append(mstrObjIdColName)
                    rzSqlFrom.Append(SbSql)
                    rzSqlFrom.Append(vbCrLf)
                    'In this special case we have explicitly added details in SQL for this
                    'node. Therefore, unliek all other cases, do not go on to add the extra
                    'join rules to force joins to the parent.
                    If HasNodeBeenExpanded(rzNode) = False Then
                        PopulateNode(rzNode)
                    End If
                ElseIf TypeOf rzNode.Parent Is ReportingTreeNode AndAlso CType(rzNode.Parent, ReportingTreeNode).ObjectId = rzNode.ObjectId Then
                    ' Type node under its version node: the version's parent-object column matches
                    ' the type's object id.
                    If rzNode.Type = NodeType.Type Then
                        Dim zParent As ReportingTreeNode = CType(rzNode.Parent, ReportingTreeNode)
                        Dim SbSql As New Text.StringBuilder
                        SbSql.Append(" INNER JOIN ")
                        SbSql.Append(rzNode.ReportingDbName)
                        SbSql.Append(" ON ")
                        SbSql.Append(zParent.ReportingDbName)
                        SbSql.Append(".")
                        SbSql.Append(mstrObjParentObjIdColName)
                        SbSql.Append("=")
                        SbSql.Append(rzNode.ReportingDbName)
                        SbSql.Append(".")
                        SbSql.Append(mstrObjIdColName)
                        rzSqlFrom.Append(SbSql)
                        rzSqlFrom.Append(vbCrLf)
                    Else
                        ' Version node under its type node: the same join, written from the other
                        ' side.
                        Dim zParent As ReportingTreeNode = CType(rzNode.Parent, ReportingTreeNode)
                        Dim SbSql As New Text.StringBuilder
                        SbSql.Append(" INNER JOIN ")
                        SbSql.Append(rzNode.ReportingDbName)
                        SbSql.Append(" ON ")
                        SbSql.Append(zParent.ReportingDbName)
                        SbSql.Append(".")
                        SbSql.Append(mstrObjIdColName)
                        SbSql.Append("=")
                        SbSql.Append(rzNode.ReportingDbName)
                        SbSql.Append(".")
                        SbSql.Append(mstrObjParentObjIdColName)
                        rzSqlFrom.Append(SbSql)
                        rzSqlFrom.Append(vbCrLf)
                    End If
                Else
                    ' Only a top-level node reaches here. PopulateNode nests a type node only
                    ' under a valid link or under the other half of its own type, and both cases
                    ' are handled above. So the first table is written bare, with no ON clause.
                    rzSqlFrom.Append(rzNode.ReportingDbName)
                    rzSqlFrom.Append(vbCrLf)
                End If
            Case NodeType.ValidLink
                Dim zParent As ReportingTreeNode = CType(rzNode.Parent, ReportingTreeNode)
                Dim strValidLinkKeyDirectionCode As String = rzNode.ValidLinkKey.Chars(rzNode.ValidLinkKey.Length - 1)
                Dim SbSql As New Text.StringBuilder
                SbSql.Append(" INNER JOIN ")
                SbSql.Append(rzNode.ReportingDbName)
                SbSql.Append(" ON ")
                SbSql.Append(zParent.ReportingDbName)
                SbSql.Append(".")
                SbSql.Append(mstrObjIdColName)
                SbSql.Append("=")
                SbSql.Append(rzNode.ReportingDbName)
                SbSql.Append(".")
                ' The link view joins its parent on the near-end column: ParentId forward, ChildId
                ' in reverse and SourceId for N. The type beneath it then joins on ChildId,
                ' ParentId or TargetId.
                Select Case strValidLinkKeyDirectionCode
                    Case "F"
                        SbSql.Append("ParentId")
                    Case "R"
                        SbSql.Append("ChildId")
                    Case "N"
                        SbSql.Append("SourceId")
                End Select
                rzSqlFrom.Append(SbSql)
                rzSqlFrom.Append(vbCrLf)
        End Select
        'First we collect the names of the checked fields:
        Dim zAddedFields As New Strings
        ' Other checked type or valid-link nodes that were never expanded hold only the dummy.
        ' They add a join but no columns.
        Dim zFieldRootNodeChildrenEnum As Infragistics.Win.UltraWinTree.NodeEnumerator = rzNode.Nodes.GetEnumerator
        While zFieldRootNodeChildrenEnum.MoveNext
            Dim zFieldRootNode As ReportingTreeNode = CType(zFieldRootNodeChildrenEnum.Current, ReportingTreeNode)
            If zFieldRootNode.Type = NodeType.FieldRoot Then
                Dim zFieldNodesEnum As Infragistics.Win.UltraWinTree.NodeEnumerator = zFieldRootNode.Nodes.GetEnumerator
                While zFieldNodesEnum.MoveNext
                    Dim zFieldNode As ReportingTreeNode = CType(zFieldNodesEnum.Current, ReportingTreeNode)
                    ' Each column is written as the view name followed by the field's reporting
                    ' name in brackets.
                    If zFieldNode.CheckedState = CheckState.Checked Then zAddedFields.Add(rzNode.ReportingDbName & ".[" & zFieldNode.ReportingDbName & "]")
                End While
            End If
        End While
        'Seconds we use the results of the labourour to generate the list in SQL code:
        If zAddedFields.Count > 0 Then
            rzSqlFields.Append(zAddedFields.ToString)
            rzSqlFields.Append(",")
            rzSqlFields.Append(vbCrLf)
        End If
        'Navigate the children that are types, and recurse to them to supply us with properties:
        Dim zTypeNodesEnum2 = rzNode.Nodes.GetEnumerator
        While zTypeNodesEnum2.MoveNext
            Dim zNode As ReportingTreeNode = CType(zTypeNodesEnum2.Current, ReportingTreeNode)
            If zNode.CheckedState = CheckState.Checked Then
                If zNode.Type <> NodeType.FieldRoot Then
                    AddSqlForNode(zNode, rzSqlFrom, rzSqlFields)
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Clearing the flag stops the closing prompt.
    ''' </summary>
    Private Sub cmdCopySql_Click(sender As Object, e As EventArgs) Handles cmdCopySql.Click
        Try
            My.Computer.Clipboard.SetText(txtSql.Text)
            mblnSqlUncopied = False
            gzMainForm.DisplayNotification("Reporting DB Assistant", "Copied SQL to clipboard")
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub txtSql_TextChanged(sender As Object, e As EventArgs) Handles txtSql.TextChanged
        Try
            ' Copy is enabled only while the SQL box holds non-blank text. The designer starts it
            ' disabled.
            cmdCopySql.Enabled = txtSql.Text.Trim <> ""
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Any answer other than Yes cancels the close. Each Generate sets the flag and each Copy
    ''' clears it, so regenerating after a copy prompts again.
    ''' </summary>
    Private Sub Form_ReportingDbHelper_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If mblnSqlUncopied = True Then
                If MsgBox("You have not copied the generated SQL. Are you sure you wish to close the window?", MsgBoxStyle.YesNo, "Reporting DB Assistant") <> MsgBoxResult.Yes Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
