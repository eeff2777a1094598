Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Data
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server

''' <summary>
''' The background services on a fresh starter database, through the in-process servers: the
''' full-text index, the reporting database, scheduled jobs and their logs, external data
''' sources through ODBC, and mail.
''' </summary>
<Collection("CimeraServer")>
Public Class ServerServicesTests
    Implements IDisposable

    Private ReadOnly mzServer As UpdateServer
    Private ReadOnly mzIndexing As IndexingServer
    Private ReadOnly mzReporting As ReportingServer
    Private ReadOnly mstrDir As String
    Private ReadOnly mzToken As SecurityToken

    Public Sub New()
        mstrDir = Path.Combine(Path.GetTempPath, "CimeraServicesTests", Guid.NewGuid.ToString("N"))
        CimeraServerSettings.ServerDir = mstrDir
        ServerServicesSettings.PollPeriodMs = 600000
        mzServer = New UpdateServer(True, False)
        mzIndexing = New IndexingServer(mzServer)
        mzReporting = New ReportingServer(mzServer)
        Dim lzErr As New ErrorInfo
        Assert.True(mzServer.Start(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal(RC_OK, mzIndexing.Start(lzErr))
        Assert.Equal(RC_OK, mzReporting.Start(lzErr))
        Dim lstrChallenge As String = "", lstrAuthentication As String = ""
        mzServer.Security_RequestLogon("CIMERA", "ADMIN", lstrChallenge, lstrAuthentication, lzErr)
        Dim lstrParts() As String = SecurityServices.Decrypt(lstrAuthentication, SecurityServices.GetKeyFromPassword("admin")).Split("|"c)
        mzServer.Security_AuthenticateLogon("CIMERA", lstrChallenge, SecurityServices.Encrypt(lstrParts(0), lstrParts(1)), Nothing, Nothing, Nothing, Nothing, Nothing, lzErr)
        Assert.Equal(RC_OK, lzErr.RC)
        mzToken = New SecurityToken(lstrChallenge, lstrParts(1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mzReporting.Stop(New ErrorInfo)
        mzIndexing.Stop(New ErrorInfo)
        mzServer.Stop(New ErrorInfo)
        ServerServicesSettings.SMTPServer = ""
        CimeraServerSettings.ServerDir = Nothing
        Directory.Delete(mstrDir, True)
    End Sub

    Private Function Update(ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo) As Integer
        Return mzServer.ProcessRequests(mzToken, "CIMERA", New ServerRequests(rzRequest), Nothing, Nothing, Nothing, rzErr)
    End Function

    Private Function Db() As CimeraDb
        Dim lzDbs As CimeraDbCollection = Nothing
        mzServer.GetDBList(lzDbs, "", New ErrorInfo)
        Return lzDbs.Find("CIMERA")
    End Function

    Private Function NewItem(ByVal rstrName As String) As CIObject
        Dim lzErr As New ErrorInfo
        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", "TYP:SERVER")
        Update(lzNew, lzErr)
        lzNew.NewCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        Dim lzCreate As New ServerRequest_CreateCI(lzNew.NewCI)
        Assert.Equal(RC_OK, Update(lzCreate, lzErr))
        Return lzCreate.CICreated
    End Function

    Private Function FullText(ByVal rstrQuery As String) As IndexQueryPage
        Dim lzErr As New ErrorInfo
        Dim lzRequest As New ServerRequest_IndexQuery(rstrQuery, 0, 10, Nothing)
        Assert.Equal(RC_OK, New IndexQueryServer().ProcessRequests(mzToken, Db, New ServerRequests(lzRequest), Nothing, lzErr))
        Return lzRequest.Results
    End Function

    <Fact>
    Public Sub FullTextQueryFindsItemByWordInItsName()
        Dim lzItem As CIObject = NewItem("Mail gateway north")
        NewItem("Print server")
        Dim lzPage As IndexQueryPage = FullText("gateway")
        Assert.Equal(1, lzPage.TotalHits)
        Assert.Equal(lzItem.ObjectID, lzPage.Results(0).ObjectID)
        Assert.Contains("<B>gateway</B>", CType(lzPage.Results(0).FieldMatches(0), IndexQueryFieldMatchNonAttachment).Fragments)
        Assert.Equal(0, FullText("gateway -north").TotalHits)
        Assert.Equal(2, FullText("(print OR mail)").TotalHits)
    End Sub

    <Fact>
    Public Sub FullTextQueryFindsTextAttachmentAndPreviewsIt()
        Dim lstrLibrary As String = Path.Combine(mstrDir, "CIMERA", "Item Library")
        File.WriteAllText(Path.Combine(lstrLibrary, "g1 notes.txt"), "Restart the spooler weekly." & vbLf & "Nothing else.")
        Dim lzFiles As New FileAttachmentCollection
        lzFiles.Add(New FileAttachmentsEntry("notes.txt", "FIL:g1 notes.txt", "", 20, Nothing))
        Dim lzErr As New ErrorInfo
        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", "TYP:SERVER")
        Update(lzNew, lzErr)
        lzNew.NewCI.Fields.SetValue(CIObject.FLD_NAME, "Print host")
        lzNew.NewCI.Fields.SetValue("FLD:TDOCS", lzFiles.SerializeData.ToString)
        Assert.Equal(RC_OK, Update(New ServerRequest_CreateCI(lzNew.NewCI), lzErr))

        Dim lzMatch As IndexQueryFieldMatchAttachment = CType(FullText("spooler").Results(0).FieldMatches(0), IndexQueryFieldMatchAttachment)
        Assert.Equal("FIL:g1 notes.txt", lzMatch.Matches(0).ILMID)
        Dim lzPreview As New ServerRequest_IndexQueryGetAttachmentPreview("spooler", lzMatch.Matches(0).ILMID)
        Assert.Equal(RC_OK, New IndexQueryServer().ProcessRequests(mzToken, Db, New ServerRequests(lzPreview), Nothing, lzErr))
        Assert.Equal("Restart the <B>spooler</B> weekly.<BR>Nothing else.", lzPreview.HighlitText)
    End Sub

    <Fact>
    Public Sub ReportingSqlReturnsTheItemsRowAfterUpdatesAreApplied()
        Dim lzErr As New ErrorInfo
        Dim lzItem As CIObject = NewItem("Reporting box")
        Dim lzApply As New ServerRequest_ExtractDatabaseMaintenance("", ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.ApplyUpdates)
        Assert.Equal(RC_OK, Update(lzApply, lzErr))
        Assert.Contains("1 items written", lzApply.LogData)
        Dim lzReportingDb As New DBAccessor(Db.ReportingDb, DBAccessor.ConnectionMode.Singleton)
        Assert.Equal(RC_OK, lzReportingDb.Connect(lzErr))
        Dim lzReader As IDataReader = Nothing
        Assert.Equal(RC_OK, lzReportingDb.ExecuteQuery("SELECT V_SERVER.[Name], V_SERVER.[Object_ID] FROM V_SERVER", lzReader, False, "test", lzErr))
        Assert.True(lzReader.Read())
        Assert.Equal("Reporting box", lzReader.GetString(0))
        Assert.Equal(lzItem.ObjectID, lzReader.GetString(1))
        lzReader.Close()
        lzReportingDb.Disconnect(lzErr)
        Dim lzSchema As New ServerRequest_ExtractDatabaseMaintenance("", ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.GetSchemaFromExtractDatabase)
        Assert.Equal(RC_OK, Update(lzSchema, lzErr))
        Assert.Contains(New DBSchema(lzSchema.ExtractDBSchema).Tables, Function(lzTable) lzTable.Name = "V_SERVER" AndAlso lzTable.Kind = "VIEW")
    End Sub

    <Fact>
    Public Sub JobRunAdHocWritesALogThatReadsBack()
        Dim lzErr As New ErrorInfo
        Dim lzJob As New ServerRequest_CreateScheduledJob(New ScheduledJob("", "Nightly extract", "", JobScheduler.JOB_REPORTING, "", ScheduledJob.JobStatus.Enabled, Nothing, 0))
        Assert.Equal(RC_OK, Update(lzJob, lzErr))
        Dim lstrJobID As String = lzJob.ScheduledJob.ObjectID
        Assert.Equal(RC_OK, Update(New ServerRequest_RunScheduledJob(lstrJobID), lzErr))
        Dim lzLogs As Strings = WaitForLogs(lstrJobID)
        Assert.Single(lzLogs)
        Dim lzData As New ServerRequest_GetScheduledJobLogData(lstrJobID, lzLogs(0))
        Assert.Equal(RC_OK, Update(lzData, lzErr))
        Assert.Contains("Nightly extract", lzData.LogFileData)
        Assert.Contains("RC=0", lzData.LogFileData)
        Assert.True(Update(New ServerRequest_GetScheduledJobLogData(lstrJobID, "../" & lzLogs(0)), New ErrorInfo) > RC_WARNING)
    End Sub

    ''' <summary>Runs SQL on a SQLite file through Mono.Data.Sqlite; returns the first value.</summary>
    Private Shared Function Sqlite(ByVal rstrFile As String, ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As Object
        Using lzConnection As Common.DbConnection = Common.DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
            lzConnection.ConnectionString = "Data Source=" & rstrFile
            lzConnection.Open()
            Using lzCmd As Common.DbCommand = lzConnection.CreateCommand()
                lzCmd.CommandText = rstrSQL
                For lintIndex As Integer = 0 To rzValues.Length - 1
                    Dim lzParameter As Common.DbParameter = lzCmd.CreateParameter()
                    lzParameter.ParameterName = "@p" & lintIndex
                    lzParameter.Value = rzValues(lintIndex)
                    lzCmd.Parameters.Add(lzParameter)
                Next
                Return lzCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub ReconcileThroughOdbcCreatesThenUpdatesItems()
        Dim lstrSource As String = Path.Combine(mstrDir, "source.db")
        Sqlite(lstrSource, "CREATE TABLE Hosts (Name TEXT, Bucket TEXT, Owner TEXT); INSERT INTO Hosts VALUES ('odbc-one', 'BKT:GENERAL', NULL), ('odbc-two', 'BKT:GENERAL', NULL)")
        Dim lzErr As New ErrorInfo
        Dim lzSource As New ExternalDataSource("", "Hosts", "", ExternalDataSource.DataSourceType.ODBC, "Driver=SQLite3;Database=" & lstrSource,
                                               "SELECT Name, Bucket, Owner FROM Hosts", "TYP:SERVER", ExternalDataSource.ReconcileOptions.eCreateNew, Nothing, 0, 0)
        Assert.Equal(RC_OK, Update(New ServerRequest_CreateExternalDataSource(lzSource), lzErr))
        Assert.Equal(RC_OK, Update(New ServerRequest_ReconcileExternalDataSource(lzSource.ObjectID), lzErr))
        Assert.Equal(2, FullText("odbc").TotalHits)

        Sqlite(lstrSource, "UPDATE Hosts SET Owner = @p0 WHERE Name = @p1", "USR:ADMIN", "odbc-one")
        Assert.Equal(RC_OK, Update(New ServerRequest_ReconcileExternalDataSource(lzSource.ObjectID), lzErr))
        Assert.Equal(2, FullText("odbc").TotalHits)
        Assert.Equal(RC_OK, Update(New ServerRequest_ExtractDatabaseMaintenance("", ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.ApplyUpdates), lzErr))
        Dim lstrReporting As String = CimeraDBConfig.DataSourceOf(Db.ReportingDb.ConnectionString)
        Assert.Equal("ADMIN", Sqlite(lstrReporting, "SELECT [Owner_Userid] FROM V_SERVER WHERE [Name] = @p0", "odbc-one"))
        Dim lzStored As New ServerRequest_GetExternalDataSource(lzSource.ObjectID)
        Update(lzStored, lzErr)
        Assert.NotEqual(Date.MinValue, lzStored.ExternalDataSource.LastSuccessfulRunUTC)

        Dim lzOleDb As New ErrorInfo
        Assert.True(Update(New ServerRequest_TestExternalDataSourceConnection(ExternalDataSource.DataSourceType.OLEDB, "Provider=X"), lzOleDb) > RC_WARNING)
        Assert.Equal("CIS110E", lzOleDb.Errors(0).MessageID)
    End Sub

    <Fact>
    Public Sub MailGoesOutThroughTheSmtpServerOfTheSetting()
        Dim lzMail As New CimeraMailMessage With {.From = "cimera@example.org", .To = "admin@example.org", .Subject = "Disk full", .Body = "Volume C"}
        Dim lzNoServer As New ErrorInfo
        Assert.True(Update(New ServerRequest_EmailCustomRequest(lzMail), lzNoServer) > RC_WARNING)
        Assert.Equal("CIS120E", lzNoServer.Errors(0).MessageID)

        Dim lzListener As New TcpListener(IPAddress.Loopback, 0)
        lzListener.Start()
        Dim lstrReceived As String = ""
        Dim lzSmtp As New Threading.Thread(Sub() lstrReceived = ServeOneMail(lzListener))
        lzSmtp.Start()
        ServerServicesSettings.SMTPServer = "127.0.0.1:" & CType(lzListener.LocalEndpoint, IPEndPoint).Port
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, Update(New ServerRequest_EmailCustomRequest(lzMail), lzErr))
        lzSmtp.Join(10000)
        lzListener.Stop()
        Assert.Contains("RCPT TO:<admin@example.org>", lstrReceived)
        Assert.Contains("Subject: Disk full", lstrReceived)
    End Sub

    ''' <summary>The server side of one SMTP session; returns what the client sent.</summary>
    Private Shared Function ServeOneMail(ByVal rzListener As TcpListener) As String
        Dim lsbReceived As New Text.StringBuilder
        Using lzClient As TcpClient = rzListener.AcceptTcpClient()
            Dim lzStream As NetworkStream = lzClient.GetStream()
            Dim lzReader As New StreamReader(lzStream)
            Dim lzWriter As New StreamWriter(lzStream) With {.AutoFlush = True, .NewLine = vbCrLf}
            lzWriter.WriteLine("220 localhost")
            Dim lblnData As Boolean = False
            Do
                Dim lstrLine As String = lzReader.ReadLine()
                If lstrLine Is Nothing Then Exit Do
                lsbReceived.AppendLine(lstrLine)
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
                    lzWriter.WriteLine("250 OK")
                End If
            Loop
        End Using
        Return lsbReceived.ToString
    End Function

    Private Function WaitForLogs(ByVal rstrJobID As String) As Strings
        Dim lzList As New ServerRequest_GetScheduledJobLogsList(rstrJobID)
        For lintTry As Integer = 1 To 100
            Update(lzList, New ErrorInfo)
            If lzList.LogFiles.Count > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return lzList.LogFiles
    End Function

    <Fact>
    Public Sub StartedSchedulerRunsAJobOnItsCalendarAndSystemInfoShowsTheServices()
        Dim lzErr As New ErrorInfo
        Dim lzDaily As New CalendarEntry_Daily With {.RunSunday = True, .RunMonday = True, .RunTuesday = True, .RunWednesday = True, .RunThursday = True,
                                                     .RunFriday = True, .RunSaturday = True, .StartTime = New CimeraTime(Date.Now.AddSeconds(2))}
        Dim lzJob As New ServerRequest_CreateScheduledJob(New ScheduledJob("", "Index", "", JobScheduler.JOB_INDEX, "", ScheduledJob.JobStatus.Enabled, lzDaily, 0))
        Assert.Equal(RC_OK, Update(lzJob, lzErr))
        ServerServicesSettings.PollPeriodMs = 300
        Dim lzStart As New ServerRequest_ControlScheduler(ServerRequest_ControlScheduler.Action.Start)
        Assert.Equal(RC_OK, Update(lzStart, lzErr))
        Assert.Equal(CimeraServiceStatus.Running, lzStart.Status)
        Dim lzLogs As Strings = WaitForLogs(lzJob.ScheduledJob.ObjectID)
        Dim lzData As New ServerRequest_GetScheduledJobLogData(lzJob.ScheduledJob.ObjectID, lzLogs(0))
        Update(lzData, lzErr)
        Assert.Contains("(scheduled)", lzData.LogFileData)

        Dim lzInfo As CimeraSystemInfo = Nothing
        mzServer.GetSystemInfo("CIMERA", lzInfo, lzErr)
        mzIndexing.GetSystemInfo("CIMERA", lzInfo, lzErr)
        mzReporting.GetSystemInfo("CIMERA", lzInfo, lzErr)
        Assert.Equal(CimeraServiceStatus.Running, lzInfo.SchedulerStatus)
        Assert.Equal("ADMIN", lzInfo.SchedulerConfig.Userid)
        Assert.Equal(CimeraServiceStatus.Running, lzInfo.IndexingManagerStatus)
        Assert.Equal(CimeraServiceStatus.Running, lzInfo.ReportingManagerStatus)
        Assert.Equal(RC_OK, Update(New ServerRequest_ControlScheduler(ServerRequest_ControlScheduler.Action.Stop), lzErr))
        Dim leStatus As CimeraServiceStatus
        mzServer.GetSchedulerStatus("CIMERA", leStatus, lzErr)
        Assert.Equal(CimeraServiceStatus.Stopped, leStatus)
    End Sub

End Class
