Imports ZalvaRen.Cimera.Common

''' <summary>
''' Lists the scheduler's jobs with their state (running, queued, enabled or disabled) and next run
''' time. Each row's Tag holds its ScheduledJob, and rows are keyed by ObjectID.
''' </summary>
Public Class ScheduledJobListView
    Implements IUpdateHandler

    ''' <summary>
    ''' IDs of the jobs running at the last Load. BuildListViewItem reads this set for every row,
    ''' including rows rebuilt by UpdateHandler, so those rows show the state from the last Load.
    ''' </summary>
    Private mzRunningJobs As New KeyList
    ''' <summary>
    ''' IDs of the jobs queued at the last Load, read the same way as mzRunningJobs.
    ''' </summary>
    Private mzQueuedJobs As New KeyList

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Nothing lists become empty KeyLists, so the Contains calls in BuildListViewItem need no
    ''' Nothing check. The columns are rebuilt in the order BuildListViewItem adds subitems, so a
    ''' change to one needs the same change to the other.
    ''' </summary>
    Public Sub Load(ByVal rzJobs As ScheduledJobCollection, ByVal rzRunningJobs As KeyList, ByVal rzQueuedJobs As KeyList)
        mzRunningJobs = If(rzRunningJobs, New KeyList)
        mzQueuedJobs = If(rzQueuedJobs, New KeyList)
        Me.Items.Clear()
        Me.Columns.Clear()
        Me.Columns.Add("Name")
        Me.Columns.Add("State")
        Me.Columns.Add("Next Run")
        Me.Columns.Add("Job Class")
        Me.Columns.Add("Description")
        Me.Columns.Add("ID")
        Me.SetFilterColumn("Name", "Job")
        Me.AllItems = New CimeraListViewItemCollection()
        If rzJobs IsNot Nothing Then
            For Each lzJob As ScheduledJob In rzJobs
                Me.AllItems.Add(BuildListViewItem(lzJob), lzJob.ObjectID)
            Next
        End If
        RebuildFromAllItems()
    End Sub

    Private Function BuildListViewItem(ByVal rzJob As ScheduledJob) As ListViewItem
        Dim lzListViewItem As New ListViewItem(rzJob.Name)
        ' The first matching case wins. Running beats queued, and both beat the job's own status,
        ' so a disabled job that is running shows "Running". Only disabled rows are grey.
        Select Case True
            Case mzRunningJobs.Contains(rzJob.ObjectID)
                lzListViewItem.SubItems.Add("Running")
                lzListViewItem.ForeColor = System.Drawing.Color.DarkGreen
            Case mzQueuedJobs.Contains(rzJob.ObjectID)
                lzListViewItem.SubItems.Add("Queued")
                lzListViewItem.ForeColor = System.Drawing.Color.DarkBlue
            Case rzJob.Status = ScheduledJob.JobStatus.Enabled
                lzListViewItem.SubItems.Add("Enabled")
            Case Else
                lzListViewItem.SubItems.Add("Disabled")
                lzListViewItem.ForeColor = System.Drawing.Color.Gray
        End Select
        Dim ldtmNext As Date? = Nothing
        ' The next run is computed from the clock when the row is built and is not refreshed until
        ' the row is rebuilt. Disabled jobs, and a result without a value, give a blank cell.
        If rzJob.Status = ScheduledJob.JobStatus.Enabled Then ldtmNext = rzJob.GetNextRunTime(Date.Now)
        lzListViewItem.SubItems.Add(If(ldtmNext.HasValue, ldtmNext.Value.ToString("yyyy-MM-dd HH:mm"), ""))
        lzListViewItem.SubItems.Add(rzJob.JobClass)
        lzListViewItem.SubItems.Add(rzJob.Description)
        lzListViewItem.SubItems.Add(rzJob.ObjectID)
        ' The context menu casts this Tag to ScheduledJob and CimeraObject.
        lzListViewItem.Tag = rzJob
        Return lzListViewItem
    End Function

    ''' <summary>
    ''' Create and Update ignore objects that are not ScheduledJobs. Delete removes the row by ID
    ''' whatever the object's type.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Select Case reAction
            Case ObjectAction.Create
                If TypeOf rzAffectedObject Is ScheduledJob Then Me.AddItem(BuildListViewItem(CType(rzAffectedObject, ScheduledJob)), rstrObjID)
            Case ObjectAction.Update
                If TypeOf rzAffectedObject Is ScheduledJob Then Me.UpdateItem(rstrObjID, BuildListViewItem(CType(rzAffectedObject, ScheduledJob)))
            Case ObjectAction.Delete
                RemoveItem(rstrObjID)
        End Select
    End Sub

End Class
