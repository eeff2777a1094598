' Manages the server's scheduled jobs in a single-instance form. Display reuses an open instance
' or builds one through Initialize, which creates the list view, hands it to JobListControl, loads
' jobs and registers the form so cache changes reach the list through UpdateHandler. LoadJobList
' and the start/stop click both write the service status into txtSchedStatus, whose ValueChanged
' handler sets the button's caption and enabled state; the click handler then reads that caption
' to choose between stopping and starting. A server result above zero shows the error, and a
' result above 4 halts further work.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI

''' <summary>
''' This is the form for managing jobs scheduled on the server to run
''' at a certain time or on a certain interval.
''' </summary>
Public Class Form_ScheduledJobs
    Inherits CimeraForm
    Implements IUpdateHandler

    Public Shared Function Display() As Form_ScheduledJobs
        Dim lfrmJobs As Form_ScheduledJobs

        ' Only one instance is kept: an open form is restored if minimized and brought forward
        ' instead of being duplicated.
        lfrmJobs = GetFormIfAlreadyOpen(GetType(Form_ScheduledJobs))
        If lfrmJobs Is Nothing Then
            lfrmJobs = New Form_ScheduledJobs()
            ' Initialize runs before Show so the list is filled and the form registered before it
            ' appears.
            lfrmJobs.Initialize()
            lfrmJobs.Show()
        Else
            If lfrmJobs.WindowState = FormWindowState.Minimized Then lfrmJobs.Restore()
            lfrmJobs.Activate()
        End If

        Return lfrmJobs
    End Function

    Private Sub Initialize()
        LoadLocationAndSize()

        lvwJobs = New ScheduledJobListView()
        lvwJobs.ContextMenuStrip = JobContextMenu
        lvwJobs.MultiSelect = True

        ' JobListControl raises RebuildList, handled by cmdRefresh_Click, which reloads the whole
        ' list from the server.
        JobListControl.Initialise(lvwJobs, True)
        LoadJobList()

        ' Registration comes after lvwJobs exists, since UpdateHandler forwards to it.
        gzUpdateHandlers.Add(Me)
    End Sub

    ''' <summary>
    ''' Load the list of jobs from the server
    ''' </summary>
    Private Sub LoadJobList()
        Dim lzJobs As ScheduledJobCollection
        Dim lzRunningJobs As KeyList
        Dim lzQueuedJobs As KeyList
        Dim leServiceStatus As CimeraServiceStatus
        Dim lzError As ErrorInfo
        Dim lintResult As Integer

        lzJobs = Nothing
        lzRunningJobs = Nothing
        lzQueuedJobs = Nothing
        ' Status starts as Unknown so the status box keeps its old text when the server reports
        ' none.
        leServiceStatus = CimeraServiceStatus.Unknown
        lzError = New ErrorInfo()

        lintResult = gzSession.GetScheduledJobs(lzJobs, lzQueuedJobs, lzRunningJobs, leServiceStatus, lzError)
        If leServiceStatus <> CimeraServiceStatus.Unknown Then txtSchedStatus.Text = leServiceStatus.ToString()

        ' Results 1 to 4 show the error but still load what came back; above 4 the current list is
        ' left as is. For example, result 3 shows the error then loads, while 5 shows it and
        ' exits.
        If lintResult > 0 Then
            Form_ErrorDisplay.Display(lzError)
            'If a critical error was encountered do not attempt to update the list.
            If lintResult > 4 Then Exit Sub
        End If

        lvwJobs.Load(lzJobs, lzRunningJobs, lzQueuedJobs)

    End Sub

    Private Sub cmdRefresh_Click() Handles JobListControl.RebuildList
        LoadJobList()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Close()
            Me.Dispose()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdStartStopScheduler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartStopScheduler.Click
        Dim lintResult As Integer
        Dim lzError As ErrorInfo
        Dim leServiceStatus As CimeraServiceStatus
        Dim lzRunningJobs As KeyList

        Try
            lintResult = 0
            lzError = New ErrorInfo()
            leServiceStatus = CimeraServiceStatus.Unknown

            'Get the status of jobs currently running. If any jobs are running ask the user to confirm.
            If cmdStartStopScheduler.Text = "&Stop" Then
                lzRunningJobs = Nothing
                ' Only running jobs are requested; the other outputs are passed as Nothing.
                lintResult = gzSession.GetScheduledJobs(Nothing, Nothing, lzRunningJobs, Nothing, lzError)
                If lintResult > 0 Then
                    Form_ErrorDisplay.Display(lzError)
                    If lintResult > 4 Then Exit Sub
                End If

                If lzRunningJobs IsNot Nothing AndAlso lzRunningJobs.Count > 0 Then
                    ' Any answer other than Yes cancels before the scheduler is touched.
                    If MsgBox("There are jobs running. Stopping the scheduler will kill those jobs, are you sure you wish to continue?", MsgBoxStyle.YesNo, "Confirm Scheduler Stop") <> MsgBoxResult.Yes Then _
                        Exit Sub
                End If
            End If

            If cmdStartStopScheduler.Text = "&Stop" Then
                lintResult = gzSession.StopScheduler(leServiceStatus, lzError)
            Else
                lintResult = gzSession.StartScheduler(leServiceStatus, lzError)
            End If

            ' Setting the text fires ValueChanged, so a stop that returns Stopped turns the button
            ' into "&Start".
            If leServiceStatus <> CimeraServiceStatus.Unknown Then txtSchedStatus.Text = leServiceStatus.ToString
            If lintResult > 0 Then Form_ErrorDisplay.Display(lzError)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub txtSchedStatus_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSchedStatus.ValueChanged
        Dim lstr As String

        Try
            lstr = txtSchedStatus.Text
            ' The box holds enum names, so statuses are compared by their ToString text; any
            ' status other than these four disables the button.
            If lstr = CimeraServiceStatus.Running.ToString OrElse lstr = CimeraServiceStatus.Starting.ToString OrElse _
                lstr = CimeraServiceStatus.StartPending.ToString Then
                cmdStartStopScheduler.Text = "&Stop"
                cmdStartStopScheduler.Enabled = True
            ElseIf lstr = CimeraServiceStatus.Stopped.ToString Then
                cmdStartStopScheduler.Text = "&Start"
                cmdStartStopScheduler.Enabled = True
            Else
                cmdStartStopScheduler.Enabled = False
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Handles updates to jobs found in the global cache
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, _
                             ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) _
                             Implements IUpdateHandler.UpdateHandler

        ' Only IDs prefixed "JOB:" are passed to the list; this form ignores all other cache
        ' updates.
        If rstrObjID.StartsWith("JOB:") Then lvwJobs.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
    End Sub
End Class
