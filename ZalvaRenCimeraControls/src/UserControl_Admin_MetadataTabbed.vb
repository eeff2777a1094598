' Two admin summary panels show the metadata tied to the item selected in an admin list view: one
' lists the statuses and item types for a lifecycle, the other the valid links for a link. Each
' Initialize stores the list view, chooses which tabs of its tabbed child control are visible,
' initializes that child, then populates it. Populating reads the first selected item, gathers
' related collections from the session cache, writes them into the child's TabParameters and calls
' PopulateControl. The selection-change methods and UpdateHandler rerun the same populate routine,
' so Initialize must run first to set the stored list view.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_LifeCycle_Summary
    Implements IUpdateHandler

    ''' <summary>
    ''' The list view whose current selection drives every refresh; it is set only by Initialize.
    ''' </summary>
    Private mlvwLifeCycles As ListView_Admin_LifeCycles

    Public Sub Initialize(ByVal rlvwLifeCycles As ListView_Admin_LifeCycles)
        ' as called, it can NOT be null

        mlvwLifeCycles = rlvwLifeCycles

            ' initialize the child control
            With Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.TabParameters
                ' Only the Statuses and ItemTypes tabs stay visible, matching the two lists that
                ' PopulateLifeCycleSummaryControl fills.
                .ItemTypeHierarchy_Visible = False

                .ValidLinkExplorer_Visible = False

                .Users_Visible = False

                .Groups_Visible = False
                .Roles_Visible = False
                .Buckets_Visible = False

                .Statuses_Visible = True

                .Lifecycles_Visible = False
                .Links_Visible = False
                .ValidLinks_Visible = False
                .ItemTypes_Visible = True

            End With

            Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.Initialize()

            ' The first population happens only after the child control has been initialized.
            PopulateLifeCycleSummaryControl(mlvwLifeCycles)

    End Sub
    Public Sub LifeCycleSelectionChanged()
        ' populates with the current active lifecycle
        PopulateLifeCycleSummaryControl(mlvwLifeCycles)
    End Sub
    Private Sub PopulateLifeCycleSummaryControl(ByVal rlvwLifeCycles As ListView_Admin_LifeCycles)
        Try
            ' These defaults stand when nothing is selected, so the tabs then show empty lists and
            ' headers ending with no name.
            Dim mstrLifeCycleName As String = ""
            Dim mzStatuses As New ZalvaRen.Cimera.Common.StatusCollection
            Dim mzItemTypes As New ZalvaRen.Cimera.Common.ItemTypeCollection


            If Not rlvwLifeCycles.GetSelectedLifeCycles Is Nothing Then
                If rlvwLifeCycles.GetSelectedLifeCycles.Count <> 0 Then
                    Dim mzLifeCycle As LifeCycle
                    ' Item(1) is treated as the first selection, and any further selected
                    ' lifecycles are ignored.
                    mzLifeCycle = rlvwLifeCycles.GetSelectedLifeCycles.Item(1)

                    mstrLifeCycleName = mzLifeCycle.Name

                    ' The cache is queried by ObjectID, so the result reflects the item types
                    ' currently cached.
                    mzItemTypes = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypesUsingLifeCycle(mzLifeCycle.ObjectID)

                    mzStatuses = mzLifeCycle.GetAllStatuses(CimeraGlobal.gzSession.Cache)
                End If
            End If

            With Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.TabParameters
                .Tabs_HeaderText = "Metadata that is referenced by Lifecycle: " & mstrLifeCycleName
                .Tabs_FooterText = ""

                .Statuses_Text = "Statuses used by Lifecycle: " & mstrLifeCycleName
                .Statuses_List = mzStatuses
                .Statuses_SummaryControl = Nothing

                .ItemTypes_Text = "Item Types that use Lifecycle:" & mstrLifeCycleName
                .ItemTypeCollection_List = mzItemTypes
                .ItemTypes_SummaryControl = Nothing

            End With

            Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.PopulateControl()

        Catch ex As Exception
            ' Any failure is shown to the user and handled here, so callers such as UpdateHandler
            ' never receive the exception.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG101(ex))

        End Try

    End Sub

    ''' <summary>
    ''' The action and affected object are not used; only the ID's kind decides whether to refresh.
    ''' The refresh re-reads the list view's current selection.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        If CacheBase.IsLifeCycle(rstrObjID) _
            OrElse CacheBase.IsItemType(rstrObjID) _
            OrElse CacheBase.IsStatus(rstrObjID) Then

            PopulateLifeCycleSummaryControl(mlvwLifeCycles)

        End If
    End Sub
