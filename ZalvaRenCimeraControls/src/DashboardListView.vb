' Shows dashboards as rows of a filterable list. Load resets the columns, fills AllItems from a
' collection and then rebuilds the rows. UpdateHandler keeps the rows in step as dashboards are
' created, updated or deleted. Both paths build rows through BuildListViewItem, so every row has
' seven cells in the column order and carries its Dashboard in Tag. Selection changes are passed
' on as DashboardSelected or NoDashboardSelected.
Imports ZalvaRen.Cimera.Common

Public Class DashboardListView
    Implements IUpdateHandler

    Public Event DashboardSelected()
    Public Event NoDashboardSelected()

    Public Sub New()
        InitializeComponent()
        MultiSelect = False
    End Sub

    Public Sub Load(ByRef rzDashboards As PublishableItemCollection)
        Me.Items.Clear()
        Me.Columns.Clear()
        ' Column order must match the SubItems order in BuildListViewItem, so a new column needs
        ' its value added at the same position there.
        Me.Columns.Add("Name")
        Me.Columns.Add("Visibility")
        Me.Columns.Add("Owner")
        Me.Columns.Add("Shortcut Category")
        Me.Columns.Add("Description")
        Me.Columns.Add("Restrict To")
        Me.Columns.Add("ID")
        Me.SetFilterColumn("Name", "Dashboard")
        LoadList(rzDashboards)
        ' LoadList only fills AllItems, and the visible rows are rebuilt from it afterwards.
        RebuildFromAllItems()
    End Sub

    Private Sub LoadList(ByRef rzDashboards As PublishableItemCollection)
        Dim lzListViewItem As ListViewItem
        Me.AllItems = New CimeraListViewItemCollection()
        ' A Nothing collection leaves AllItems empty instead of failing.
        If Not rzDashboards Is Nothing Then
            For Each lzDashboard As Dashboard In rzDashboards
                lzListViewItem = BuildListViewItem(lzDashboard)
                ' Rows are keyed by ObjectID, the same key UpdateHandler uses to update or remove
                ' a row.
                Me.AllItems.Add(lzListViewItem, lzDashboard.ObjectID)
            Next
        End If
    End Sub

    Private Function BuildListViewItem(ByRef rzDashboard As Dashboard) As ListViewItem
        Dim lzListViewItem As ListViewItem
        Dim lstrRestrictedTo As String
        Dim lzPermittedGroups As Strings
        lzListViewItem = New ListViewItem(rzDashboard.PublishingOptions.Name)
        If rzDashboard.PublishingOptions.IsPublic Then
            lzListViewItem.SubItems.Add("Public")
            ' Public dashboards are drawn in dark red so they stand out from private ones.
            lzListViewItem.ForeColor = System.Drawing.Color.DarkRed
        Else
            lzListViewItem.SubItems.Add("Private")
        End If
        lstrRestrictedTo = rzDashboard.PublishingOptions.Owner
        ' The owner is shown by its cached text when the cache knows the value, and otherwise as
        ' stored.
        If CimeraGlobal.gzSession.Cache.Exists(lstrRestrictedTo) Then
            lstrRestrictedTo = CimeraGlobal.gzSession.Cache.ToString(lstrRestrictedTo)
        End If
        lzListViewItem.SubItems.Add(lstrRestrictedTo)
        lzListViewItem.SubItems.Add(rzDashboard.PublishingOptions.ShortcutCategory)
        lzListViewItem.SubItems.Add(rzDashboard.PublishingOptions.Description)
        lzPermittedGroups = New Strings
        For Each lstrGroup As String In rzDashboard.PublishingOptions.PermittedGroups
            ' Each permitted group is looked up the same way. Unknown groups keep their stored
            ' value, so one cell can mix cached text and raw values.
            If CimeraGlobal.gzSession.Cache.Groups.Exists(lstrGroup) Then
                lzPermittedGroups.Add(CimeraGlobal.gzSession.Cache.ToString(lstrGroup))
            Else
                lzPermittedGroups.Add(lstrGroup)
            End If
        Next
        lzListViewItem.SubItems.Add(lzPermittedGroups.ToString)
        lzListViewItem.SubItems.Add(rzDashboard.ObjectID)
        ' Tag carries the Dashboard so the context menu can read the selected objects from it.
        lzListViewItem.Tag = rzDashboard
        BuildListViewItem = lzListViewItem
    End Function

    Private Sub UserListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        Try
            If SelectedItems.Count = 0 Then
                RaiseEvent NoDashboardSelected()
            Else
                RaiseEvent DashboardSelected()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Dim lzDashboard As Dashboard
        ' The object ID alone decides the type, and notifications for other object types are
        ' ignored.
        If rstrObjID.IsCimeraObjectType(CimeraObjectType.Dashboard) Then
            Select Case reAction
                Case ObjectAction.Create
                    ' The affected object is assigned directly to a Dashboard, because the ID has
                    ' already identified it as one.
                    lzDashboard = rzAffectedObject
                    Me.AddItem(BuildListViewItem(lzDashboard), lzDashboard.ObjectID)
                Case ObjectAction.Update
                    lzDashboard = rzAffectedObject
                    Me.UpdateItem(lzDashboard.ObjectID, BuildListViewItem(lzDashboard))
                Case ObjectAction.Delete
                    ' Delete needs only the ID; rzAffectedObject is not read.
                    RemoveItem(rstrObjID)
            End Select
        End If
    End Sub
End Class
