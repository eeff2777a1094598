Imports ZalvaRen.Cimera.Common

''' <summary>
''' Lists the items of a type: non-versionable items and stems in the upper list and, when a stem is
''' selected, its versions in the lower one. The items come from a query of the type (and bucket,
''' stem and criteria) or from a given set of objects.
''' </summary>
Public Class UserControl_CIsAndVersions
    Implements IUpdateHandler

    ''' <summary>
    ''' The first three stay in the order of Form_CISelect.DisplayMode (CI, Version, CIAndVersion).
    ''' </summary>
    Public Enum DisplayMode
        CIs
        Versions
        CIsAndVersions
        Mixed
        QueryResults
        CISearch
    End Enum

    Public Enum ActionMode
        Display
        OpenOnly
        MultiSelect
        SingleSelect
    End Enum

#Region "Events"

    Public Event CIObjectsSelected(ByRef rzCIObjects As LiveObjects)
    Public Event NoCIObjectsSelected()
    Public Event CIDoubleClicked()
    Public Event KeyDown_CTRL_V()
    Public Event KeyDown_CTRL_X()
    Public Event KeyDown_DEL()
    Public Event HeightChangeRequested(ByVal rHeight As Integer)

#End Region

#Region "Private Variables"

    Private meDisplayMode As DisplayMode
    Private meActionMode As ActionMode
    Private mstrTypeObjID As String = ""
    Private mstrBucketObjID As String = ""
    Private mstrCIStemID As String = ""
    Private mzCICriteria As QueryBlock
    Private mzVersionCriteria As QueryBlock
    ''' <summary>
    ''' Set when the control was given its objects rather than a query; versions of a stem then
    ''' come from these objects.
    ''' </summary>
    Private mzSuppliedObjects As LiveObjects
    Private mstrShownStemID As String = ""
    Private WithEvents mzActiveList As CIListView

#End Region

    Public Sub New()
        InitializeComponent()
        CIListControl.Initialise(lvwCIs, True, True)
        VersionListControl.Initialise(lvwVersions, True, False)
        mzActiveList = lvwCIs
    End Sub

#Region "Initialise"

    Public Sub Initialise(ByVal reDisplayMode As DisplayMode, ByVal reActionMode As ActionMode, ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String, ByVal rblnHideFinalState As Boolean)
        Initialise(reDisplayMode, reActionMode, rstrTypeObjID, rstrBucketObjID, "", Nothing, Nothing, rblnHideFinalState)
    End Sub

    Public Sub Initialise(ByVal reDisplayMode As DisplayMode, ByVal reActionMode As ActionMode, ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String,
                          ByVal rstrCIStemID_ParentOfAllVersions As String, ByVal rzCICriteria As QueryBlock, ByVal rzVersionCriteria As QueryBlock, ByVal rblnHideFinalState As Boolean)
        SetModes(reDisplayMode, reActionMode, rstrTypeObjID)
        mstrBucketObjID = If(rstrBucketObjID, "")
        mstrCIStemID = If(rstrCIStemID_ParentOfAllVersions, "")
        mzCICriteria = rzCICriteria
        mzVersionCriteria = rzVersionCriteria
        mzSuppliedObjects = Nothing
        CIListControl.HideItemsInFinalState = rblnHideFinalState
        VersionListControl.HideItemsInFinalState = rblnHideFinalState
        LoadMainList()
    End Sub

    Public Sub Initialise(ByVal reDisplayMode As DisplayMode, ByVal reActionMode As ActionMode, ByVal rstrTypeObjID As String, ByVal rzCIObjects As LiveObjects)
        SetModes(reDisplayMode, reActionMode, rstrTypeObjID)
        mstrBucketObjID = ""
        mstrCIStemID = ""
        mzCICriteria = Nothing
        mzVersionCriteria = Nothing
        mzSuppliedObjects = If(rzCIObjects, New LiveObjects)
        ' The objects given are shown as they are, so there is nothing to show or hide again.
        CIListControl.AllowShowHide = False
        LoadMainList()
    End Sub

    Private Sub SetModes(ByVal reDisplayMode As DisplayMode, ByVal reActionMode As ActionMode, ByVal rstrTypeObjID As String)
        meDisplayMode = reDisplayMode
        meActionMode = reActionMode
        mstrTypeObjID = If(rstrTypeObjID, "")
        mstrShownStemID = ""

        ' Only the CIs-and-versions view shows the version list, and only for a versionable type.
        Dim lblnShowVersions As Boolean = (reDisplayMode = DisplayMode.CIsAndVersions)
        If lblnShowVersions AndAlso mstrTypeObjID <> "" AndAlso gzSession.Cache.CITypes.Exists(mstrTypeObjID) Then
            lblnShowVersions = gzSession.Cache.CITypes(mstrTypeObjID).IsVersionable
        End If
        splitLists.Panel2Collapsed = Not lblnShowVersions

        Dim lblnMulti As Boolean = (reActionMode <> ActionMode.SingleSelect)
        lvwCIs.MultiSelect = lblnMulti
        lvwVersions.MultiSelect = lblnMulti

        ' In display mode the item menu gives the double-click its default action (open the item).
        If reActionMode = ActionMode.Display Then
            lvwCIs.ContextMenuStrip = NewContextMenu()
            lvwVersions.ContextMenuStrip = NewContextMenu()
        Else
            lvwCIs.ContextMenuStrip = Nothing
            lvwVersions.ContextMenuStrip = Nothing
        End If
    End Sub

    Private Function NewContextMenu() As CIListViewContextMenu
        Dim lzMenu As New CIListViewContextMenu
        lzMenu.CIItemTypeID = mstrTypeObjID
        lzMenu.CIBucketID = mstrBucketObjID
        Return lzMenu
    End Function

