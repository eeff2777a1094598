Imports System.IO
Imports System.Text
Imports System.Threading
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The job scheduler of one database. While started it runs each enabled job at the times of its
''' daily schedule; a job asked for ad hoc is queued and run at once, started or not. A job runs
''' on a thread of its own, in a transaction of its own, as the scheduler's user (or the user who
''' asked for it), and each run writes a log file in JobLogs/database/job of the server folder.
''' Job classes: ReconcileExternalDataSource (parameters: the EXT: ID), ApplyReportingUpdates
''' (parameters: the table prefix) and RefreshFullTextIndex.
''' </summary>
Public NotInheritable Class JobScheduler

    Public Const JOB_RECONCILE As String = "ReconcileExternalDataSource"
    Public Const JOB_REPORTING As String = "ApplyReportingUpdates"
    Public Const JOB_INDEX As String = "RefreshFullTextIndex"

    ''' <summary>
    ''' One scheduler per database ID, compared without regard to case. Get creates it on first
    ''' request, and the shown code never removes it.
    ''' </summary>
    Private Shared ReadOnly mzSchedulers As New Dictionary(Of String, JobScheduler)(StringComparer.OrdinalIgnoreCase)
    Friend Shared ReadOnly Log As New ServiceLog("Scheduler")

    Private ReadOnly mstrDBID As String
    Private mzTimer As Timer
    ''' <summary>
    ''' Start of the time window the next Tick examines; each Tick moves it to that Tick's "now".
    ''' </summary>
    Private mdtmLastCheck As Date
    ''' <summary>
    ''' Job IDs waiting for a pool thread. This list and mzRunning are only touched under SyncLock
    ''' Me.
    ''' </summary>
    Private ReadOnly mzQueued As New KeyList
    Private ReadOnly mzRunning As New KeyList

    Private Sub New(ByVal rstrDBID As String)
        mstrDBID = rstrDBID
    End Sub

    Friend Shared Function [Get](ByVal rstrDBID As String) As JobScheduler
        SyncLock mzSchedulers
            Dim lzScheduler As JobScheduler = Nothing
            If Not mzSchedulers.TryGetValue(rstrDBID, lzScheduler) Then
                lzScheduler = New JobScheduler(rstrDBID)
                mzSchedulers(rstrDBID) = lzScheduler
            End If
            Return lzScheduler
        End SyncLock
    End Function

#Region " Start and stop "
    Friend Sub Start(ByVal rzManager As CimeraDBManager)
        SyncLock Me
            If mzTimer Is Nothing Then
                ' Set only when a new timer is created, so a repeated Start does not reopen a
                ' window already checked.
                mdtmLastCheck = Date.Now
                ' The first tick comes after 1 second. The period is the poll period capped at one
                ' minute: a poll of 300000 ms ticks every 60000 ms, and a poll of 5000 ms ticks
                ' every 5000 ms.
                mzTimer = New Timer(AddressOf Tick, Nothing, 1000, Math.Min(ServerServicesSettings.PollPeriodMs, 60000))
            End If
        End SyncLock
        ' The status is set even when the timer was already running. Tick relies on it, and stops
        ' its own timer once it is no longer RUNNING.
        rzManager.SchedulerStatus = CimeraServiceStatus.RUNNING
        Log.Write(mstrDBID & ": scheduler started")
    End Sub

    Friend Sub [Stop](ByVal rzManager As CimeraDBManager)
        SyncLock Me
            If mzTimer IsNot Nothing Then
                mzTimer.Dispose()
                mzTimer = Nothing
            End If
        End SyncLock
        rzManager.SchedulerStatus = CimeraServiceStatus.Stopped
        Log.Write(mstrDBID & ": scheduler stopped")
    End Sub

    ''' <summary>Queues every enabled job whose next run time since the last check has come.</summary>
    Private Sub Tick(ByVal rzState As Object)
        Dim lzErr As New ErrorInfo
        Dim lzManager As CimeraDBManager = UpdateServer.GetDBManager(mstrDBID, lzErr)
        If lzManager Is Nothing OrElse lzManager.SchedulerStatus <> CimeraServiceStatus.RUNNING Then
            ' The database was stopped (and maybe started again) since the scheduler started.
            SyncLock Me
                If mzTimer IsNot Nothing Then mzTimer.Dispose()
                mzTimer = Nothing
            End SyncLock
            Return
        End If
        ' Each tick covers the window from the last check to now. For example, with a last check
        ' at 09:59:30 and now at 10:00:30, a job whose next run from 09:59:30 is 10:00 is queued.
        ' The next tick starts its window at 10:00:30.
        Dim ldtmFrom As Date = mdtmLastCheck, ldtmNow As Date = Date.Now
        mdtmLastCheck = ldtmNow
        Dim lzJobs As New List(Of SerializedObject)
        SyncLock lzManager.SyncRoot
            ' Only the stored job list is read under SyncRoot. Each job's next run time is worked
            ' out after the lock is released.
            lzJobs = ServerStore.GetStoredObjects(lzManager, ServerStore.KIND_SCHEDULEDJOB)
        End SyncLock
        For Each lzSO As SerializedObject In lzJobs
            Dim lzJob As New ScheduledJob(lzSO)
            Dim ldtmNext As Date? = lzJob.GetNextRunTime(ldtmFrom)
            ' Nothing as the asker means the job runs as the scheduler's service user.
            If ldtmNext.HasValue AndAlso ldtmNext.Value <= ldtmNow Then Queue(lzJob.ObjectID, Nothing)
        Next
    End Sub
