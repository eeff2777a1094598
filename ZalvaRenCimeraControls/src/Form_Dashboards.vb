Option Infer Off
Option Explicit On

Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinGrid

Public Class Form_Dashboards
    Inherits CimeraForm
    Implements IUpdateHandler


    Public Shared Function Display() As Form_Dashboards
        Dim lfrmDashboards As New Form_Dashboards()
        ' The list is loaded before the form is shown, so it never appears empty first.
        lfrmDashboards.Initialize()
        lfrmDashboards.Show()
        Return lfrmDashboards
    End Function

    Private Sub Initialize()
        LoadLocationAndSize()

        ' The list view is created here rather than in the designer, so it has to exist before it
        ' is handed to the list control and loaded.
        lvwDashboards = New DashboardListView
        lvwDashboards.ContextMenuStrip = New DashboardContextMenu()
        lvwDashboards.MultiSelect = True
        DashboardListControl.Initialise(lvwDashboards, True)
        ' The box starts unchecked and only administrators can see it, so other users always get
        ' their own dashboards plus those of groups they can publish to.
        chkShowAllDashboards.Visible = gzSession.User.IsAdministrator
        LoadDashboardList()
        ' Registering last means UpdateHandler can never run before lvwDashboards exists.
        gzUpdateHandlers.Add(Me)
    End Sub

    Private Sub LoadDashboardList()
        Dim lobjDashboards As PublishableItemCollection = GetManageableDashboards()
        lvwDashboards.Load(lobjDashboards)
    End Sub

    ''' <summary>
    ''' RebuildList comes from the list control, which has AllowRefresh set to True.
    ''' </summary>
    Private Sub cmdRefresh_Click() Handles DashboardListControl.RebuildList
        LoadDashboardList()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, _
                        ByVal rstrObjID As String, _
                        ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only changes to dashboard objects reach the list; changes to other object types are
        ' ignored.
        If rstrObjID.IsCimeraObjectType(CimeraObjectType.Dashboard) Then
            lvwDashboards.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If
    End Sub

    ''' <summary>
    ''' Gets the Dashboards that user is allowed to manage (Private or Public Dashboards for Groups the user can publish to or are administrators)
    ''' </summary>
    ''' <returns>PublishableItemCollection</returns>
    ''' <remarks>Administrator must select "All Dashboards" in order to get all Private and Public Dashboards</remarks>
    Public Function GetManageableDashboards() As PublishableItemCollection
        Dim lobjResults As PublishableItemCollection
        Dim lobjCurrentUserOrGroupsToSearch As KeyList = Nothing
        If chkShowAllDashboards.Checked Then
            'All Dashboards is checked, dig up all the Dashboards (all Private and Public)
            lobjCurrentUserOrGroupsToSearch = New KeyList
        Else
            'Only retrieve Private and Public Dashboards for the Groups that the user is a member of 
            'and nobody's private Dashboards including the current user
            lobjCurrentUserOrGroupsToSearch = gzSession.GetGroupsICanPublishTo.KeyList
            'Add current user to search too
            lobjCurrentUserOrGroupsToSearch.Add(gzSession.User.ObjectID)
        End If
        'Normally you would have a GetPublishableItems(User,...) function but since we need to filter
        'by Groups the user can publish to due to restrictions put on by only showing Public 
        'Dashboards for a Group the user is a member of, we call this valid method which will allow
        'all Private and Public with all these search parameters cimera developers were mindful
        'enough to put in to get a combination of search results.
        Dim lrefPublishableItems As PublishableItemCollection = Nothing
        Dim lobjErrorInfo As New ErrorInfo
        Dim lintCount As Integer = gzSession.GetPublishableItemsByOwner(PublishableItemTypeFlags.Dashboard, _
                                                                        lobjCurrentUserOrGroupsToSearch, _
                                                                        lrefPublishableItems, _
                                                                        lobjErrorInfo)
        If lintCount > 0 Then
            Form_ErrorDisplay.Display(lobjErrorInfo)
        End If
        If (lintCount > 4) OrElse lrefPublishableItems Is Nothing Then
            lobjResults = New PublishableItemCollection()
        Else
            lobjResults = lrefPublishableItems
        End If
        GetManageableDashboards = lobjResults
    End Function

    ''' <summary>
    ''' Toggling the box reloads the list at once, and any error is shown to the user instead of
    ''' being thrown.
    ''' </summary>
    Private Sub chkShowAllDashboards_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowAllDashboards.CheckedChanged
        Try
            LoadDashboardList()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
