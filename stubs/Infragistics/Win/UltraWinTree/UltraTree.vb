' Stands in for Infragistics.Win.UltraWinTree.UltraTree and its event arguments: a Windows Forms
' TreeView of UltraTreeNodes with per-node check boxes / option buttons, sorting and selection events.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles
Imports Infragistics.Win

Namespace Win.UltraWinTree

    Public Class UltraTree
        Inherits TreeView
        Implements ISupportInitialize

        Private Const GlyphWidth As Integer = 16
        Private WithEvents mzOverride As New Override
        Private meBorderStyle As UIElementBorderStyle
        Private mzHotNode As UltraTreeNode

        Public Shadows Event AfterSelect As AfterNodeSelectEventHandler
        Public Shadows Event BeforeExpand As BeforeNodeChangedEventHandler
        Public Shadows Event BeforeCheck As BeforeCheckEventHandler
        Public Shadows Event AfterCheck As AfterNodeChangedEventHandler
        ''' <summary>
        ''' In this stub the event fires only when the pointer enters a node's bounds, and it always
        ''' carries a NodeTextUIElement. Infragistics raises it for each element the pointer enters.
        ''' </summary>
        Public Event MouseEnterElement As UIElementEventHandler

        Public Sub New()
            DrawMode = TreeViewDrawMode.OwnerDrawText
            HideSelection = False
        End Sub

        Friend ReadOnly HiddenRoots As New List(Of UltraTreeNode)

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection
            Get
                Return New TreeNodesCollection(MyBase.Nodes, HiddenRoots)
            End Get
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public Property Override As Override
            Get
                Return mzOverride
            End Get
            Set(ByVal value As Override)
                mzOverride = If(value, New Override)
                ApplyOverride()
            End Set
        End Property

        Private Sub mzOverride_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzOverride.Changed
            ApplyOverride()
        End Sub

        Private Sub ApplyOverride()
            Select Case mzOverride.Sort
                Case SortType.Ascending
                    TreeViewNodeSorter = If(mzOverride.SortComparer, New TextComparer(1))
                Case SortType.Descending
                    TreeViewNodeSorter = New TextComparer(-1)
                Case Else
                    If TreeViewNodeSorter IsNot Nothing Then TreeViewNodeSorter = Nothing
            End Select
            For Each lzNode As UltraTreeNode In AllNodes(MyBase.Nodes)
                lzNode.ApplyOverride()
            Next
        End Sub

        Private Iterator Function AllNodes(ByVal rzNodes As TreeNodeCollection) As IEnumerable(Of UltraTreeNode)
            For Each lzNode As TreeNode In rzNodes
                If TypeOf lzNode Is UltraTreeNode Then Yield DirectCast(lzNode, UltraTreeNode)
                For Each lzChild As UltraTreeNode In AllNodes(lzNode.Nodes)
                    Yield lzChild
                Next
            Next
        End Function

        Private Class TextComparer
            Implements IComparer

            Private ReadOnly miSign As Integer

            Public Sub New(ByVal riSign As Integer)
                miSign = riSign
            End Sub

            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                Return miSign * String.Compare(DirectCast(x, TreeNode).Text, DirectCast(y, TreeNode).Text, StringComparison.CurrentCultureIgnoreCase)
            End Function
        End Class

        Public Sub RefreshSort()
            If TreeViewNodeSorter IsNot Nothing Then Sort()
        End Sub

        ''' <summary>
        ''' This collection holds at most the one selected node, because the underlying TreeView
        ''' allows only a single selection. Infragistics can report several selected nodes.
        ''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property SelectedNodes As SelectedNodesCollection
            Get
                Return New SelectedNodesCollection(TryCast(SelectedNode, UltraTreeNode))
            End Get
        End Property

        Public Function GetNodeFromPoint(ByVal riX As Integer, ByVal riY As Integer) As UltraTreeNode
            Return TryCast(GetNodeAt(riX, riY), UltraTreeNode)
        End Function

        Public Function GetNodeFromPoint(ByVal rzPoint As Point) As UltraTreeNode
            Return GetNodeFromPoint(rzPoint.X, rzPoint.Y)
        End Function

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyle = value
                MyBase.BorderStyle = ToBorderStyle(value, System.Windows.Forms.BorderStyle.Fixed3D)
            End Set
        End Property

        Public Property NodeConnectorColor As Color
            Get
                Return LineColor
            End Get
            Set(ByVal value As Color)
                LineColor = value
            End Set
        End Property

        ''' <summary>
        ''' ScrollBounds and ImageTransparentColor are only stored here. Unlike Infragistics, they
        ''' change neither scrolling nor image drawing.
        ''' </summary>
        Public Property ScrollBounds As ScrollBounds
        Public Property ImageTransparentColor As Color

#Region "Check boxes"
        Friend Function ConfirmCheck(ByVal rzNode As UltraTreeNode, ByVal reNew As CheckState) As Boolean
            Dim lzArgs As New BeforeCheckEventArgs(rzNode, reNew)
            RaiseEvent BeforeCheck(Me, lzArgs)
            Return Not lzArgs.Cancel
        End Function

        Friend Sub OnNodeChecked(ByVal rzNode As UltraTreeNode)
            Invalidate()
            RaiseEvent AfterCheck(Me, New NodeEventArgs(rzNode))
        End Sub

        Private Shared Function HasGlyph(ByVal rzNode As UltraTreeNode) As Boolean
            If rzNode Is Nothing Then Return False
            Dim leStyle As NodeStyle = rzNode.NodeStyleResolved
            Return leStyle = NodeStyle.CheckBox OrElse leStyle = NodeStyle.CheckBoxTriState OrElse leStyle = NodeStyle.OptionButton
        End Function

        Protected Overrides Sub OnDrawNode(ByVal e As DrawTreeNodeEventArgs)
            Dim lzNode As UltraTreeNode = TryCast(e.Node, UltraTreeNode)
            If lzNode Is Nothing OrElse e.Bounds.IsEmpty Then
                e.DrawDefault = True
                MyBase.OnDrawNode(e)
                Return
            End If
            ' The text is drawn here for every node: Mono's default drawing leaves a selected node's text blank.
            Dim lintGlyph As Integer = If(HasGlyph(lzNode), GlyphWidth + 2, 0)
            Dim lzGlyph As New Point(e.Bounds.X + 1, e.Bounds.Y + (e.Bounds.Height - 13) \ 2)
            If lintGlyph = 0 Then
            ElseIf lzNode.NodeStyleResolved = NodeStyle.OptionButton Then
                RadioButtonRenderer.DrawRadioButton(e.Graphics, lzGlyph, If(lzNode.CheckedState = CheckState.Checked, RadioButtonState.CheckedNormal, RadioButtonState.UncheckedNormal))
            Else
                CheckBoxRenderer.DrawCheckBox(e.Graphics, lzGlyph, If(lzNode.CheckedState = CheckState.Checked, CheckBoxState.CheckedNormal,
                    If(lzNode.CheckedState = CheckState.Indeterminate, CheckBoxState.MixedNormal, CheckBoxState.UncheckedNormal)))
            End If
            Dim lzFont As Font = If(lzNode.NodeFont, Font)
            Dim lzText As New Rectangle(e.Bounds.X + lintGlyph, e.Bounds.Y, TextRenderer.MeasureText(lzNode.Text, lzFont).Width + 2, e.Bounds.Height)
            Dim lblnSelected As Boolean = (e.State And TreeNodeStates.Selected) <> 0
            Dim lzFore As Color = If(lblnSelected AndAlso Focused, SystemColors.HighlightText, If(lzNode.ForeColor.IsEmpty, ForeColor, lzNode.ForeColor))
            Using lzBack As New SolidBrush(If(lblnSelected AndAlso Focused, SystemColors.Highlight, If(lblnSelected, SystemColors.Control, If(lzNode.BackColor.IsEmpty, BackColor, lzNode.BackColor))))
                e.Graphics.FillRectangle(lzBack, lzText)
            End Using
            TextRenderer.DrawText(e.Graphics, lzNode.Text, lzFont, lzText, lzFore, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
        End Sub

        Protected Overrides Sub OnNodeMouseClick(ByVal e As TreeNodeMouseClickEventArgs)
            Dim lzNode As UltraTreeNode = TryCast(e.Node, UltraTreeNode)
            If e.Button = MouseButtons.Left AndAlso HasGlyph(lzNode) AndAlso e.X >= lzNode.Bounds.X AndAlso e.X < lzNode.Bounds.X + GlyphWidth Then
                If lzNode.NodeStyleResolved = NodeStyle.OptionButton Then
                    lzNode.CheckedState = CheckState.Checked
                Else
                    lzNode.CheckedState = If(lzNode.CheckedState = CheckState.Checked, CheckState.Unchecked, CheckState.Checked)
                End If
            End If
            MyBase.OnNodeMouseClick(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Dim lzNode As UltraTreeNode = TryCast(SelectedNode, UltraTreeNode)
            If e.KeyCode = Keys.Space AndAlso HasGlyph(lzNode) Then
                lzNode.CheckedState = If(lzNode.CheckedState = CheckState.Checked AndAlso lzNode.NodeStyleResolved <> NodeStyle.OptionButton, CheckState.Unchecked, CheckState.Checked)
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub
#End Region

        Protected Overrides Sub OnBeforeSelect(ByVal e As TreeViewCancelEventArgs)
            If mzOverride.SelectionType = SelectType.None Then e.Cancel = True
            MyBase.OnBeforeSelect(e)
        End Sub

        Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            RaiseEvent AfterSelect(Me, New SelectEventArgs(SelectedNodes))
        End Sub

        Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
            MyBase.OnBeforeExpand(e)
            Dim lzNode As UltraTreeNode = TryCast(e.Node, UltraTreeNode)
            If lzNode Is Nothing Then Return
            Dim lzArgs As New CancelableNodeEventArgs(lzNode)
            RaiseEvent BeforeExpand(Me, lzArgs)
            e.Cancel = lzArgs.Cancel
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim lzNode As UltraTreeNode = GetNodeFromPoint(e.X, e.Y)
            If lzNode IsNot Nothing AndAlso Not lzNode.Bounds.Contains(e.Location) Then lzNode = Nothing
            If lzNode IsNot mzHotNode Then
                mzHotNode = lzNode
                If lzNode IsNot Nothing Then RaiseEvent MouseEnterElement(Me, New UIElementEventArgs(New NodeTextUIElement(lzNode)))
            End If
        End Sub

        Private Sub Init() Implements ISupportInitialize.BeginInit, ISupportInitialize.EndInit
            ApplyOverride()
        End Sub
    End Class

    Public Class SelectedNodesCollection
        Private ReadOnly mzNode As UltraTreeNode

        Friend Sub New(ByVal rzNode As UltraTreeNode)
            mzNode = rzNode
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(mzNode Is Nothing, 0, 1)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal riIndex As Integer) As UltraTreeNode
            Get
                If riIndex <> 0 OrElse mzNode Is Nothing Then Throw New ArgumentOutOfRangeException(NameOf(riIndex))
                Return mzNode
            End Get
        End Property
    End Class

    Public Class NodeTextUIElement
        Inherits UIElement

        Public Sub New(ByVal rzNode As UltraTreeNode)
            MyBase.New(Nothing, rzNode.Bounds, rzNode)
        End Sub
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzNode As UltraTreeNode)
            TreeNode = rzNode
        End Sub

        Public ReadOnly Property TreeNode As UltraTreeNode
    End Class

    Public Class CancelableNodeEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal rzNode As UltraTreeNode)
            TreeNode = rzNode
        End Sub

        Public ReadOnly Property TreeNode As UltraTreeNode
    End Class

    Public Class BeforeCheckEventArgs
        Inherits CancelableNodeEventArgs

        Public Sub New(ByVal rzNode As UltraTreeNode, ByVal reNew As CheckState)
            MyBase.New(rzNode)
            NewValue = reNew
        End Sub

        Public ReadOnly Property NewValue As CheckState
    End Class

    Public Class SelectEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzNewSelections As SelectedNodesCollection)
            NewSelections = rzNewSelections
        End Sub

        Public ReadOnly Property NewSelections As SelectedNodesCollection
    End Class

    Public Delegate Sub AfterNodeSelectEventHandler(ByVal sender As Object, ByVal e As SelectEventArgs)
    Public Delegate Sub BeforeNodeChangedEventHandler(ByVal sender As Object, ByVal e As CancelableNodeEventArgs)
    Public Delegate Sub BeforeCheckEventHandler(ByVal sender As Object, ByVal e As BeforeCheckEventArgs)
    Public Delegate Sub AfterNodeChangedEventHandler(ByVal sender As Object, ByVal e As NodeEventArgs)

End Namespace
