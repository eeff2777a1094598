' Shows a tree of buckets with their creatable item types as children, built from the session
' cache and limited to what the user may view. Initialize reads the saved filter flag and
' selections from settings, then BuildTree fills the tree and SetFilterButtons sets the filter
' button. The filter toggle and the filter dialog change those selections and rebuild the tree.
' UpdateHandler patches the existing nodes in place as buckets or types are created, changed or
' deleted, while the search box only hides and shows nodes already in the tree. Selecting a type
' node raises CITypeSelected with its parent bucket and the type.
Imports ZalvaRen.Cimera.Common

Partial Public Class UserControl_BucketTypeTree
    Implements IUpdateHandler

    ''' <summary>
    ''' Each value is used directly as an index into ImageList1, for node images and for the filter
    ''' button, so it must line up with the image order in that list.
    ''' </summary>
    Private Enum ImageListEntries
        Bucket = 0
        ItemType = 1
        Filter = 2
        NoFilter = 3
    End Enum

    ''' <summary>
    ''' Object IDs chosen in the filter dialog. BuildTree and UpdateHandler test them only while
    ''' mblnFiltered is True.
    ''' </summary>
    Private mzSelectedBucketObjIDs As Strings
    Private mzSelectedTypeObjIDs As Strings
    ''' <summary>
    ''' True when the tree shows only the selected buckets and types. It is saved under the
    ''' BucketTypeFilterStatus setting.
    ''' </summary>
    Private mblnFiltered As Boolean

    ' Declare the event.
    Public Event CITypeSelected(ByRef rzCIBucket As Bucket, ByRef rzCIType As ItemType)

    ''' <summary>
    ''' Must run before the control is used, since both selection lists stay Nothing until it does
    ''' and the filter handlers read their Count.
    ''' </summary>
    Public Sub Initialize()
        CueBannerText.SetCueText(Me.txtSearch.Control, "search...")

        Me.mblnFiltered = CimeraCommonFunctions.Settings_GetBoolean("BucketTypeFilterStatus", False)

        ' load selected buckets and types
        Dim lstrSelectedBucketObjIDs As String = CimeraCommonFunctions.Settings_GetString("SelectedBuckets", "")
        ' An empty setting gives an empty list rather than being passed to SerializedData.
        If lstrSelectedBucketObjIDs = "" Then
            mzSelectedBucketObjIDs = New Strings
        Else
            mzSelectedBucketObjIDs = New Strings(New SerializedData(lstrSelectedBucketObjIDs))
        End If
        Dim lstrSelectedTypeObjIDs As String = CimeraCommonFunctions.Settings_GetString("SelectedTypes", "")
        If lstrSelectedTypeObjIDs = "" Then
            mzSelectedTypeObjIDs = New Strings
        Else
            mzSelectedTypeObjIDs = New Strings(New SerializedData(lstrSelectedTypeObjIDs))
        End If

        ' The filter flag and both lists must be loaded before the tree is built, because
        ' BuildTree reads all three.
        BuildTree()
        SetFilterButtons()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from the cache. A bucket passes when the filter is off or its ID is
    ''' selected, and the user may also view it. Each of its valid item types passes the same two
    ''' tests against the type list and must also be creatable. A bucket left with no passing type
    ''' is dropped, so a selected bucket whose types are all unselected is hidden.
    ''' </summary>
    Private Sub BuildTree()
        Me.tvwBucketsTypes.Nodes.Clear()
        Dim lzBucketNode As Infragistics.Win.UltraWinTree.UltraTreeNode
        For Each lzBucket As Bucket In CimeraGlobal.gzSession.Cache.Buckets
            If (mblnFiltered = False OrElse mzSelectedBucketObjIDs.Contains(lzBucket.ObjectID) = True) AndAlso CimeraGlobal.gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewBucket(lzBucket.ObjectID) = True Then
                lzBucketNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(lzBucket.ObjectID, lzBucket.Name)
                lzBucketNode.Tag = lzBucket
                lzBucketNode.Override.NodeAppearance.Image = CInt(ImageListEntries.Bucket)
                Dim lblnBucketHasVisibleTypes As Boolean = False
                For Each lstrTypeObjID As String In lzBucket.ValidItemTypes
                    If (mblnFiltered = False OrElse mzSelectedTypeObjIDs.Contains(lstrTypeObjID) = True) AndAlso CimeraGlobal.gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewItemType(lstrTypeObjID) = True Then
                        ' Looks up the type in the cache by an ID taken from the bucket's
                        ' ValidItemTypes list.
                        Dim lzCIType As ItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(lstrTypeObjID)
                        If lzCIType.IsCreatable Then 'allow user to create items of type
                            Dim lzTypeNode As Infragistics.Win.UltraWinTree.UltraTreeNode
                            ' A type node's key joins the bucket and type IDs, e.g. bucket B and
                            ' type T give "B/T", so one type can sit under several buckets with
                            ' distinct keys.
                            lzTypeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(lzBucket.ObjectID & "/" & lzCIType.ObjectID, lzCIType.Name)
                            lzTypeNode.Tag = lzCIType
                            lzTypeNode.Override.NodeAppearance.Image = CInt(ImageListEntries.ItemType)
                            lzTypeNode.Override.SelectedNodeAppearance.Image = CInt(ImageListEntries.ItemType)
                            lzBucketNode.Nodes.Add(lzTypeNode)
                            lblnBucketHasVisibleTypes = True
                        End If
                    End If
                Next

                'Show bucket if it contains at least one type with which a ci can be created
                If lblnBucketHasVisibleTypes = True Then
                    ' The bucket node is attached only once its children are known, so empty
                    ' buckets never reach the tree.
                    Me.tvwBucketsTypes.Nodes.Add(lzBucketNode)
                    If mblnFiltered = True Then
                        ' With the filter on, each kept bucket is expanded so its types are
                        ' visible at once.
                        lzBucketNode.ExpandAll()
                    End If
                End If
            End If
        Next

        Me.tvwBucketsTypes.RefreshSort()

        If Me.tvwBucketsTypes.Nodes.Count > 0 Then
            Me.tvwBucketsTypes.Nodes(0).BringIntoView()
        End If

        'Filter the tree based on the search text
        Dim lstrSearchText As String = Me.txtSearch.Text.Trim
        ' A rebuild makes every node visible again, so the current search text is applied once
        ' more to keep the tree in step with the search box.
        If lstrSearchText <> "" Then
            SearchFor(lstrSearchText)
        End If
    End Sub

    ''' <summary>
    ''' Only type nodes raise the event. A bucket node holds a Bucket in its Tag, so the TryCast
    ''' yields Nothing for it. The parent's Tag supplies the bucket, which works because type nodes
    ''' are only ever added under bucket nodes.
    ''' </summary>
    Private Sub tvwBucketsTypes_AfterSelect(sender As Object, e As Infragistics.Win.UltraWinTree.SelectEventArgs) Handles tvwBucketsTypes.AfterSelect
        Try
            If Me.tvwBucketsTypes.SelectedNodes.Count = 0 Then
                Exit Sub
            End If

            Dim lzType As ItemType = TryCast(Me.tvwBucketsTypes.SelectedNodes(0).Tag, ItemType)
            If lzType Is Nothing Then Exit Sub     'root bucket is selected

            RaiseEvent CITypeSelected(Me.tvwBucketsTypes.SelectedNodes(0).Parent.Tag, Me.tvwBucketsTypes.SelectedNodes(0).Tag)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the tree's own menu under the name ContextMenuStrip. Assigning a menu hooks its
    ''' Opening event to ContextMenuPopup, and assigning Nothing unhooks the current menu first.
    ''' </summary>
    Public Property ContextMenuStrip As CimeraTreeViewContextMenu
        Get
            Return Me.tvwBucketsTypes.ContextMenuStrip
        End Get
        Set(value As CimeraTreeViewContextMenu)
            If value Is Nothing Then
                If Me.tvwBucketsTypes.ContextMenuStrip IsNot Nothing Then
                    RemoveHandler Me.tvwBucketsTypes.ContextMenuStrip.Opening, AddressOf ContextMenuPopup
                End If
            Else
                AddHandler value.Opening, AddressOf ContextMenuPopup
            End If
            Me.tvwBucketsTypes.ContextMenuStrip = value
        End Set
    End Property

    ''' <summary>
    ''' Runs as the menu opens. It finds the node under the mouse, which is Nothing over empty
    ''' space, and lets the menu build its items for that node. It cancels the opening when no item
    ''' is visible, so an empty menu never appears.
    ''' </summary>
    Private Sub ContextMenuPopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            ' Cursor.Position is in screen coordinates, so it is converted to tree coordinates
            ' before the hit test.
            Dim lzPoint As System.Drawing.Point = Me.tvwBucketsTypes.PointToClient(Cursor.Position)
            Dim lzNode As Infragistics.Win.UltraWinTree.UltraTreeNode = Me.tvwBucketsTypes.GetNodeFromPoint(lzPoint.X, lzPoint.Y)
            Me.ContextMenuStrip.BuildMenu(lzNode)
            e.Cancel = Not Me.ContextMenuStrip.HasVisibleItems
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the tree in step with object changes without a full rebuild. Create only adds a new
    ''' bucket, using the same filter and permission tests as BuildTree, and an item type created
    ''' alone adds nothing. Any other action walks the root nodes. For a bucket it renames or
    ''' removes that node and reconciles its children. For a type it renames or removes matching
    ''' type nodes under every bucket.
    ''' </summary>
    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only buckets and item types matter here, and they are recognized by their "BKT:" and
        ' "TYP:" ID prefixes. All other objects, and a Nothing ID, are ignored.
        If rstrObjID Is Nothing OrElse Not (rstrObjID.StartsWith("BKT:") OrElse rstrObjID.StartsWith("TYP:")) Then Exit Sub

        If reAction = ObjectAction.Create Then
            'only handle creation of bucket
            If rstrObjID.StartsWith("BKT:") Then
                'if user is allowed to open and if the tree is not filtered then add the bucket
                If (mblnFiltered = False OrElse mzSelectedBucketObjIDs.Contains(rstrObjID) = True) AndAlso CimeraGlobal.gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewBucket(rstrObjID) = True Then
                    ' The created object must be a Bucket here, or DirectCast throws.
                    Dim lzBucket As Bucket = DirectCast(rzCimeraObject, Bucket)
                    Dim lzBucketNode As Infragistics.Win.UltraWinTree.UltraTreeNode
                    lzBucketNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(lzBucket.ObjectID, lzBucket.Name)
                    lzBucketNode.Tag = lzBucket
                    lzBucketNode.Override.NodeAppearance.Image = CInt(ImageListEntries.Bucket)

                    'Populate the root bucket node with it's subordinate CI Types
                    For Each lstrTypeObjID As String In lzBucket.ValidItemTypes
                        If (mblnFiltered = False OrElse mzSelectedTypeObjIDs.Contains(lstrTypeObjID) = True) AndAlso CimeraGlobal.gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewItemType(lstrTypeObjID) = True Then
                            Dim lzCIType As ItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(lstrTypeObjID)
                            Dim lzTypeNode As Infragistics.Win.UltraWinTree.UltraTreeNode
                            lzTypeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(lzBucket.ObjectID & "/" & lzCIType.ObjectID, lzCIType.Name)
                            lzTypeNode.Tag = lzCIType
                            lzTypeNode.Override.NodeAppearance.Image = CInt(ImageListEntries.ItemType)
                            lzTypeNode.Override.SelectedNodeAppearance.Image = CInt(ImageListEntries.ItemType)
                            ' A node is built for every passing type but attached only when the
                            ' type is creatable, matching BuildTree.
                            If lzCIType.IsCreatable Then lzBucketNode.Nodes.Add(lzTypeNode)
                        End If
                    Next
                    ' As in BuildTree, a bucket with no creatable type is not added.
                    If lzBucketNode.Nodes.Count > 0 Then Me.tvwBucketsTypes.Nodes.Add(lzBucketNode)
                End If

            End If
        Else
            'Inspect each bucket for modification
            For Each lzBucketNode As Infragistics.Win.UltraWinTree.UltraTreeNode In Me.tvwBucketsTypes.Nodes
                If rstrObjID.StartsWith("BKT:") Then
                    ' Every root node's Tag is a Bucket, so its ID identifies the node to change.
                    If DirectCast(lzBucketNode.Tag, Bucket).ObjectID = rstrObjID Then
                        If reAction = ObjectAction.Delete Then
                            'destruction of the bucket
                            lzBucketNode.Remove()
                            ' Exits right after removing, so the loop never continues over the
                            ' changed Nodes collection.
                            Exit Sub
                        End If
                        'modification of the bucket
                        Dim lzNewBucket As Bucket = DirectCast(rzCimeraObject, Bucket)
                        lzBucketNode.Text = lzNewBucket.Name
                        lzBucketNode.Tag = lzNewBucket

                        ' Walks backwards so a removal does not shift indexes still to be visited.
                        ' For example, with three children, removing index 2 leaves 0 and 1 in
                        ' place.
                        For lintNdx As Integer = lzBucketNode.Nodes.Count - 1 To 0 Step -1
                            'remove any node that is not in the filtered new bucket type list
                            If lzNewBucket.ValidItemTypes.Contains(DirectCast(lzBucketNode.Nodes(lintNdx).Tag, ItemType).ObjectID) = False Then
                                lzBucketNode.Nodes(lintNdx).Remove()
                            End If
                        Next lintNdx

                        'add any node that may not be in the filtered new bucket type list
                        ' there is no need to add back in any type-node that were removed from the node in the above step
                        '    because the node has been destroyed and will be re-built in the '   "reaction = create" logic above
                        For Each lstrTypeObjID As String In lzNewBucket.ValidItemTypes
                            ' Filter and permission are checked only when adding. Existing
                            ' children are removed above only when the type has left the bucket's
                            ' list.
                            If (mblnFiltered = False OrElse mzSelectedTypeObjIDs.Contains(lstrTypeObjID) = True) AndAlso CimeraGlobal.gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewItemType(lstrTypeObjID) = True Then
                                ' A type already present under this bucket is not added a second
                                ' time.
                                Dim lzUniqueNode As Boolean = True
                                For Each lzNode As Infragistics.Win.UltraWinTree.UltraTreeNode In lzBucketNode.Nodes   'note that this will not remove nodes that are not unique until the tree is refreshed
                                    If DirectCast(lzNode.Tag, ItemType).ObjectID = lstrTypeObjID Then
                                        lzUniqueNode = False
                                        Exit For
                                    End If
                                Next

                                ' As in BuildTree, only creatable types are added. New children go
                                ' after the existing ones.
                                If lzUniqueNode = True AndAlso CimeraGlobal.gzSession.Cache.CITypes.Item(lstrTypeObjID).IsCreatable Then
                                    Dim lzCIType As ItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(lstrTypeObjID)
                                    Dim lzTypeNode As Infragistics.Win.UltraWinTree.UltraTreeNode
                                    lzTypeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode(lzNewBucket.ObjectID & "/" & lzCIType.ObjectID, lzCIType.Name)
                                    lzTypeNode.Tag = lzCIType
                                    lzTypeNode.Override.NodeAppearance.Image = CInt(ImageListEntries.ItemType)
                                    lzTypeNode.Override.SelectedNodeAppearance.Image = CInt(ImageListEntries.ItemType)
                                    lzBucketNode.Nodes.Add(lzTypeNode)
                                End If
                            End If
                        Next

                        Exit For    'Only one bucket object is stored in each bucket node, so use "exit for" once a hit is found
                    End If
                Else
                    'Inspect each type for modification
                    For Each lzTypeNode As Infragistics.Win.UltraWinTree.UltraTreeNode In lzBucketNode.Nodes
                        ' One type can sit under several buckets, so the children of every bucket
                        ' are checked.
                        If DirectCast(lzTypeNode.Tag, ItemType).ObjectID = rstrObjID Then
                            If reAction = ObjectAction.Delete Then
                                'deletion of the type
                                lzTypeNode.Remove()
                                ' Leaves the inner loop after a removal because its collection
                                ' just changed. The outer loop then moves on to the next bucket.
                                Exit For
                            Else
                                'modification of the type
                                Dim lzNewType As ItemType = DirectCast(rzCimeraObject, ItemType)
                                ' The node key keeps the IDs it was built with; only its text and
                                ' Tag change.
                                lzTypeNode.Text = lzNewType.Name
                                lzTypeNode.Tag = lzNewType
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the hovered node's description as a tooltip when the mouse enters node text, and hides
    ''' it over any other element. The node is found from the element's top-left corner, and any Tag
    ''' that is not a Bucket is treated as an ItemType.
    ''' </summary>
    Private Sub tvwBucketsTypes_MouseEnterElement(sender As Object, e As Infragistics.Win.UIElementEventArgs) Handles tvwBucketsTypes.MouseEnterElement
        Try
            If TypeOf e.Element Is Infragistics.Win.UltraWinTree.NodeTextUIElement Then
                Dim lzNode As Infragistics.Win.UltraWinTree.UltraTreeNode = Me.tvwBucketsTypes.GetNodeFromPoint(New System.Drawing.Point(e.Element.Rect.X, e.Element.Rect.Y))
                If lzNode Is Nothing = False Then
                    Dim lstrDescription As String = ""
                    If TypeOf lzNode.Tag Is Bucket Then
                        lstrDescription = DirectCast(lzNode.Tag, Bucket).Description
                    Else
                        lstrDescription = DirectCast(lzNode.Tag, ItemType).Description
                    End If
                    Me.ToolTip1.Show(lstrDescription, Me.tvwBucketsTypes)
                End If
            Else
                Me.ToolTip1.Hide(Me.tvwBucketsTypes)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#Region "Filter functions"
    Private Sub cmdExpandAll_Click(sender As Object, e As EventArgs) Handles cmdExpandAll.Click
        Me.tvwBucketsTypes.ExpandAll()
    End Sub

    Private Sub cmdCollapseAll_Click(sender As Object, e As EventArgs) Handles cmdCollapseAll.Click
        Me.tvwBucketsTypes.CollapseAll()
    End Sub

    ''' <summary>
    ''' Toggles the filter. Turning it on with an empty bucket or type selection first opens the
    ''' filter dialog, and any result other than OK leaves the filter off. Turning it off never
    ''' opens the dialog. The new state is saved before the tree is rebuilt.
    ''' </summary>
    Private Sub cmdFilter_ButtonClick(sender As Object, e As EventArgs) Handles cmdFilter.ButtonClick
        Try
            If mblnFiltered = False Then
                ' With either list empty, no bucket could pass the filter and the tree would be
                ' blank.
                If mzSelectedBucketObjIDs.Count = 0 OrElse mzSelectedTypeObjIDs.Count = 0 Then      'no bucket/type filter, show filter
                    If Me.ShowFilter <> Windows.Forms.DialogResult.OK Then Exit Sub
                End If
            End If
            mblnFiltered = Not (mblnFiltered)
            CimeraCommonFunctions.Settings_SetBoolean("BucketTypeFilterStatus", mblnFiltered)
            BuildTree()
            SetFilterButtons()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Opens the dialog every time. On OK it switches the filter on even if it was off, so the new
    ''' selection takes effect at once.
    ''' </summary>
    Private Sub mnuFilterBucketsAndTypes_Click(sender As Object, e As EventArgs) Handles mnuFilterBucketsAndTypes.Click
        Try
            If Me.ShowFilter <> Windows.Forms.DialogResult.OK Then Exit Sub
            mblnFiltered = True
            CimeraCommonFunctions.Settings_SetBoolean("BucketTypeFilterStatus", mblnFiltered)
            BuildTree()
            SetFilterButtons()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The icon shows what a click will do: NoFilter while filtering, Filter otherwise.
    ''' </summary>
    Private Sub SetFilterButtons()
        If mblnFiltered = True Then
            cmdFilter.Image = Me.ImageList1.Images(ImageListEntries.NoFilter)
            cmdFilter.ToolTipText = "Turn off filter"
        Else
            cmdFilter.Image = Me.ImageList1.Images(ImageListEntries.Filter)
            cmdFilter.ToolTipText = "Filter"
        End If
    End Sub

    ''' <summary>
    ''' Opens the filter dialog preset with the current selections. Only on OK are both lists
    ''' replaced and saved to settings; on any other result they stay as they were. The result is
    ''' returned so callers know whether to change the filter and rebuild.
    ''' </summary>
    Private Function ShowFilter() As DialogResult
        Dim lzFilterForm As New Form_BucketTypeFilter
        lzFilterForm.Initialize(mzSelectedBucketObjIDs, mzSelectedTypeObjIDs)

        Dim lzDlgResult As DialogResult = lzFilterForm.ShowDialog()
        If lzDlgResult <> Windows.Forms.DialogResult.OK Then
            lzFilterForm.Dispose()
            Return lzDlgResult
        End If

        mzSelectedBucketObjIDs = lzFilterForm.GetSelectedBuckets()
        CimeraCommonFunctions.Settings_SetString("SelectedBuckets", mzSelectedBucketObjIDs.SerializeData.ToString)
        mzSelectedTypeObjIDs = lzFilterForm.GetSelectedTypes()
        CimeraCommonFunctions.Settings_SetString("SelectedTypes", mzSelectedTypeObjIDs.SerializeData.ToString)
        lzFilterForm.Dispose()
        lzFilterForm = Nothing

        Return lzDlgResult
    End Function

#End Region

#Region "Search functions"
    ''' <summary>
    ''' Runs on every text change. Empty text restores all nodes, and any other text hides the nodes
    ''' that do not match.
    ''' </summary>
    Private Sub txtFilter_ValueChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        Try
            Dim lstrSearchText As String = Me.txtSearch.Text.Trim

            If lstrSearchText = "" Then
                ShowAll()
            Else
                SearchFor(lstrSearchText)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Matches only type nodes, as a case-insensitive substring of their text; bucket names are not
    ''' searched. A bucket stays visible, and is expanded, only if at least one child matches. For
    ''' example, "serv" keeps a bucket holding a type "Web Server" but hides a bucket named
    ''' "Services" with no matching type.
    ''' </summary>
    Private Sub SearchFor(rstrSearchText As String)
        For Each lzNode As Infragistics.Win.UltraWinTree.UltraTreeNode In Me.tvwBucketsTypes.Nodes
            ' Each bucket starts hidden and is shown again only when one of its children matches.
            lzNode.Visible = False

            If lzNode.Nodes Is Nothing = False Then
                For Each lzChildNode As Infragistics.Win.UltraWinTree.UltraTreeNode In lzNode.Nodes
                    If lzChildNode.Text.IndexOf(rstrSearchText, StringComparison.OrdinalIgnoreCase) >= 0 Then
                        lzChildNode.Visible = True
                        lzNode.Visible = True
                        lzNode.Expanded = True
                    Else
                        lzChildNode.Visible = False
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Undoes SearchFor by making every root and all its descendants visible. Buckets that the
    ''' search expanded stay expanded.
    ''' </summary>
    Private Sub ShowAll()
        For Each lzNode As Infragistics.Win.UltraWinTree.UltraTreeNode In Me.tvwBucketsTypes.Nodes
            ShowAll(lzNode)
        Next
    End Sub

    ''' <summary>
    ''' Recurses so nodes at any depth are shown, though this tree is built with two levels.
    ''' </summary>
    Private Sub ShowAll(rzNode As Infragistics.Win.UltraWinTree.UltraTreeNode)
        rzNode.Visible = True

        If rzNode.Nodes Is Nothing = False Then
            For Each lzNode As Infragistics.Win.UltraWinTree.UltraTreeNode In rzNode.Nodes
                ShowAll(lzNode)
            Next
        End If
    End Sub
#End Region
End Class
