' Shows which lifecycles and valid links reference the status selected in a linked statuses list
' view, using a tabbed metadata control. Initialize stores the list view, leaves only the
' Lifecycles and ValidLinks tabs visible and fills the tabs. StatusSelectionChanged and
' UpdateHandler then refill them through PopulateStatusSummaryControl. Initialize must run before
' the other public methods, because the list view reference they read is set only there.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_Admin_Status_Summary
    Implements IUpdateHandler

    ''' <summary>
    ''' List view whose selection drives every refresh; it stays Nothing until Initialize assigns
    ''' it.
    ''' </summary>
    Private mlvwStatuses As ListView_Admin_Statuses


    Public Sub Initialize(ByVal rlvwStatuses As ListView_Admin_Statuses)

        mlvwStatuses = rlvwStatuses

        '//-------------------------------------------------------------------------------------------------------------------------------------
        '// Determine what data should be visible in this control
        '//-------------------------------------------------------------------------------------------------------------------------------------
        With Me.UserControl_Admin_MetadataTabbed_StatusSummary.TabParameters
            ' These flags are set before the tabbed control's own Initialize call below, so it
            ' starts with only the Lifecycles and ValidLinks tabs shown.
            .ItemTypeHierarchy_Visible = False
            .ValidLinkExplorer_Visible = False
            .Users_Visible = False
            .Groups_Visible = False
            .Roles_Visible = False
            .Buckets_Visible = False
            .Statuses_Visible = False
            .Lifecycles_Visible = True
            .Links_Visible = False
            .ValidLinks_Visible = True
            .ItemTypes_Visible = False
        End With

        Me.UserControl_Admin_MetadataTabbed_StatusSummary.Initialize()

        PopulateStatusSummaryControl(mlvwStatuses)

    End Sub

    Public Sub StatusSelectionChanged()

        PopulateStatusSummaryControl(mlvwStatuses)

    End Sub

    Private Sub PopulateStatusSummaryControl(ByVal rlvwStatusus As ListView_Admin_Statuses)

        ' These defaults are used when nothing is selected: the name stays empty and both
        ' collections stay empty, so the tabs are cleared instead of keeping the previous status's
        ' data.
        Dim lstrStatusName As String = ""
        Dim lcolValidLink As ValidLinkCollection = New ValidLinkCollection
        Dim lcolLifeCycle As LifeCycleCollection = New LifeCycleCollection

        If rlvwStatusus.GetSelectedStatuses IsNot Nothing AndAlso rlvwStatusus.GetSelectedStatuses.Count > 0 Then

            ' Only the item at index 1 is summarised; any further selected statuses are ignored.
            Dim lzStatus As Status = rlvwStatusus.GetSelectedStatuses.Item(1)

            lstrStatusName = lzStatus.Name

            ' Both lookups query the session cache with the selected status's ObjectID.
            lcolLifeCycle = CimeraGlobal.gzSession.Cache.LifeCycles.GetAllLifeCyclesUsingStatus(lzStatus.ObjectID)
            lcolValidLink = CimeraGlobal.gzSession.Cache.ValidLinks.GetAllValidLinksUsingStatus(lzStatus.ObjectID)

        End If

        With Me.UserControl_Admin_MetadataTabbed_StatusSummary.TabParameters

            '//-------------------------------------------------------------------------------------------------------------------------------------
            '// Status Summary
            '//-------------------------------------------------------------------------------------------------------------------------------------
            .Tabs_HeaderText = "Metadata items which reference Status " & lstrStatusName & ""
            .Tabs_FooterText = ""

            '// Tab 1
            .Lifecycles_List = lcolLifeCycle
            .Lifecycles_Text = "Lifecycles that include Status: " & lstrStatusName & ""
            .Lifecycles_SummaryControl = Nothing

            '// Tab 2
            .ValidLinks_List = lcolValidLink
            .ValidLinks_Text = "ValidLinks that include ""Valid List Statuses"" which include Status: " & lstrStatusName & ""
            .ValidLinks_SummaryControl = Nothing

        End With

        '// Populate the Tabs
        Me.UserControl_Admin_MetadataTabbed_StatusSummary.PopulateControl()

    End Sub

    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' Refreshes only for a status, lifecycle or valid link ID, the kinds of object the two
        ' tabs list or filter by; any other ID is ignored, as are the action and affected-object
        ' arguments.
        If CacheBase.IsStatus(rstrObjID) OrElse CacheBase.IsLifeCycle(rstrObjID) OrElse CacheBase.IsValidLink(rstrObjID) Then
            PopulateStatusSummaryControl(mlvwStatuses)
        End If

    End Sub


End Class
