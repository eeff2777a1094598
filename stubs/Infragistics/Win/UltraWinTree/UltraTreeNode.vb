' Stands in for Infragistics.Win.UltraWinTree.UltraTreeNode, TreeNodesCollection, NodeEnumerator and
' Override: keyed tree nodes over Windows Forms TreeNode, each with its own look and node style.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinTree

    ''' <summary>
    ''' Keyed tree nodes are built on Windows Forms TreeNode, with Key kept in the TreeNode Name.
    ''' ApplyOverride copies the node's Override (or else the tree's) onto the TreeNode's colours,
    ''' font and image indexes. It runs when TreeNodesCollection adds a node (and, through Adopt,
    ''' each of its descendants), when the node's Override or one of that override's appearances
    ''' changes, and when a hidden node is shown again. Hiding a node takes it out of the tree view
    ''' and parks it in its owner's hidden list, so TreeNodesCollection rebuilds every view from the
    ''' shown TreeNodeCollection plus that list. Its enumerator walks an array copied when
    ''' enumeration starts.
    ''' </summary>
    Public Enum NodeStyle
        [Default] = 0
        CheckBox
        CheckBoxTriState
        OptionButton
    End Enum

    Public Enum SortType
        [Default] = 0
        None
        Ascending
        Descending
    End Enum

    Public Enum SelectType
        [Default] = 0
        None
        [Single]
        Extended
    End Enum

    Public Enum ScrollBounds
        ScrollToLastItem = 0
        ScrollToFill
        MaintainFullDisplay
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Override
        Private WithEvents mzNodeAppearance As Appearance
        Private WithEvents mzSelectedNodeAppearance As Appearance
        Private meNodeStyle As NodeStyle
        Private meSort As SortType
        Private mzSortComparer As IComparer

        Public Event Changed As EventHandler

        Public Property NodeAppearance As Appearance
            Get
                If mzNodeAppearance Is Nothing Then mzNodeAppearance = New Appearance
                Return mzNodeAppearance
            End Get
            Set(ByVal value As Appearance)
                mzNodeAppearance = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property SelectedNodeAppearance As Appearance
            Get
                If mzSelectedNodeAppearance Is Nothing Then mzSelectedNodeAppearance = New Appearance
                Return mzSelectedNodeAppearance
            End Get
            Set(ByVal value As Appearance)
                mzSelectedNodeAppearance = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Friend ReadOnly Property NodeAppearanceIfSet As Appearance
            Get
                Return mzNodeAppearance
            End Get
        End Property

        Friend ReadOnly Property SelectedNodeAppearanceIfSet As Appearance
            Get
                Return mzSelectedNodeAppearance
            End Get
        End Property

        Private Sub Appearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzNodeAppearance.Changed, mzSelectedNodeAppearance.Changed
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Property NodeStyle As NodeStyle
            Get
                Return meNodeStyle
            End Get
            Set(ByVal value As NodeStyle)
                meNodeStyle = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Sort As SortType
            Get
                Return meSort
            End Get
            Set(ByVal value As SortType)
                meSort = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SortComparer As IComparer
            Get
                Return mzSortComparer
            End Get
            Set(ByVal value As IComparer)
                mzSortComparer = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property SelectionType As SelectType
    End Class

    Public Class UltraTreeNode
        Inherits TreeNode

        Private WithEvents mzOverride As Override
        Private meCheckedState As CheckState = CheckState.Unchecked

        Public Sub New(Optional ByVal rstrKey As String = "", Optional ByVal rstrText As String = "")
            Name = rstrKey
            Text = rstrText
        End Sub

        Public Property Key As String
            Get
                Return Name
            End Get
            Set(ByVal value As String)
                Name = value
            End Set
        End Property

        Friend ReadOnly HiddenChildren As New List(Of UltraTreeNode)
        Private moHiddenOwner As Object

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes, HiddenChildren)
            End Get
        End Property

        Public Shadows ReadOnly Property Parent As UltraTreeNode
            Get
                If moHiddenOwner IsNot Nothing Then Return TryCast(moHiddenOwner, UltraTreeNode)
                Return TryCast(MyBase.Parent, UltraTreeNode)
            End Get
        End Property

        ''' <summary>The collection this node sits in: its parent's nodes or the tree's root nodes.</summary>
        Public ReadOnly Property ParentNodesCollection As TreeNodesCollection
            Get
                Dim lzParent As UltraTreeNode = Parent
                If lzParent IsNot Nothing Then Return lzParent.Nodes
                Dim lzTree As UltraTree = Control
                If lzTree IsNot Nothing Then Return lzTree.Nodes
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Control As UltraTree
            Get
                If TypeOf moHiddenOwner Is UltraTree Then Return DirectCast(moHiddenOwner, UltraTree)
                If TypeOf moHiddenOwner Is UltraTreeNode Then Return DirectCast(moHiddenOwner, UltraTreeNode).Control
                Return TryCast(TreeView, UltraTree)
            End Get
        End Property

        ''' <summary>A hidden node leaves the tree view but stays in its parent's Nodes until shown again.</summary>
        Public Property Visible As Boolean
            Get
                Return moHiddenOwner Is Nothing
            End Get
            Set(ByVal value As Boolean)
                If value = Visible Then Return
                If Not value Then
                    Dim lzOwner As Object = If(CObj(TryCast(MyBase.Parent, UltraTreeNode)), TryCast(TreeView, UltraTree))
                    If lzOwner Is Nothing Then Return
                    HiddenListOf(lzOwner).Add(Me)
                    Remove()
                    moHiddenOwner = lzOwner
                Else
                    Dim lzOwner As Object = moHiddenOwner
                    moHiddenOwner = Nothing
                    HiddenListOf(lzOwner).Remove(Me)
                    ' Showing appends the node at the end of its owner's TreeNodeCollection rather
                    ' than at its old position, unlike Infragistics, where hiding and showing a
                    ' node leaves the order of Nodes unchanged.
                    If TypeOf lzOwner Is UltraTreeNode Then DirectCast(lzOwner, TreeNode).Nodes.Add(Me) Else DirectCast(lzOwner, TreeView).Nodes.Add(Me)
                    ApplyOverride()
                End If
            End Set
        End Property

        Private Shared Function HiddenListOf(ByVal roOwner As Object) As List(Of UltraTreeNode)
            If TypeOf roOwner Is UltraTreeNode Then Return DirectCast(roOwner, UltraTreeNode).HiddenChildren
            Return DirectCast(roOwner, UltraTree).HiddenRoots
        End Function

        Public Sub CollapseAll()
            Collapse(False)
        End Sub

        Public Property Override As Override
            Get
                If mzOverride Is Nothing Then mzOverride = New Override
                Return mzOverride
            End Get
            Set(ByVal value As Override)
                mzOverride = value
                ApplyOverride()
            End Set
        End Property

        Private Sub mzOverride_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzOverride.Changed
            ApplyOverride()
        End Sub

        ''' <summary>The node style from this node's override, else the tree's.</summary>
        Friend ReadOnly Property NodeStyleResolved As NodeStyle
            Get
                If mzOverride IsNot Nothing AndAlso mzOverride.NodeStyle <> NodeStyle.Default Then Return mzOverride.NodeStyle
                If Control IsNot Nothing Then Return Control.Override.NodeStyle
                Return NodeStyle.Default
            End Get
        End Property

        ''' <summary>Copies colours, font and image indexes of the overrides onto the TreeNode.</summary>
        Friend Sub ApplyOverride()
            Dim lzTree As UltraTree = Control
            Dim lzNormal As Appearance = If(mzOverride?.NodeAppearanceIfSet, lzTree?.Override.NodeAppearanceIfSet)
            Dim lzSelected As Appearance = If(mzOverride?.SelectedNodeAppearanceIfSet, lzTree?.Override.SelectedNodeAppearanceIfSet)
            If lzNormal IsNot Nothing Then
                ForeColor = lzNormal.ForeColor
                BackColor = lzNormal.BackColor
                Dim lzBase As Font = If(lzTree IsNot Nothing, lzTree.Font, System.Windows.Forms.Control.DefaultFont)
                Dim lzFont As Font = lzNormal.FontData.ToFont(lzBase)
                NodeFont = If(lzFont Is lzBase, Nothing, lzFont)
                SetImage(lzNormal.Image, False)
            End If
            If lzSelected IsNot Nothing AndAlso lzSelected.Image IsNot Nothing Then
                SetImage(lzSelected.Image, True)
            ElseIf lzNormal IsNot Nothing Then
                SetImage(lzNormal.Image, True)
            End If
            lzTree?.Invalidate()
        End Sub

        Private Sub SetImage(ByVal roImage As Object, ByVal rblnSelected As Boolean)
            If TypeOf roImage Is Integer Then
                If rblnSelected Then SelectedImageIndex = CInt(roImage) Else ImageIndex = CInt(roImage)
            ElseIf TypeOf roImage Is String Then
                If rblnSelected Then SelectedImageKey = CStr(roImage) Else ImageKey = CStr(roImage)
            End If
        End Sub

        ''' <summary>The check state; a change in a tree goes through the tree's BeforeCheck/AfterCheck.</summary>
        Public Property CheckedState As CheckState
            Get
                Return meCheckedState
            End Get
            Set(ByVal value As CheckState)
                If value = meCheckedState Then Return
                Dim lzTree As UltraTree = Control
                If lzTree IsNot Nothing AndAlso Not lzTree.ConfirmCheck(Me, value) Then Return
                meCheckedState = value
                lzTree?.OnNodeChecked(Me)
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return IsExpanded
            End Get
            Set(ByVal value As Boolean)
                If value Then Expand() Else Collapse()
            End Set
        End Property

        Public Sub BringIntoView()
            EnsureVisible()
        End Sub
    End Class

    Public Class TreeNodesCollection
        Implements IEnumerable

        Private ReadOnly mzNodes As TreeNodeCollection
        Private ReadOnly mzHidden As List(Of UltraTreeNode)

        Friend Sub New(ByVal rzNodes As TreeNodeCollection, ByVal rzHidden As List(Of UltraTreeNode))
            mzNodes = rzNodes
            mzHidden = rzHidden
        End Sub

        ''' <summary>The shown nodes followed by the hidden ones.</summary>
        Private Function All() As List(Of UltraTreeNode)
            Dim lzAll As List(Of UltraTreeNode) = mzNodes.OfType(Of UltraTreeNode).ToList
            ' Hidden nodes always come after the shown ones here, so hiding a node moves its index
            ' to the end for Item(index), IndexOf and enumeration, unlike Infragistics, where a
            ' hidden node keeps its place in Nodes.
            lzAll.AddRange(mzHidden)
            Return lzAll
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return mzNodes.Count + mzHidden.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal riIndex As Integer) As UltraTreeNode
            Get
                Return All()(riIndex)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rstrKey As String) As UltraTreeNode
            Get
                Return All().FirstOrDefault(Function(n) n.Key = rstrKey)
            End Get
        End Property

        Public Function Exists(ByVal rstrKey As String) As Boolean
            Return All().Any(Function(n) n.Key = rstrKey)
        End Function

        Public Function Add(ByVal rzNode As UltraTreeNode) As UltraTreeNode
            ' No key check is made, so a node whose key is already in the tree is added here,
            ' unlike Infragistics, which throws when a duplicate key is added.
            mzNodes.Add(rzNode)
            Adopt(rzNode)
            Return rzNode
        End Function

        Public Function Add(ByVal rstrKey As String) As UltraTreeNode
            Return Add(New UltraTreeNode(rstrKey, rstrKey))
        End Function

        Public Function Add(ByVal rstrKey As String, ByVal rstrText As String) As UltraTreeNode
            Return Add(New UltraTreeNode(rstrKey, rstrText))
        End Function

        Public Sub AddRange(ByVal rzNodes As UltraTreeNode())
            For Each lzNode As UltraTreeNode In rzNodes
                Add(lzNode)
            Next
        End Sub

        Private Shared Sub Adopt(ByVal rzNode As UltraTreeNode)
            rzNode.ApplyOverride()
            For Each lzChild As TreeNode In DirectCast(rzNode, TreeNode).Nodes
                If TypeOf lzChild Is UltraTreeNode Then Adopt(DirectCast(lzChild, UltraTreeNode))
            Next
        End Sub

        Public Sub Remove(ByVal rzNode As UltraTreeNode)
            If Not mzHidden.Remove(rzNode) Then mzNodes.Remove(rzNode)
        End Sub

        Public Sub Clear()
            mzHidden.Clear()
            mzNodes.Clear()
        End Sub

        Public Function IndexOf(ByVal rzNode As UltraTreeNode) As Integer
            Return All().IndexOf(rzNode)
        End Function

        Public Function GetEnumerator() As NodeEnumerator
            Return New NodeEnumerator(All().ToArray)
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class NodeEnumerator
        Implements IEnumerator

        Private ReadOnly mzNodes As UltraTreeNode()
        Private miIndex As Integer = -1

        Friend Sub New(ByVal rzNodes As UltraTreeNode())
            mzNodes = rzNodes
        End Sub

        Public ReadOnly Property Current As UltraTreeNode
            Get
                Return mzNodes(miIndex)
            End Get
        End Property

        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            miIndex += 1
            Return miIndex < mzNodes.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            miIndex = -1
        End Sub
    End Class

End Namespace