#End Region

    ''' <summary>The scheduler's and the mail sender's part of the System Information screen.</summary>
    Friend Shared Sub AddSystemInfo(ByVal rzManager As CimeraDBManager, ByVal rzInfo As CimeraSystemInfo)
        rzInfo.SchedulerStatus = rzManager.SchedulerStatus
        ' The Userid is "" when no service session can be had for this database.
        Dim lzSession As ServerSession = ServiceHelpers.ServiceSession(rzManager, "")
        rzInfo.SchedulerConfig.Userid = If(lzSession Is Nothing, "", lzSession.Userid)
        ' Same formula as the timer period in Start.
        rzInfo.SchedulerConfig.SleepPeriodMs = Math.Min(ServerServicesSettings.PollPeriodMs, 60000)
        rzInfo.SchedulerConfig.LogFilePath = Log.FilePath
        rzInfo.SchedulerLogRecentHistory = Log.RecentHistory
        ' Messaging counts as running whenever an SMTP server is configured; nothing here tests
        ' that it can be reached.
        rzInfo.MessagingStatus = If(ServerServicesSettings.SMTPServer = "", CimeraServiceStatus.Stopped, CimeraServiceStatus.RUNNING)
        rzInfo.MessagingConfig.SMTPServer = ServerServicesSettings.SMTPServer
        rzInfo.MessagingConfig.EmailAddress = ServerServicesSettings.EmailAddressFrom
    End Sub

#Region " Running jobs "
    Friend ReadOnly Property QueuedJobs() As KeyList
        Get
            SyncLock Me
                ' A copy is returned, so callers can enumerate it without holding the scheduler's
                ' lock while jobs are queued or finish.
                Return New KeyList(mzQueued)
            End SyncLock
        End Get
    End Property

    Friend ReadOnly Property RunningJobs() As KeyList
        Get
            SyncLock Me
                Return New KeyList(mzRunning)
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Queues a job to run now on a thread of its own, as the user of rzAskedBy (Nothing for
    ''' the scheduler's user). A job already queued is not queued again.
    ''' </summary>
    Friend Sub Queue(ByVal rstrJobID As String, ByVal rzAskedBy As ServerSession)
        SyncLock Me
            ' Only the queued list is checked, so a job that is running can be queued once more.
            ' The SyncRoot taken in Run keeps the two runs from overlapping.
            If mzQueued.Contains(rstrJobID) Then Return
            mzQueued.Add(rstrJobID)
        End SyncLock
        ThreadPool.QueueUserWorkItem(Sub() Run(rstrJobID, rzAskedBy))
    End Sub

    Private Sub Run(ByVal rstrJobID As String, ByVal rzAskedBy As ServerSession)
        SyncLock Me
            ' The move from queued to running happens in one locked step, so a job is never seen
            ' in both lists or in neither.
            mzQueued.Remove(rstrJobID)
            mzRunning.Add(rstrJobID)
        End SyncLock
        Dim lsbLog As New StringBuilder
        Dim lzErr As New ErrorInfo
        ' Falls back to the ID when the job cannot be found, so the service log line still names
        ' something.
        Dim lstrJobName As String = rstrJobID
        Try
            Dim lzManager As CimeraDBManager = UpdateServer.GetDBManager(mstrDBID, lzErr)
            If lzManager IsNot Nothing Then
                ' The whole job runs under the manager's SyncRoot, so other work on this database
                ' that takes SyncRoot waits until the job ends.
                SyncLock lzManager.SyncRoot
                    Dim lzSO As SerializedObject = ServerStore.GetStoredObject(lzManager, ServerStore.KIND_SCHEDULEDJOB, rstrJobID)
                    If lzSO Is Nothing Then
                        lzErr.AddError(CimeraServerError.CIS060(rstrJobID))
                    Else
                        Dim lzJob As New ScheduledJob(lzSO)
                        lstrJobName = lzJob.Name
                        lsbLog.AppendLine("Job:        " & lzJob.ObjectID & " " & lzJob.Name)
                        lsbLog.AppendLine("Class:      " & lzJob.JobClass)
                        lsbLog.AppendLine("Parameters: " & lzJob.Parameters)
                        lsbLog.AppendLine("Started:    " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        ' An ad hoc run uses the asker's session. A scheduled run asks for a
                        ' service session labelled with the job ID.
                        Dim lzSession As ServerSession = If(rzAskedBy, ServiceHelpers.ServiceSession(lzManager, "JOB " & rstrJobID))
                        If lzSession Is Nothing Then
                            lzErr.AddError(CimeraServicesError.CIS132())
                        Else
                            lsbLog.AppendLine("User:       " & lzSession.Userid & If(rzAskedBy Is Nothing, " (scheduled)", " (ad hoc)"))
                            RunJob(lzManager, lzJob, lzSession, lsbLog, lzErr)
                        End If
                    End If
                End SyncLock
            End If
        Catch ex As Exception
            lzErr.AddError(CimeraServerError.CIS001(ex))
        Finally
            SyncLock Me
                ' In Finally, so a job that throws still leaves the running list.
                mzRunning.Remove(rstrJobID)
            End SyncLock
        End Try
        ' The messages section is added only when some warning or error was recorded.
        If lzErr.RC > RC_OK Then lsbLog.AppendLine("Messages:").AppendLine(lzErr.ToString)
        lsbLog.AppendLine("Ended:      " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  RC=" & lzErr.RC)
        WriteJobLog(rstrJobID, lsbLog.ToString)
        Log.Write(mstrDBID & ": job " & rstrJobID & " " & lstrJobName & " ended RC=" & lzErr.RC)
    End Sub

    ''' <summary>
    ''' Does the work of the job's class in one transaction, committed only when it succeeded.
    ''' Callers hold the manager's SyncRoot.
    ''' </summary>
    Private Shared Sub RunJob(ByVal rzManager As CimeraDBManager, ByVal rzJob As ScheduledJob, ByVal rzSession As ServerSession, ByVal rsbLog As StringBuilder, ByVal rzErr As ErrorInfo)
        Dim lzRequest As ServerRequest
        Select Case rzJob.JobClass
            Case JOB_RECONCILE
                lzRequest = New ServerRequest_ReconcileExternalDataSource(rzJob.Parameters)
            Case JOB_REPORTING
                lzRequest = New ServerRequest_ExtractDatabaseMaintenance(rzJob.Parameters, ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.ApplyUpdates)
            ' The index refresh needs no request or transaction; it returns after logging how many
            ' objects it indexed.
            Case JOB_INDEX
                Dim lzIndex As FullTextIndex = IndexingServer.GetIndex(rzManager.CimeraDb.DBID)
                If lzIndex Is Nothing Then
                    rzErr.AddError(CimeraServicesError.CIS101(rzManager.CimeraDb.DBID))
                Else
                    rsbLog.AppendLine(lzIndex.Refresh(rzManager) & " objects indexed")
                End If
                Return
            Case Else
                rzErr.AddError(CimeraServicesError.CIS130(rzJob.JobClass))
                Return
        End Select
        Dim lzRequests As New ServerRequests(lzRequest)
        Dim lzProcessor As New RequestProcessor(rzSession)
        ' The processor is given the job's own log builder, so its output ends up in this run's
        ' log file.
        lzProcessor.ServiceLog = rsbLog
        rzManager.BeginTransaction()
        Dim lblnCommitted As Boolean = False
        Try
            lzProcessor.ProcessRequests(RequestProcessor.CredentialsOf(rzManager, rzSession), rzSession.SessionID, rzManager, lzRequests, New NotificationList, Nothing, New LiveObjects, New ExitData, rzErr)
            ' Warnings still commit; only a code above RC_WARNING, or an exception, leaves
            ' lblnCommitted False, and the Finally block then rolls back.
            If rzErr.RC <= RC_WARNING Then
                rzManager.CommitTransaction()
                lblnCommitted = True
            End If
        Finally
            If Not lblnCommitted Then rzManager.RollbackTransaction()
        End Try
    End Sub
#End Region

#Region " Job logs "
    Private Function JobLogDir(ByVal rstrJobID As String) As String
        ' The path is ServerDir\JobLogs\<database>\<job>, with both names first passed through
        ' ToValidSqlObjectName.
        Return Path.Combine(CimeraServerSettings.ServerDir, "JobLogs", mstrDBID.ToValidSqlObjectName, rstrJobID.ToValidSqlObjectName)
    End Function

    Private Sub WriteJobLog(ByVal rstrJobID As String, ByVal rstrText As String)
        Dim lstrDir As String = JobLogDir(rstrJobID)
        ' Directory.CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(lstrDir)
        ' The timestamp name is fixed-width and goes down to milliseconds, so names sort in time
        ' order and two runs in different milliseconds get separate files.
        Dim lstrName As String = Date.Now.ToString("yyyyMMdd_HHmmss_fff") & ".log"
        File.WriteAllText(Path.Combine(lstrDir, lstrName), rstrText)
    End Sub

    ''' <summary>The names of the job's log files, oldest first.</summary>
    Friend Function GetLogsList(ByVal rstrJobID As String) As Strings
        Dim lzNames As New Strings
        Dim lstrDir As String = JobLogDir(rstrJobID)
        If Directory.Exists(lstrDir) Then
            For Each lstrFile As String In Directory.GetFiles(lstrDir, "*.log")
                lzNames.Add(Path.GetFileName(lstrFile))
            Next
        End If
        ' Ordinal order of the fixed-width timestamp names is the order the logs were written.
        lzNames.Sort(StringComparer.Ordinal)
        Return lzNames
    End Function

    ''' <summary>The text of one of the job's log files; Nothing when there is no such file.</summary>
    Friend Function GetLogData(ByVal rstrJobID As String, ByVal rstrLogFileName As String) As String
        ' A name with any folder part, such as "..\x.log", differs from its own Path.GetFileName,
        ' so it is refused and Nothing is returned.
        If String.IsNullOrEmpty(rstrLogFileName) OrElse Path.GetFileName(rstrLogFileName) <> rstrLogFileName Then Return Nothing
        Dim lstrFile As String = Path.Combine(JobLogDir(rstrJobID), rstrLogFileName)
        If Not File.Exists(lstrFile) Then Return Nothing
        Return File.ReadAllText(lstrFile)
    End Function
#End Region

End Class
