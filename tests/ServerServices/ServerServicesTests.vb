Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Data
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' The background services through ZalvaRenCimeraUI's Session in LOCAL mode, on a fresh starter database: the
''' full-text index, the reporting database, scheduled jobs and their logs, external data
''' sources through ODBC, and mail.
''' </summary>
<Collection("CimeraServer")>
Public Class ServerServicesTests
    Implements IDisposable

    ''' <summary>
    ''' The folder is per instance, like the server path tests but under its own name. xUnit builds
    ''' a new instance for each test, so each test gets a fresh folder and session.
    ''' </summary>
    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraServicesTests", Guid.NewGuid.ToString("N"))
    Private ReadOnly mzSession As New Session

    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
        ' The poll period is set to 600000 ms, ten minutes. Only the scheduler test lowers it, to
        ' 300 ms, before starting the scheduler.
        ServerServicesSettings.PollPeriodMs = 600000
        Dim lzErr As New ErrorInfo
        ' Every test starts connected and logged on as ADMIN. A failure here fails the test before
        ' its body runs.
        Assert.True(mzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(mzSession.Logon("CIMERA", "ADMIN", "admin", "INMEMORY", lzErr) = RC_OK, lzErr.ToString)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The session is disconnected before its directory is deleted. The SMTP server that the
        ' mail test sets is cleared because these settings are shared statics.
        mzSession.Disconnect()
        ServerServicesSettings.SMTPServer = ""
        CimeraServerSettings.ServerDir = Nothing
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>
    ''' Creates and stores a Server item in bucket GENERAL. It asserts at each step, so a failure
    ''' stops the calling test there. Attachments arrive as an already serialised string and are put
    ''' in FLD:TDOCS.
    ''' </summary>
    Private Function NewItem(ByVal rstrName As String, Optional ByVal rstrAttachments As String = Nothing) As CIObject
        Dim lzErr As New ErrorInfo
        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, mzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        If rstrAttachments IsNot Nothing Then lzCI.Fields.SetValue("FLD:TDOCS", rstrAttachments)
        Assert.Equal(RC_OK, mzSession.CreateCI(lzCI, Nothing, lzErr))
        Return lzCI
    End Function

    ''' <summary>
    ''' Runs one full-text query with the arguments 0 and 10 and returns the page. A non-OK return
    ''' fails the test.
    ''' </summary>
    Private Function FullText(ByVal rstrQuery As String) As IndexQueryPage
        Dim lzErr As New ErrorInfo
        Dim lzPage As IndexQueryPage = Nothing
        Assert.Equal(RC_OK, mzSession.QueryFullTextIndex(rstrQuery, 0, 10, lzPage, lzErr))
        Return lzPage
    End Function

    ''' <summary>Runs Reporting DB SQL as the query screen does; returns the first row.</summary>
    Private Function ReportingRow(ByVal rstrSQL As String) As DataRow
        Dim lzErr As New ErrorInfo
        Dim lzResults As DataSet = Nothing
        ' The Reporting DB is queried through the SQLite external-source test call, using the
        ' reporting database's own connection string. Only the first row of the first table is
        ' returned, so a query that yields no rows throws instead of returning.
        Assert.Equal(RC_OK, mzSession.TestExternalDataSource(ExternalDataSource.DataSourceType.SQLITE, mzSession.CimeraDb.ReportingDb.ConnectionString, rstrSQL, Nothing, 0, lzResults, lzErr))
        Return lzResults.Tables(0).Rows(0)
    End Function

    <Fact>
    Public Sub FullTextQueryFindsItemByWordInItsName()
        Dim lzItem As CIObject = NewItem("Mail gateway north")
        NewItem("Print server")
        ' Only "Mail gateway north" contains "gateway", so there is exactly one hit and it is that
        ' item.
        Dim lzPage As IndexQueryPage = FullText("gateway")
        Assert.Equal(1, lzPage.TotalHits)
        Assert.Equal(lzItem.ObjectID, lzPage.Results(0).ObjectID)
        ' The matched word comes back inside <B> tags within the name field's fragments.
        Assert.Contains("<B>gateway</B>", CType(lzPage.Results(0).FieldMatches(0), IndexQueryFieldMatchNonAttachment).Fragments)
        ' The minus term excludes items containing "north", which removes the only match.
        Assert.Equal(0, FullText("gateway -north").TotalHits)
        ' The OR query matches "Print server" through print and "Mail gateway north" through mail,
        ' giving 2 hits.
        Assert.Equal(2, FullText("(print OR mail)").TotalHits)
    End Sub

    <Fact>
    Public Sub FullTextQueryFindsTextAttachmentAndPreviewsIt()
        ' The text file is written into the CIMERA "Item Library" folder under its stored name "g1
        ' notes.txt". The attachment entry below refers to it as "FIL:g1 notes.txt".
        File.WriteAllText(Path.Combine(mstrDir, "CIMERA", "Item Library", "g1 notes.txt"), "Restart the spooler weekly." & vbLf & "Nothing else.")
        Dim lzFiles As New FileAttachmentCollection
        lzFiles.Add(New FileAttachmentsEntry("notes.txt", "FIL:g1 notes.txt", "", 20, Nothing))
        NewItem("Print host", lzFiles.SerializeData.ToString)

        ' "spooler" appears only in the attachment text, so the first field match is cast to the
        ' attachment match type.
        Dim lzMatch As IndexQueryFieldMatchAttachment = CType(FullText("spooler").Results(0).FieldMatches(0), IndexQueryFieldMatchAttachment)
        Assert.Equal("FIL:g1 notes.txt", lzMatch.Matches(0).ILMID)
        Dim lstrPreview As String = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, mzSession.GetAttachmentPreview("spooler", lzMatch.Matches(0).ILMID, lstrPreview, lzErr))
        ' Worked result: the matched word is wrapped in <B>, and the vbLf between the two lines
        ' becomes <BR>.
        Assert.Equal("Restart the <B>spooler</B> weekly.<BR>Nothing else.", lstrPreview)
    End Sub

    <Fact>
    Public Sub ReportingSqlReturnsTheItemsRowAfterUpdatesAreApplied()
        Dim lzErr As New ErrorInfo
        Dim lzItem As CIObject = NewItem("Reporting box")
        Dim lstrLog As String = Nothing
        ' The new item reaches the reporting database only once updates are applied. The log text
        ' reports the count, here "1 items written" for the single item.
        Assert.Equal(RC_OK, mzSession.ExtractDatabase_ApplyUpdates("", lstrLog, lzErr))
        Assert.Contains("1 items written", lstrLog)
        ' The columns come back in the order selected: index 0 is Name and index 1 is Object_ID.
        Dim lzRow As DataRow = ReportingRow("SELECT V_SERVER.[Name], V_SERVER.[Object_ID] FROM V_SERVER")
        Assert.Equal("Reporting box", lzRow(0))
        Assert.Equal(lzItem.ObjectID, lzRow(1))
        Dim lzSchema As DBSchema = Nothing
        Assert.Equal(RC_OK, mzSession.ExtractDatabase_GetDBSchemaFromExtractDB("", lzSchema, lzErr))
        ' The schema read from the extract database must list V_SERVER with kind "VIEW".
        Assert.Contains(lzSchema.Tables, Function(lzTable) lzTable.Name = "V_SERVER" AndAlso lzTable.Kind = "VIEW")
    End Sub

    <Fact>
    Public Sub JobRunAdHocWritesALogThatReadsBack()
        Dim lzErr As New ErrorInfo
        ' The job has no calendar (Nothing), so it runs only when RunScheduledJob asks for it.
        Dim lzJob As New ScheduledJob("", "Nightly extract", "", JobScheduler.JOB_REPORTING, "", ScheduledJob.JobStatus.Enabled, Nothing, 0)
        Assert.Equal(RC_OK, mzSession.CreateScheduledJob(lzJob, Nothing, lzErr))
        Assert.Equal(RC_OK, mzSession.RunScheduledJob(lzJob.ObjectID, lzErr))
        ' The run may still be going when RunScheduledJob returns, so the log list is polled.
        Dim lzLogs As Strings = WaitForLogs(lzJob.ObjectID)
        Assert.Single(lzLogs)
        Dim lstrData As String = Nothing
        Assert.Equal(RC_OK, mzSession.GetScheduledJobLogData(lzJob.ObjectID, lzLogs(0), lstrData, lzErr))
        Assert.Contains("Nightly extract", lstrData)
        Assert.Contains("RC=0", lstrData)
        ' A log name prefixed with "../" must be refused with a result above RC_WARNING.
        Assert.True(mzSession.GetScheduledJobLogData(lzJob.ObjectID, "../" & lzLogs(0), lstrData, New ErrorInfo) > RC_WARNING)
    End Sub

    ''' <summary>Runs SQL on a SQLite file through Mono.Data.Sqlite.</summary>
    Friend Shared Sub Sqlite(ByVal rstrFile As String, ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object)
        ' The connection is made through the provider registered under the invariant name
        ' "Mono.Data.Sqlite", so that provider must be registered. The file path goes straight
        ' into "Data Source=".
        Using lzConnection As Common.DbConnection = Common.DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
            lzConnection.ConnectionString = "Data Source=" & rstrFile
            lzConnection.Open()
            Using lzCmd As Common.DbCommand = lzConnection.CreateCommand()
                ' CommandText can hold several statements separated by semicolons, as the tests
                ' pass CREATE and INSERT together.
                lzCmd.CommandText = rstrSQL
                ' Values bind in order as @p0, @p1 and so on. With no values the loop runs from 0
                ' To -1, which is zero times.
                For lintIndex As Integer = 0 To rzValues.Length - 1
                    Dim lzParameter As Common.DbParameter = lzCmd.CreateParameter()
                    lzParameter.ParameterName = "@p" & lintIndex
                    lzParameter.Value = rzValues(lintIndex)
                    lzCmd.Parameters.Add(lzParameter)
                Next
                lzCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ReconcileLeavesOutARowWithoutABucket()
        Dim lstrSource As String = Path.Combine(mstrDir, "nobucket.db")
        ' The source table has only a Name column, so its rows supply no bucket.
        Sqlite(lstrSource, "CREATE TABLE Hosts (Name TEXT); INSERT INTO Hosts VALUES ('nobkt-one')")
        Dim lzErr As New ErrorInfo
        ' The source reads the same SQLite file through ODBC, maps rows to TYP:SERVER and uses the
        ' eCreateNew reconcile option.
        Dim lzSource As New ExternalDataSource("", "Hosts", "", ExternalDataSource.DataSourceType.ODBC, "Driver=SQLite3;Database=" & lstrSource,
                                               "SELECT Name FROM Hosts", "TYP:SERVER", ExternalDataSource.ReconcileOptions.eCreateNew, Nothing, 0, 0)
        Assert.Equal(RC_OK, mzSession.CreateExternalDataSource(lzSource, Nothing, lzErr))
        ' Reconciling returns RC_WARNING rather than an error, and the first message is CIS112W.
        ' No item named "nobkt-one" is created, which the zero full-text hits confirm.
        Assert.Equal(RC_WARNING, mzSession.ReconcileExternalDataSource(lzSource.ObjectID, Nothing, lzErr))
        Assert.Equal("CIS112W", lzErr.Errors(0).MessageID)
        Assert.Equal(0, FullText("nobkt").TotalHits)
    End Sub

    <Fact>
    Public Sub ReportingSqlGivesAGroupAndUserOwnerByItsGroupAndUser()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, mzSession.CreateGroup(New Group("GRP:OPS", "Ops", "", True, Nothing, 0), New MemberPrivileges, Nothing, lzErr))
        Dim lzCI As CIObject = Nothing
        Assert.Equal(RC_OK, mzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, "web01")
        ' The owner is given in group/user form. The reporting view is expected to split it into
        ' the group's name "Ops" and the bare userid "ADMIN".
        lzCI.Fields.SetValue("FLD:O$CIOWNER", "GRP:OPS/USR:ADMIN")
        Assert.Equal(RC_OK, mzSession.CreateCI(lzCI, Nothing, lzErr))
        Assert.Equal(RC_OK, mzSession.ExtractDatabase_ApplyUpdates("", "", lzErr))
        ' The columns the Reporting DB assistant selects for a group/user field: no such column Owner_Group.
        Assert.Equal(New Object() {"Ops", "ADMIN"}, ReportingRow("SELECT [Owner_Group], [Owner_Userid] FROM V_SERVER").ItemArray)
    End Sub

    <Fact>
    Public Sub ReconcileThroughOdbcCreatesThenUpdatesItems()
        Dim lstrSource As String = Path.Combine(mstrDir, "source.db")
        ' Both rows name bucket BKT:GENERAL and have no owner at first.
        Sqlite(lstrSource, "CREATE TABLE Hosts (Name TEXT, Bucket TEXT, Owner TEXT); INSERT INTO Hosts VALUES ('odbc-one', 'BKT:GENERAL', NULL), ('odbc-two', 'BKT:GENERAL', NULL)")
        Dim lzErr As New ErrorInfo
        Dim lzSource As New ExternalDataSource("", "Hosts", "", ExternalDataSource.DataSourceType.ODBC, "Driver=SQLite3;Database=" & lstrSource,
                                               "SELECT Name, Bucket, Owner FROM Hosts", "TYP:SERVER", ExternalDataSource.ReconcileOptions.eCreateNew, Nothing, 0, 0)
        Assert.Equal(RC_OK, mzSession.CreateExternalDataSource(lzSource, Nothing, lzErr))
        Assert.Equal(RC_OK, mzSession.ReconcileExternalDataSource(lzSource.ObjectID, Nothing, lzErr))
        ' Both rows become items, and the search for "odbc" finds the two of them.
        Assert.Equal(2, FullText("odbc").TotalHits)

        ' Worked case: @p0 is "USR:ADMIN" and @p1 is "odbc-one", so only that row gains an owner.
        Sqlite(lstrSource, "UPDATE Hosts SET Owner = @p0 WHERE Name = @p1", "USR:ADMIN", "odbc-one")
        Assert.Equal(RC_OK, mzSession.ReconcileExternalDataSource(lzSource.ObjectID, Nothing, lzErr))
        ' The second reconcile still gives 2 hits, so the changed row updates the existing item
        ' instead of adding a third.
        Assert.Equal(2, FullText("odbc").TotalHits)
        Dim lstrLog As String = Nothing
        Assert.Equal(RC_OK, mzSession.ExtractDatabase_ApplyUpdates("", lstrLog, lzErr))
        ' After updates are applied, the owner appears in Owner_Userid as "ADMIN", without the
        ' "USR:" prefix.
        Assert.Equal("ADMIN", ReportingRow("SELECT [Owner_Userid] FROM V_SERVER WHERE [Name] = 'odbc-one'")(0))
        Dim lzStored As ExternalDataSource = Nothing
        Assert.Equal(RC_OK, mzSession.GetExternalDataSource(lzSource.ObjectID, lzStored, lzErr))
        ' A successful reconcile must have stored a last-successful-run time on the source.
        Assert.NotEqual(Date.MinValue, lzStored.LastSuccessfulRunUTC)

        Dim lzOleDb As New ErrorInfo
        ' An OLEDB connection test is refused above RC_WARNING with message CIS110E.
        Assert.True(mzSession.TestExternalDataSourceConnection(ExternalDataSource.DataSourceType.OLEDB, "Provider=X", lzOleDb) > RC_WARNING)
        Assert.Equal("CIS110E", lzOleDb.Errors(0).MessageID)
    End Sub

    <Fact>
    Public Sub MailGoesOutThroughTheSmtpServerOfTheSetting()
        Dim lzMail As New CimeraMailMessage With {.From = "cimera@example.org", .To = "admin@example.org", .Subject = "Disk full", .Body = "Volume C"}
        Dim lzNoServer As New ErrorInfo
        ' Before this test gives the setting a server, sending must fail with CIS120E.
        Assert.True(mzSession.EmailCustomRequest(lzMail, lzNoServer) > RC_WARNING)
        Assert.Equal("CIS120E", lzNoServer.Errors(0).MessageID)

        ' Port 0 lets the operating system pick a free port, which is read back from LocalEndpoint
        ' below.
        Dim lzListener As New TcpListener(IPAddress.Loopback, 0)
        lzListener.Start()
        Dim lstrReceived As String = ""
        ' AcceptTcpClient blocks, so the fake server runs on its own thread. The lambda writes the
        ' transcript into lstrReceived.
        Dim lzSmtp As New Threading.Thread(Sub() lstrReceived = ServeOneMail(lzListener))
        lzSmtp.Start()
        ' The setting takes "host:port", here the loopback address and the chosen port.
        ServerServicesSettings.SMTPServer = "127.0.0.1:" & CType(lzListener.LocalEndpoint, IPEndPoint).Port
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, mzSession.EmailCustomRequest(lzMail, lzErr))
        ' The join waits at most 10 seconds, and the listener is stopped afterwards either way.
        lzSmtp.Join(10000)
        lzListener.Stop()
        Assert.Contains("RCPT TO:<admin@example.org>", lstrReceived)
        Assert.Contains("Subject: Disk full", lstrReceived)
    End Sub

    ''' <summary>The server side of one SMTP session; returns what the client sent.</summary>
    Private Shared Function ServeOneMail(ByVal rzListener As TcpListener) As String
        Dim lsbReceived As New Text.StringBuilder
        ' Exactly one client connection is served.
        Using lzClient As TcpClient = rzListener.AcceptTcpClient()
            Dim lzStream As NetworkStream = lzClient.GetStream()
            Dim lzReader As New StreamReader(lzStream)
            ' AutoFlush sends each reply at once, and every reply line ends in CRLF.
            Dim lzWriter As New StreamWriter(lzStream) With {.AutoFlush = True, .NewLine = vbCrLf}
            ' The greeting goes first, before any command is read.
            lzWriter.WriteLine("220 localhost")
            Dim lblnData As Boolean = False
            Do
                Dim lstrLine As String = lzReader.ReadLine()
                ' Nothing from ReadLine means the client closed the connection.
                If lstrLine Is Nothing Then Exit Do
                lsbReceived.AppendLine(lstrLine)
                ' In data mode every line is only recorded until a lone "." ends the message,
                ' which is answered with 250.
                If lblnData Then
                    If lstrLine = "." Then
                        lblnData = False
                        lzWriter.WriteLine("250 queued")
                    End If
                ElseIf lstrLine.StartsWith("DATA") Then
                    lblnData = True
                    lzWriter.WriteLine("354 go ahead")
                ElseIf lstrLine.StartsWith("QUIT") Then
                    lzWriter.WriteLine("221 bye")
                    Exit Do
                Else
                    ' Any other command, such as HELO, MAIL FROM or RCPT TO, just gets "250 OK".
                    lzWriter.WriteLine("250 OK")
                End If
            Loop
        End Using
        ' The transcript holds every line received, both commands and message text.
        Return lsbReceived.ToString
    End Function

    Private Function WaitForLogs(ByVal rstrJobID As String) As Strings
        Dim lzLogs As New Strings
        ' Up to 100 tries, 100 ms apart, give roughly ten seconds. If no log appears, the empty
        ' list is returned, and the caller's Assert.Single or lzLogs(0) then fails.
        For lintTry As Integer = 1 To 100
            ' A fresh ErrorInfo is passed each time, and errors from the listing are ignored.
            mzSession.GetScheduledJobLogsList(rstrJobID, lzLogs, New ErrorInfo)
            If lzLogs.Count > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return lzLogs
    End Function

    <Fact>
    Public Sub StartedSchedulerRunsAJobOnItsCalendarAndSystemInfoShowsTheServices()
        Dim lzErr As New ErrorInfo
        ' The job runs every day of the week, starting two seconds from now.
        Dim lzDaily As New CalendarEntry_Daily With {.RunSunday = True, .RunMonday = True, .RunTuesday = True, .RunWednesday = True, .RunThursday = True,
                                                     .RunFriday = True, .RunSaturday = True, .StartTime = New CimeraTime(Date.Now.AddSeconds(2))}
        Dim lzJob As New ScheduledJob("", "Index", "", JobScheduler.JOB_INDEX, "", ScheduledJob.JobStatus.Enabled, lzDaily, 0)
        Assert.Equal(RC_OK, mzSession.CreateScheduledJob(lzJob, Nothing, lzErr))
        ' With polling every 300 ms, the scheduler has many chances to see the job come due within
        ' WaitForLogs' roughly ten-second wait.
        ServerServicesSettings.PollPeriodMs = 300
        Dim leStatus As CimeraServiceStatus
        Assert.Equal(RC_OK, mzSession.StartScheduler(leStatus, lzErr))
        Assert.Equal(CimeraServiceStatus.Running, leStatus)
        Dim lzLogs As Strings = WaitForLogs(lzJob.ObjectID)
        Dim lstrData As String = Nothing
        Assert.Equal(RC_OK, mzSession.GetScheduledJobLogData(lzJob.ObjectID, lzLogs(0), lstrData, lzErr))
        ' The log must record the run as scheduled.
        Assert.Contains("(scheduled)", lstrData)

        Dim lzInfo As CimeraSystemInfo = Nothing
        Assert.Equal(RC_OK, mzSession.GetSystemInfo(lzInfo, lzErr))
        Assert.Equal(CimeraServiceStatus.Running, lzInfo.SchedulerStatus)
        ' The scheduler configuration is expected to name ADMIN as its user, and the indexing and
        ' reporting managers to show Running as well.
        Assert.Equal("ADMIN", lzInfo.SchedulerConfig.Userid)
        Assert.Equal(CimeraServiceStatus.Running, lzInfo.IndexingManagerStatus)
        Assert.Equal(CimeraServiceStatus.Running, lzInfo.ReportingManagerStatus)
        ' Stopping the scheduler and then asking for its status separately must give Stopped.
        Assert.Equal(RC_OK, mzSession.StopScheduler(leStatus, lzErr))
        Assert.Equal(RC_OK, mzSession.GetSchedulerStatus(leStatus, lzErr))
        Assert.Equal(CimeraServiceStatus.Stopped, leStatus)
    End Sub

End Class