#End Region

#Region "Loading"

    ''' <summary>
    ''' The kinds of item the upper list shows for the display mode.
    ''' </summary>
    Private ReadOnly Property MainListObjType As CIObject.CIObjectType
        Get
            Select Case meDisplayMode
                Case DisplayMode.CIs, DisplayMode.CIsAndVersions
                    Return CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Stem
                Case DisplayMode.Versions
                    Return CIObject.CIObjectType.Version
                Case Else
                    Return CIObject.CIObjectType.All
            End Select
        End Get
    End Property

    Private Sub LoadMainList()
        Dim lzCIs As LiveObjects
        Dim leObjType As CIObject.CIObjectType = MainListObjType

        If mzSuppliedObjects Is Nothing Then
            Dim lzCriteria As QueryBlock = If(meDisplayMode = DisplayMode.Versions, If(mzVersionCriteria, mzCICriteria), mzCICriteria)
            lzCIs = RunQuery(leObjType, mstrCIStemID, lzCriteria, CIListControl.HideItemsInFinalState)
        Else
            lzCIs = New LiveObjects
            For Each lzCI As CIObject In mzSuppliedObjects
                If (lzCI.ObjType And leObjType) <> 0 Then lzCIs.Add(lzCI)
            Next
        End If

        lvwCIs.Load(lzCIs, If(meDisplayMode = DisplayMode.Versions, CIObject.CIObjectType.Version, leObjType))
        lvwVersions.Load(New LiveObjects, CIObject.CIObjectType.Version)
        mstrShownStemID = ""
        mzActiveList = lvwCIs
    End Sub

    ''' <summary>
    ''' Queries the items of the shown type, bucket and stem that meet the criteria. Errors are shown
    ''' and give an empty list.
    ''' </summary>
    Private Function RunQuery(ByVal reObjType As CIObject.CIObjectType, ByVal rstrStemID As String, ByVal rzCriteria As QueryBlock, ByVal rblnHideFinalState As Boolean) As LiveObjects
        Dim lzConditions As New List(Of QueryBlock)
        If mstrTypeObjID <> "" Then lzConditions.Add(New QueryCondition(CIObject.FLD_TYPE, QueryCondition.QueryOperator.Equals, mstrTypeObjID))
        If mstrBucketObjID <> "" Then lzConditions.Add(New QueryCondition(CIObject.FLD_BUCKET, QueryCondition.QueryOperator.Equals, mstrBucketObjID))
        If rstrStemID <> "" Then lzConditions.Add(New QueryCondition(CIObject.FLD_STEMID, QueryCondition.QueryOperator.Equals, rstrStemID))
        If rzCriteria IsNot Nothing Then lzConditions.Add(rzCriteria)

        Dim lzQuery As New CIQuery(reObjType, ge_CIDetail.Standard, ge_CIDetail.Standard, ge_CIDetail.Minimum, New QueryAND(lzConditions.ToArray), rblnHideFinalState)
        Dim lzResults As LiveObjects = Nothing
        Dim lzErr As New ErrorInfo
        Dim lintRC As Integer = gzSession.Query(lzQuery, lzResults, lzErr)
        If lintRC > 0 Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > 4 OrElse lzResults Is Nothing Then Return New LiveObjects
        Return lzResults
    End Function

    ''' <summary>
    ''' Shows the versions of the stem selected alone in the upper list; anything else empties the
    ''' version list.
    ''' </summary>
    Private Sub ShowVersionsOfSelectedStem()
        If splitLists.Panel2Collapsed Then Return

        Dim lstrStemID As String = ""
        If lvwCIs.SelectedItems.Count = 1 Then
            Dim lzCI As CIObject = CType(lvwCIs.SelectedItems(0).Tag, CIObject)
            If lzCI.ObjType = CIObject.CIObjectType.Stem Then lstrStemID = lzCI.ObjectID
        End If
        If lstrStemID = mstrShownStemID Then Return
        mstrShownStemID = lstrStemID

        Dim lzVersions As New LiveObjects
        If lstrStemID <> "" Then
            If mzSuppliedObjects Is Nothing Then
                lzVersions = RunQuery(CIObject.CIObjectType.Version, lstrStemID, mzVersionCriteria, VersionListControl.HideItemsInFinalState)
            Else
                For Each lzCI As CIObject In mzSuppliedObjects
                    If TypeOf lzCI Is CIVersion AndAlso CType(lzCI, CIVersion).CIStem = lstrStemID Then lzVersions.Add(lzCI)
                Next
            End If
        End If
        lvwVersions.Load(lzVersions, CIObject.CIObjectType.Version)
    End Sub

    Private Sub CIListControl_RebuildList() Handles CIListControl.RebuildList
        Try
            ' The version list has no show/hide button of its own: this one covers the versions too.
            VersionListControl.HideItemsInFinalState = CIListControl.HideItemsInFinalState
            LoadMainList()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub VersionListControl_RebuildList() Handles VersionListControl.RebuildList
        Try
            mstrShownStemID = ""
            ShowVersionsOfSelectedStem()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub ClearFilter()
        CIListControl.ClearFilter()
        VersionListControl.ClearFilter()
    End Sub

#End Region

#Region "Updates"

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        If reAction = ObjectAction.Delete Then
            ScreenedUpdateHandler(reAction, rstrObjID, Nothing)
            Return
        End If
        Dim lzCI As CIObject = TryCast(rzAffectedObject, CIObject)
        If lzCI Is Nothing Then Return

        ' Objects the control was given are the only ones it shows.
        If mzSuppliedObjects IsNot Nothing AndAlso Not mzSuppliedObjects.Exists(rstrObjID) Then Return
        If mzSuppliedObjects Is Nothing Then
            If mstrTypeObjID <> "" AndAlso lzCI.CIType <> mstrTypeObjID Then Return
            If mstrBucketObjID <> "" AndAlso lzCI.CIBucket <> mstrBucketObjID Then Return
        End If
        ScreenedUpdateHandler(reAction, rstrObjID, lzCI)
    End Sub

    ''' <summary>
    ''' Applies a change the caller has already judged relevant: a deleted item leaves both lists,
    ''' a new or changed item goes to the list that shows its kind.
    ''' </summary>
    Public Sub ScreenedUpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByRef rzAffectedCI As CIObject)
        If reAction = ObjectAction.Delete Then
            lvwCIs.RemoveCI(rstrObjID)
            lvwVersions.RemoveCI(rstrObjID)
            If rstrObjID = mstrShownStemID Then ShowVersionsOfSelectedStem()
            Return
        End If
        If rzAffectedCI Is Nothing Then Return

        Dim lzList As CIListView = Nothing
        If (rzAffectedCI.ObjType And MainListObjType) <> 0 Then
            lzList = lvwCIs
        ElseIf TypeOf rzAffectedCI Is CIVersion AndAlso CType(rzAffectedCI, CIVersion).CIStem = mstrShownStemID AndAlso mstrShownStemID <> "" Then
            lzList = lvwVersions
        End If
        If lzList Is Nothing Then Return

        If lzList.ContainsCI(rstrObjID) Then
            lzList.UpdateCI(rzAffectedCI)
        Else
            lzList.AddCI(rzAffectedCI)
        End If
    End Sub

#End Region

#Region "Selection"

    ''' <summary>
    ''' The selected items of the list last used, or all of its items when fewer than two are
    ''' selected.
    ''' </summary>
    Public ReadOnly Property SelectedItems() As LiveObjects
        Get
            Return mzActiveList.ToSelectedLiveObjects
        End Get
    End Property

    Private Sub Lists_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwCIs.SelectedIndexChanged, lvwVersions.SelectedIndexChanged
        Try
            Dim lzList As CIListView = CType(sender, CIListView)
            mzActiveList = lzList
            If lzList Is lvwCIs Then ShowVersionsOfSelectedStem()

            If lzList.SelectedItems.Count = 0 Then
                RaiseEvent NoCIObjectsSelected()
            Else
                Dim lzSelected As New LiveObjects
                For Each lzItem As ListViewItem In lzList.SelectedItems
                    lzSelected.Add(CType(lzItem.Tag, LiveObject))
                Next
                RaiseEvent CIObjectsSelected(lzSelected)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Lists_DoubleClicked() Handles lvwCIs.DoubleClicked, lvwVersions.DoubleClicked
        Try
            If meActionMode = ActionMode.OpenOnly AndAlso mzActiveList.SelectedItems.Count = 1 Then
                CimeraCommonFunctions.DisplayCimeraObject(CType(mzActiveList.SelectedItems(0).Tag, CIObject).ObjectID, New ContextList(New Context(Me.ParentForm)))
            End If
            RaiseEvent CIDoubleClicked()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Lists_KeyDown_CTRL_V() Handles lvwCIs.KeyDown_CTRL_V, lvwVersions.KeyDown_CTRL_V
        RaiseEvent KeyDown_CTRL_V()
    End Sub

    Private Sub Lists_KeyDown_CTRL_X() Handles lvwCIs.KeyDown_CTRL_X, lvwVersions.KeyDown_CTRL_X
        RaiseEvent KeyDown_CTRL_X()
    End Sub

    Private Sub Lists_KeyDown_DEL() Handles lvwCIs.KeyDown_DEL, lvwVersions.KeyDown_DEL
        RaiseEvent KeyDown_DEL()
    End Sub

#End Region

#Region "Layout"

    Public Property Sorting() As SortOrder
        Get
            Return lvwCIs.Sorting
        End Get
        Set(ByVal value As SortOrder)
            lvwCIs.Sorting = value
            lvwVersions.Sorting = value
            lvwCIs.Sort()
            lvwVersions.Sort()
        End Set
    End Property

    ''' <summary>
    ''' Fits the columns of both lists to their contents.
    ''' </summary>
    Public Sub ResizePanes()
        lvwCIs.ResizeColumnsToFit()
        lvwVersions.ResizeColumnsToFit()
    End Sub

    ''' <summary>
    ''' Gives the item and version lists equal heights.
    ''' </summary>
    Public Sub EnsurePanesEqualLayout()
        If Not splitLists.Panel2Collapsed AndAlso splitLists.Height > 2 * splitLists.Panel1MinSize Then
            splitLists.SplitterDistance = CInt((splitLists.Height - splitLists.SplitterWidth) / 2)
        End If
        ResizePanes()
    End Sub

    Private Sub ListControls_HeightChangeRequested(ByVal rHeight As Integer) Handles CIListControl.HeightChangeRequested, VersionListControl.HeightChangeRequested
        RaiseEvent HeightChangeRequested(GetRequiredHeight())
    End Sub

    Public Function GetRequiredHeight() As Integer
        Dim lintHeight As Integer = CIListControl.GetRequiredHeight
        If Not splitLists.Panel2Collapsed Then lintHeight += splitLists.SplitterWidth + VersionListControl.GetRequiredHeight
        Return lintHeight
    End Function

#End Region

End Class