End Class

Public Class UserControl_Admin_Link_Summary
    Implements IUpdateHandler

    ''' <summary>
    ''' The list view that supplies the selected link on every refresh; it is set only by
    ''' Initialize.
    ''' </summary>
    Private mlvwLinks As ListView_Admin_Links

    Public Sub Initialize(ByVal rlvwLinks As ListView_Admin_Links)
        '  As implemented, it cannot be null

        mlvwLinks = rlvwLinks

        ' initialize the child control
        With Me.UserControl_Admin_MetadataTabbed_LinkSummary.TabParameters
            .ItemTypeHierarchy_Visible = False

            .ValidLinkExplorer_Visible = False

            .Users_Visible = False

            .Groups_Visible = False
            .Roles_Visible = False
            .Buckets_Visible = False

            .Statuses_Visible = False

            .Lifecycles_Visible = False
            .Links_Visible = False
            ' ValidLinks is the only visible tab, since it is the only list this panel fills.
            .ValidLinks_Visible = True

            .ItemTypes_Visible = False
        End With

        Me.UserControl_Admin_MetadataTabbed_LinkSummary.Initialize()

        PopulateLinkSummaryControl(mlvwLinks)

    End Sub

    Public Sub LinkSelectionChanged()
        PopulateLinkSummaryControl(mlvwLinks)
    End Sub

    Private Sub PopulateLinkSummaryControl(ByVal rlvwLinks As ListView_Admin_Links)
        ' populates the control
        Try
            Dim mstrLinkName As String = ""


            Dim mzValidLinks As New ZalvaRen.Cimera.Common.ValidLinkCollection
            Dim mzBuckets As New ZalvaRen.Cimera.Common.BucketCollection
            Dim mzStatuses As New ZalvaRen.Cimera.Common.StatusCollection
            Dim mzLifeCycles As New ZalvaRen.Cimera.Common.LifeCycleCollection

            ' AndAlso short-circuits, so Count is not read when GetSelectedLinks returns Nothing.
            If Not rlvwLinks.GetSelectedLinks Is Nothing _
                AndAlso rlvwLinks.GetSelectedLinks.Count <> 0 Then

                ' look at the first one
                Dim mzLink As Link
                mzLink = rlvwLinks.GetSelectedLinks.Item(1)

                ' The display name comes from ToString, unlike the lifecycle panel, which uses the
                ' Name property.
                mstrLinkName = mzLink.ToString

                ' Valid links are found in the cache by the link's ObjectID; with no selection the
                ' list stays empty.
                mzValidLinks = CimeraGlobal.gzSession.Cache.ValidLinks.GetAllValidLinksUsingLink(mzLink.ObjectID)

            End If


            With Me.UserControl_Admin_MetadataTabbed_LinkSummary.TabParameters
                .Tabs_HeaderText = "Metadata that is referenced by Link: " & mstrLinkName
                .Tabs_FooterText = ""

                .ValidLinks_Text = "Valid Links that use Link: " & mstrLinkName
                .ValidLinks_List = mzValidLinks
                .ValidLinks_SummaryControl = Nothing
            End With

            Me.UserControl_Admin_MetadataTabbed_LinkSummary.PopulateControl()

        Catch ex As Exception
            ' Errors are displayed and swallowed, as in the lifecycle panel.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG101(ex))

        End Try

    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only changes to links or valid links trigger a refresh, because this panel shows only
        ' those two kinds.
        If CacheBase.IsLink(rstrObjID) _
            OrElse CacheBase.IsValidLink(rstrObjID) Then

            PopulateLinkSummaryControl(mlvwLinks)

        End If
    End Sub
End Class
