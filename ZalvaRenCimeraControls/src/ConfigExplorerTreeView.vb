Imports Infragistics.Win.UltraWinTree
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Tree that shows one root item and its related entries, and drops nodes when it is told an object
''' was deleted.
''' </summary>
Public Class ConfigExplorerTreeView
    Implements IUpdateHandler

    ''' <summary>
    ''' Raised after the root node is added but before it is expanded, so handlers can attach the
    ''' first level of children under it.
    ''' </summary>
    Public Event Exploring(ByRef rzCIObjSpec As ZalvaRen.Cimera.Common.ObjectSpec)
    Public HideItemsInFinalState As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Initialise()
    End Sub

    Private Sub Initialise()
        Override.Sort = SortType.Ascending
    End Sub

    ''' <summary>
    ''' Clears any previous tree. The root goes onto the recent items list only after the event and
    ''' the expansion have both finished.
    ''' </summary>
    Public Sub Explore(ByVal rzCISpec As ZalvaRen.Cimera.Common.ObjectSpec)
        'Empty the tree
        Nodes.Clear()
        'Create the root node
        Dim rzNewNode As New ConfigExplorerNode_Item("", rzCISpec, Me)
        Nodes.Add(rzNewNode)
        'Raise the Exploring event to allow consuming classes to add one level
        'of entities to the root object
        RaiseEvent Exploring(rzCISpec)
        'Expand the first level of nodes
        rzNewNode.Expanded = True
        'Lastly, put the root item onto the recent items list
        CimeraGlobal.gzSession.RecentItemsList.Add(rzCISpec.ObjectID)
    End Sub

    Private Sub ConfigExplorerTreeView_BeforeExpand(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.CancelableNodeEventArgs) Handles Me.BeforeExpand
        Try
            Me.BeginUpdate()
            ' Every node in this tree is expected to be a ConfigExplorerNode; any other node type
            ' fails the cast and the error is shown.
            CType(e.TreeNode, ConfigExplorerNode).Expand()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        Finally
            EndUpdate()
        End Try
    End Sub

    Friend Sub RefreshNode(ByRef rzNodeToRefresh As ConfigExplorerNode)
        Me.BeginUpdate()
        rzNodeToRefresh.Refresh()
        EndUpdate()
    End Sub

    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ConfigExplorerMenu.Opening
        Try
            ' The menu is built for the node under the cursor, not for the selected node.
            Dim Pos As System.Drawing.Point = Me.PointToClient(System.Windows.Forms.Cursor.Position)
            Dim rzNode As UltraTreeNode
            Dim rzSelectedObject As New ZalvaRen.Cimera.Common.LiveObjects
            rzNode = MyBase.GetNodeFromPoint(Pos.X, Pos.Y)
            If rzNode Is Nothing Then
                ' Cancelling when no node is hit, or when no menu item is visible, stops an empty
                ' menu from appearing.
                e.Cancel = True
            Else
                ConfigExplorerMenu.BuildMenu(rzNode)
                If ConfigExplorerMenu.HasVisibleItems Then
                    e.Cancel = False
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Only Delete is handled; Add and Modify notifications are ignored, and so is any notification
    ''' to an empty tree (its root deleted, or nothing explored yet). Otherwise index 0 holds the
    ''' root item node.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        If reAction = Common.ObjectAction.Delete AndAlso Me.Nodes.Count > 0 Then
            If CType(Me.Nodes.Item(0), ConfigExplorerNode_Item).ItemObjSpec.ObjectID = rstrObjID Then
                'We're deleting the root item, so clear the tree.
                Me.Nodes.Clear()
            Else
                'We're deleting an attribute so delete all instances of that attribute
                TraverseTreeLookingForItemsToDelete(CType(Me.Nodes.Item(0), ConfigExplorerNode), rstrObjID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Item nodes are compared by ObjectID and removed on a match. Every other node, item nodes
    ''' included, is searched recursively, so the item goes at any depth of the tree.
    ''' </summary>
    Private Sub TraverseTreeLookingForItemsToDelete(ByRef rNode As ConfigExplorerNode, ByVal rstrObjID As String)
        Dim rzNodeEnumerator As NodeEnumerator = rNode.Nodes.GetEnumerator()
        Do While rzNodeEnumerator.MoveNext
            Dim rNodeChild As ConfigExplorerNode = CType(rzNodeEnumerator.Current, ConfigExplorerNode)
            'See if we've found what we are looking for
            If TypeOf (rNodeChild) Is ConfigExplorerNode_Item AndAlso CType(rNodeChild, ConfigExplorerNode_Item).ItemObjSpec.ObjectID = rstrObjID Then
                rNodeChild.Remove()
            Else
                TraverseTreeLookingForItemsToDelete(rNodeChild, rstrObjID)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Ctrl+C and Ctrl+X both copy the object ID of the first selected item; Ctrl+X does not remove
    ''' the node. The clipboard is emptied even when nothing ends up being copied.
    ''' </summary>
    Private Sub ConfigExplorerTreeView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'First, bale if not Ctrl+C
        Try
            If e.Control = True Then
                If (e.KeyCode = Keys.C) OrElse (e.KeyCode = Keys.X) Then
                    'Empty the clipboard
                    gzSession.CimeraClipboard.EmptyClipboard()
                    If Me.SelectedNodes.Count = 0 Then Exit Sub
                    'Bale if the selected node is not a list item node
                    If Not TypeOf Me.SelectedNodes(0) Is ConfigExplorerNode_Item Then Exit Sub
                    'We've got what looks like a config explorer node, so copy it to the clipboard
                    Dim rControlItemNode As ConfigExplorerNode_Item = CType(Me.SelectedNodes(0), ConfigExplorerNode_Item)
                    Dim rError As ZalvaRen.Cimera.Common.ErrorInfo
                    'Add the selected CI to the recent items list
                    gzSession.RecentItemsList.Add(rControlItemNode.ItemObjSpec.ObjectID)
                    rError = New ZalvaRen.Cimera.Common.ErrorInfo
                    gzSession.CimeraClipboard.EmptyClipboard()
                    ' A result above zero means rError holds a failure to show.
                    If gzSession.CimeraClipboard.Add(rControlItemNode.ItemObjSpec.ObjectID, rError) > 0 Then
                        Form_ErrorDisplay.Display(rError)
                    End If
                End If
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class

''' <summary>
''' Orders nodes by their displayed Text. Equal text gives 0; otherwise the order comes from
''' CompareStrings_Is_A_gt_B.
''' </summary>
Public Class ConfigExplorerTreeViewComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim rsItemXText As String
        Dim rsItemYText As String
        Dim rzItemX As ConfigExplorerNode
        Dim rzItemY As ConfigExplorerNode

        'Convert the elements being compared to their native types
        rzItemX = CType(x, ConfigExplorerNode)
        rzItemY = CType(y, ConfigExplorerNode)

        'We are going to sort by either alpha (short description) or description

        rsItemXText = rzItemX.Text
        rsItemYText = rzItemY.Text

        'Simple description compare
        If rsItemXText = rsItemYText Then
            Return 0
        Else
            If GeneralCimeraFunctions.CompareStrings_Is_A_gt_B(rsItemXText, rsItemYText) Then
                Return 1
            ElseIf GeneralCimeraFunctions.CompareStrings_Is_A_gt_B(rsItemYText, rsItemXText) Then
                Return -1
            Else
                Return 0
            End If
        End If
    End Function

End Class
