' A user control that shows a two-level tree of buckets and the creatable item types they allow,
' and raises CITypeSelected when the user picks a type node. Initialize must run first: it
' restores the filter flag and the selected bucket and type ID lists from settings, then builds
' the tree and sets the buttons. The filter buttons open a dialog, save its choices and rebuild
' the tree. UpdateHandler patches the existing nodes for create, change and delete notifications
' instead of rebuilding. Node keys are the bucket ID or "bucketID/typeID", and each Tag holds the
' Bucket or ItemType that the selection, tooltip and update code cast back.
Imports ZalvaRen.Cimera.Common

Public Class BucketTypeTree
    Implements IUpdateHandler

    ''' <summary>
    ''' Bucket IDs kept when the filter is on; stored in settings as a serialized string under
    ''' "SelectedBuckets".
    ''' </summary>
    Private mzSelectedBucketObjIDs As ZalvaRen.Cimera.Common.Strings
    ''' <summary>
    ''' Type IDs kept when the filter is on; stored in settings under "SelectedTypes".
    ''' </summary>
    Private mzSelectedTypeObjIDs As ZalvaRen.Cimera.Common.Strings

    ''' <summary>
    ''' True while the tree shows only the selected buckets and types; saved under
    ''' "BucketTypeFilterStatus".
    ''' </summary>
    Private mblnFiltered As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The two ID lists are assigned only here and in ShowFilter, so this must run before the
    ''' buttons, BuildTree or UpdateHandler use them.
    ''' </summary>
    Public Shadows Sub Initialize()
        Dim strValue As String

        mblnFiltered = Settings_GetBoolean("BucketTypeFilterStatus", False)
        strValue = Settings_GetString("SelectedBuckets", "")
        ' An empty stored value means nothing has been saved yet, so an empty list is created
        ' instead of deserializing.
        If strValue = "" Then
            mzSelectedBucketObjIDs = New ZalvaRen.Cimera.Common.Strings
        Else
            mzSelectedBucketObjIDs = New ZalvaRen.Cimera.Common.Strings(New ZalvaRen.Cimera.Common.SerializedData(strValue))
        End If

        strValue = Settings_GetString("SelectedTypes", "")
        If strValue = "" Then
            mzSelectedTypeObjIDs = New ZalvaRen.Cimera.Common.Strings
        Else
            mzSelectedTypeObjIDs = New ZalvaRen.Cimera.Common.Strings(New ZalvaRen.Cimera.Common.SerializedData(strValue))
        End If

        BuildTree()
        SetFilterButtons()
    End Sub

    ''' <summary>
    ''' Clears the tree and refills it from the session cache. A bucket passes when the filter is
    ''' off or its ID is selected, and the user may view it. Each valid type under it then needs to
    ''' pass the type filter, view permission and IsCreatable. For example, with the filter on,
    ''' buckets {B1}, types {T2}, and B1 allowing T1 and creatable T2, B1 appears with one child T2
    ''' and every other bucket is skipped.
    ''' </summary>
    Private Sub BuildTree()
        Dim zIICIBucket As Bucket
        Dim strCITypeID As String
        Dim blnAddBucket As Boolean
        Dim zBucketNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim zCITypeNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim zIICIType As ItemType

        ' BeginUpdate and EndUpdate bracket the clear and the many adds so the tree repaints once;
        ' the two calls must stay paired.
        tvwBucketsTypes.BeginUpdate()

        tvwBucketsTypes.Nodes.Clear()
        For Each zIICIBucket In gzSession.Cache.Buckets
            If (Not mblnFiltered) OrElse (mzSelectedBucketObjIDs.Contains(zIICIBucket.ObjectID)) Then
                If gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewBucket(zIICIBucket.ObjectID) Then
                    zBucketNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(zIICIBucket.ObjectID, zIICIBucket.Name)
                    zBucketNode.Tag = zIICIBucket
                    ' Image 0 marks bucket nodes and image 1 marks type nodes.
                    zBucketNode.Override.NodeAppearance.Image = 0

                    ' Records whether any child was added, so buckets with no creatable, permitted
                    ' types stay off the tree.
                    blnAddBucket = False

                    For Each strCITypeID In zIICIBucket.ValidItemTypes
                        If (Not mblnFiltered) OrElse (mzSelectedTypeObjIDs.Contains(strCITypeID)) Then
                            If gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewItemType(strCITypeID) Then
                                zIICIType = gzSession.Cache.CITypes(strCITypeID)
                                If zIICIType.IsCreatable Then
                                    ' Joining the bucket ID and the type ID keeps keys distinct
                                    ' when one type sits under several buckets.
                                    zCITypeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(zIICIBucket.ObjectID & "/" & zIICIType.ObjectID, zIICIType.Name)
                                    zCITypeNode.Tag = zIICIType
                                    zCITypeNode.Override.NodeAppearance.Image = 1
                                    zCITypeNode.Override.SelectedNodeAppearance.Image = 1
                                    zBucketNode.Nodes.Add(zCITypeNode)
                                    blnAddBucket = True
                                End If
                            End If
                        End If
                    Next

                    If blnAddBucket Then
                        tvwBucketsTypes.Nodes.Add(zBucketNode)
                        If mblnFiltered Then
                            ' Nodes(0) always exists here, because blnAddBucket is only set after
                            ' a child is added.
                            zBucketNode.Nodes(0).BringIntoView()
                        End If
                    End If
                End If
            End If
        Next

        ' Re-applies the tree's sort after the bulk add.
        tvwBucketsTypes.RefreshSort()

        tvwBucketsTypes.EndUpdate()
    End Sub

    Private Sub SetFilterButtons()

        ' The toggle label names the action it will take, and the modify button is only offered
        ' while a filter is active.
        If mblnFiltered Then
            cmdFilterToggle.Text = "No Filter"
            cmdModifyFilter.Visible = True
        Else
            cmdFilterToggle.Text = "Filter Types"
            cmdModifyFilter.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Opens the filter dialog preloaded with the current lists. On OK, both lists are replaced by
    ''' the dialog's and saved to settings; any other result leaves them unchanged. The form is
    ''' disposed on either path, and the result is returned so callers decide whether to rebuild.
    ''' </summary>
    Private Function ShowFilter() As System.Windows.Forms.DialogResult
        Dim eDialogResult As DialogResult
        Dim zForm_Filter As Form_BucketTypeFilter

        zForm_Filter = New Form_BucketTypeFilter
        zForm_Filter.Initialize(mzSelectedBucketObjIDs, mzSelectedTypeObjIDs)

        eDialogResult = zForm_Filter.ShowDialog()
        If eDialogResult <> DialogResult.OK Then zForm_Filter.Dispose()

        If eDialogResult = DialogResult.OK Then
            mzSelectedBucketObjIDs = zForm_Filter.GetSelectedBuckets()
            Settings_SetString("SelectedBuckets", mzSelectedBucketObjIDs.SerializeData.ToString)

            mzSelectedTypeObjIDs = zForm_Filter.GetSelectedTypes()
            Settings_SetString("SelectedTypes", mzSelectedTypeObjIDs.SerializeData.ToString)

            zForm_Filter.Dispose()
            zForm_Filter = Nothing
        End If

        Return eDialogResult
    End Function

    Private Sub cmdFilterToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilterToggle.Click
        If Not mblnFiltered Then
            ' we are first turning on the filter, so need to choose types.
            If (mzSelectedBucketObjIDs.Count = 0) OrElse (mzSelectedTypeObjIDs.Count = 0) Then
                If ShowFilter() <> DialogResult.OK Then
                    Return
                End If
            End If
        End If

        ' The new state is saved before the rebuild so that Initialize restores it next time.
        mblnFiltered = Not mblnFiltered
        Settings_SetBoolean("BucketTypeFilterStatus", mblnFiltered)

        BuildTree()
        SetFilterButtons()
    End Sub

    ''' <summary>
    ''' Changes the selections but not the filter flag; the tree is rebuilt only when the dialog
    ''' returns OK.
    ''' </summary>
    Private Sub cmdModifyFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModifyFilter.Click
        If ShowFilter() <> DialogResult.OK Then
            Return
        End If

        BuildTree()
    End Sub

    Private Sub tvwBucketsTypes_AfterSelect(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles tvwBucketsTypes.AfterSelect
        If tvwBucketsTypes.SelectedNodes.Count = 0 Then
            Exit Sub
        End If

        ' Selecting a bucket node raises nothing; only type nodes go on.
        If Not TypeOf tvwBucketsTypes.SelectedNodes(0).Tag Is ItemType Then
            Exit Sub
        End If

        ' Type nodes are only ever added as children of bucket nodes, so the parent's Tag is the
        ' owning Bucket.
        RaiseEvent CITypeSelected(DirectCast(tvwBucketsTypes.SelectedNodes(0).Parent.Tag, Bucket), DirectCast(tvwBucketsTypes.SelectedNodes(0).Tag, ItemType))
    End Sub
    Public Shadows Property ContextMenu() As CimeraTreeViewContextMenu
        Get
            Return tvwBucketsTypes.ContextMenuStrip
        End Get
        Set(ByVal Value As CimeraTreeViewContextMenu)
            ' Setting Nothing detaches ContextMenuPopup from the menu currently on the tree before
            ' it is cleared.
            If Value Is Nothing Then
                If Me.ContextMenu IsNot Nothing Then
                    RemoveHandler Me.ContextMenu.Opening, AddressOf ContextMenuPopup
                End If
            Else
                AddHandler Value.Opening, AddressOf ContextMenuPopup
            End If
            tvwBucketsTypes.ContextMenuStrip = Value
        End Set
    End Property
    ''' <summary>
    ''' Converts the cursor position to tree coordinates and passes the node under it to the menu.
    ''' The node is Nothing when the cursor is over empty space, and BuildMenu receives that as is.
    ''' </summary>
    Private Sub ContextMenuPopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim zPoint_Mouse As Point
        Dim zNode As Infragistics.Win.UltraWinTree.UltraTreeNode

        Dim zLiveObjects As LiveObjects

        zPoint_Mouse = tvwBucketsTypes.PointToClient(Windows.Forms.Cursor.Position)

        zLiveObjects = New LiveObjects

        zNode = tvwBucketsTypes.GetNodeFromPoint(zPoint_Mouse.X, zPoint_Mouse.Y)

        Me.ContextMenu.BuildMenu(zNode)
    End Sub

    ''' <summary>
    ''' Keeps the tree in step with object notifications without a full rebuild. A bucket create
    ''' adds a node built as in BuildTree. A bucket delete removes its node, and a bucket change
    ''' renames it, drops children no longer valid and adds missing permitted creatable types. A
    ''' type change renames its nodes under every bucket, and a type delete removes them.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Dim zIICIType As ItemType
        Dim zIICIBucket As Bucket
        Dim zNewBucket As Bucket
        Dim zBucketNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim strCITypeID As String
        Dim zCITypeNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim zNewCIType As ItemType
        Dim intTraverse As Integer
        Dim zNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim zCITypeNode_TraverseBucket As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim strCITypeID_TraverseBucket As String
        Dim blnAddNode As Boolean
        Dim zCIType_Add As ItemType
        Dim zNode_ItemType As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim zIICIType_NodeRelated As ItemType
        Dim zIICIType_Added As ItemType

        ' A Nothing ID names no bucket or type, so the tree is left as it is.
        If rstrObjID Is Nothing Then Exit Sub
        ' Non-delete actions with an ID go on only for bucket ("BKT:") or type ("TYP:") objects.
        ' Deletes and empty IDs skip this check and fall through to the tree walk below.
        If (reAction <> ObjectAction.Delete) AndAlso (rstrObjID <> Nothing) Then
            If Not ((rstrObjID.StartsWith("BKT:")) OrElse (rstrObjID.StartsWith("TYP:"))) Then
                Exit Sub
            End If
        End If

        ' Only bucket creates change the tree. A created type adds nothing here; it reaches the
        ' tree only through a later bucket change or BuildTree.
        If reAction = ObjectAction.Create Then
            If rstrObjID.StartsWith("BKT:") Then
                ' adding bucket, let's see if we need to put it on the screen.
                If (Not mblnFiltered) OrElse (mzSelectedBucketObjIDs.Contains(rstrObjID)) Then
                    If gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewBucket(rstrObjID) Then
                        zIICIBucket = rzCimeraObject
                        zBucketNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(zIICIBucket.ObjectID, zIICIBucket.Name)
                        zBucketNode.Tag = zIICIBucket
                        zBucketNode.Override.NodeAppearance.Image = 0

                        For Each strCITypeID In zIICIBucket.ValidItemTypes
                            If (Not mblnFiltered) OrElse (mzSelectedTypeObjIDs.Contains(strCITypeID)) Then
                                If gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewItemType(strCITypeID) Then
                                    zCIType_Add = gzSession.Cache.CITypes(strCITypeID)
                                    zCITypeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(zIICIBucket.ObjectID & "/" & zCIType_Add.ObjectID, zCIType_Add.Name)
                                    zCITypeNode.Tag = zCIType_Add
                                    zCITypeNode.Override.NodeAppearance.Image = 1
                                    zCITypeNode.Override.SelectedNodeAppearance.Image = 1
                                    ' Unlike BuildTree, the node is built before the IsCreatable
                                    ' check, and non-creatable ones are simply not added.
                                    If zCIType_Add.IsCreatable Then zBucketNode.Nodes.Add(zCITypeNode)
                                End If
                            End If
                        Next
                        ' As in BuildTree, the bucket shows only with at least one creatable type.
                        If zBucketNode.Nodes.Count > 0 Then tvwBucketsTypes.Nodes.Add(zBucketNode)
                    End If
                End If
            End If
            Exit Sub
        End If

        ' Walks the top-level nodes. For a bucket ID the node with that ID is matched. Any other
        ' ID, including a deleted object of another kind, is searched for among each bucket's
        ' children.
        For Each zNode In tvwBucketsTypes.Nodes
            If rstrObjID.StartsWith("BKT:") Then
                ' bucket action.
                If DirectCast(zNode.Tag, Bucket).ObjectID = rstrObjID Then
                    If reAction = ObjectAction.Delete Then
                        ' just take it off as the root bucket is what has been deleted.
                        zNode.Remove()
                    Else
                        zNewBucket = rzCimeraObject
                        zNode.Text = zNewBucket.Name
                        zNode.Tag = zNewBucket

                        ' check for valid types deleted/changed.  remove from tree any we no longer show.
                        For intTraverse = zNode.Nodes.Count - 1 To 0 Step -1
                            ' Pruning checks only the bucket's new valid types. Children already
                            ' present are not rechecked against the filter or permissions.
                            If Not zNewBucket.ValidItemTypes.Contains(DirectCast(zNode.Nodes(intTraverse).Tag, ItemType).ObjectID) Then
                                zNode.Nodes(intTraverse).Remove()
                            End If
                        Next

                        For Each strCITypeID In zNewBucket.ValidItemTypes
                            If (Not mblnFiltered) OrElse (mzSelectedTypeObjIDs.Contains(strCITypeID)) Then
                                If gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewItemType(strCITypeID) Then
                                    ' find out if the type already exists in the bucket, otherwise add it.
                                    blnAddNode = True
                                    ' Scans this bucket's children so that a type already shown is
                                    ' not added twice.
                                    For Each zCITypeNode_TraverseBucket In zNode.Nodes
                                        strCITypeID_TraverseBucket = DirectCast(zCITypeNode_TraverseBucket.Tag, ItemType).ObjectID
                                        If strCITypeID_TraverseBucket = strCITypeID Then
                                            blnAddNode = False
                                            Exit For
                                        End If
                                    Next

                                    If blnAddNode AndAlso gzSession.Cache.CITypes(strCITypeID).IsCreatable Then
                                        zNewCIType = gzSession.Cache.CITypes(strCITypeID)
                                        zCITypeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(zNewBucket.ObjectID & "/" & zNewCIType.ObjectID, zNewCIType.Name)
                                        zCITypeNode.Tag = zNewCIType
                                        zCITypeNode.Override.NodeAppearance.Image = 1
                                        zCITypeNode.Override.SelectedNodeAppearance.Image = 1
                                        zNode.Nodes.Add(zCITypeNode)
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Bucket IDs are node keys at the top level, so only one node can match and
                    ' the walk stops.
                    Exit Sub
                End If
            Else
                ' A type can appear under several buckets, so the outer loop continues through
                ' every bucket.
                For Each zNode_ItemType In zNode.Nodes
                    If DirectCast(zNode_ItemType.Tag, ItemType).ObjectID = rstrObjID Then
                        If reAction = ObjectAction.Delete Then
                            zNode_ItemType.Remove()
                            ' Leaves only this bucket's child loop after the removal, which also
                            ' stops enumerating a collection that has just changed.
                            Exit For
                        Else
                            zIICIType_Added = rzCimeraObject
                            zNode_ItemType.Text = zIICIType_Added.Name
                            zNode_ItemType.Tag = zIICIType_Added
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the description of the bucket or type whose text the mouse enters, and hides the
    ''' tooltip for any other element. The node is found from the top-left corner of the text
    ''' element.
    ''' </summary>
    Private Sub tvwBucketsTypes_MouseEnterElement(ByVal sender As Object, ByVal e As Infragistics.Win.UIElementEventArgs) Handles tvwBucketsTypes.MouseEnterElement
        Dim zNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim zPoint As System.Drawing.Point
        Dim strText As String

        If TypeOf e.Element Is Infragistics.Win.UltraWinTree.NodeTextUIElement Then
            zPoint = New System.Drawing.Point(e.Element.Rect.X, e.Element.Rect.Y)
            zNode = tvwBucketsTypes.GetNodeFromPoint(zPoint)
            If Not zNode Is Nothing Then
                If TypeOf zNode.Tag Is Bucket Then
                    strText = DirectCast(zNode.Tag, Bucket).Description
                Else
                    strText = DirectCast(zNode.Tag, ItemType).Description
                End If
                ToolTip1.Show(strText, tvwBucketsTypes)
            End If
        Else
            ToolTip1.Hide(tvwBucketsTypes)
        End If
    End Sub

    ''' <summary>
    ''' Raised from AfterSelect with the owning bucket and the selected type.
    ''' </summary>
    Public Event CITypeSelected(ByRef rzCIBucket As Bucket, ByRef rzCIType As ItemType)
End Class
