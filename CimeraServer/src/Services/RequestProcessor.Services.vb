Imports System.Data
Imports System.Text
Imports System.Globalization
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The requests of the background services: the scheduler and its job logs, external data
''' sources, the reporting (extract) database and mail.
''' </summary>
Partial Public Class RequestProcessor

    ''' <summary>Where a reconcile or extract database run writes what it did (a job's log).</summary>
    Friend ServiceLog As New StringBuilder

    ''' <summary>
    ''' Returns True when the request is one of these kinds, even if it added errors. False lets the
    ''' caller hand it elsewhere. The first matching case handles it.
    ''' </summary>
    Private Function ProcessServiceRequest(ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo) As Boolean
        Select Case True
            Case TypeOf rzRequest Is ServerRequest_ControlScheduler
                ControlScheduler(CType(rzRequest, ServerRequest_ControlScheduler), rzErr)
            Case TypeOf rzRequest Is ServerRequest_RunScheduledJob
                Dim lzRequest As ServerRequest_RunScheduledJob = CType(rzRequest, ServerRequest_RunScheduledJob)
                If Not CheckAdministrator("run scheduled jobs", lzRequest.ObjectID, rzErr) Then Return True
                ' A job not in the store is an error; otherwise it is queued on the database's
                ' scheduler under the caller's session.
                If ServerStore.GetStoredObject(mzManager, ServerStore.KIND_SCHEDULEDJOB, lzRequest.ObjectID) Is Nothing Then
                    rzErr.AddError(CimeraServerError.CIS060(lzRequest.ObjectID))
                Else
                    JobScheduler.Get(mzManager.CimeraDb.DBID).Queue(lzRequest.ObjectID, mzSession)
                End If
            Case TypeOf rzRequest Is ServerRequest_GetScheduledJobLogsList
                Dim lzRequest As ServerRequest_GetScheduledJobLogsList = CType(rzRequest, ServerRequest_GetScheduledJobLogsList)
                If CheckAdministrator("read job logs", lzRequest.JobObjectID, rzErr) Then lzRequest.LogFiles = JobScheduler.Get(mzManager.CimeraDb.DBID).GetLogsList(lzRequest.JobObjectID)
            Case TypeOf rzRequest Is ServerRequest_GetScheduledJobLogData
                Dim lzRequest As ServerRequest_GetScheduledJobLogData = CType(rzRequest, ServerRequest_GetScheduledJobLogData)
                If CheckAdministrator("read job logs", lzRequest.JobObjectID, rzErr) Then
                    lzRequest.LogFileData = JobScheduler.Get(mzManager.CimeraDb.DBID).GetLogData(lzRequest.JobObjectID, lzRequest.LogFileName)
                    ' Nothing back from the scheduler means no such log for that job.
                    If lzRequest.LogFileData Is Nothing Then rzErr.AddError(CimeraServicesError.CIS131(lzRequest.LogFileName))
                End If

            Case TypeOf rzRequest Is ServerRequest_GetExternalDataSource
                Dim lzRequest As ServerRequest_GetExternalDataSource = CType(rzRequest, ServerRequest_GetExternalDataSource)
                Dim lzSO As SerializedObject = ServerStore.GetStoredObject(mzManager, ServerStore.KIND_EXTERNALDATASOURCE, lzRequest.ObjectID)
                ' A missing stored source is an error; otherwise the stored form is turned into an
                ' ExternalDataSource.
                If lzSO Is Nothing Then rzErr.AddError(CimeraServerError.CIS060(lzRequest.ObjectID)) Else lzRequest.ExternalDataSource = New ExternalDataSource(lzSO)
            Case TypeOf rzRequest Is ServerRequest_GetExternalDataSources
                Dim lzRequest As ServerRequest_GetExternalDataSources = CType(rzRequest, ServerRequest_GetExternalDataSources)
                lzRequest.ExternalDataSources = New ExternalDataSourceCollection
                For Each lzSO As SerializedObject In ServerStore.GetStoredObjects(mzManager, ServerStore.KIND_EXTERNALDATASOURCE)
                    lzRequest.ExternalDataSources.Add(New ExternalDataSource(lzSO))
                Next
            Case TypeOf rzRequest Is ServerRequest_CreateExternalDataSource
                SaveExternalDataSource(CType(rzRequest, ServerRequest_CreateExternalDataSource).ExternalDataSource, True, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateExternalDataSource
                SaveExternalDataSource(CType(rzRequest, ServerRequest_UpdateExternalDataSource).ExternalDataSource, False, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DeleteExternalDataSource
                Dim lzRequest As ServerRequest_DeleteExternalDataSource = CType(rzRequest, ServerRequest_DeleteExternalDataSource)
                If CheckAdministrator("delete external data sources", lzRequest.ObjectID, rzErr) Then DeleteStored(ServerStore.KIND_EXTERNALDATASOURCE, lzRequest.ObjectID, rzErr)
            Case TypeOf rzRequest Is ServerRequest_TestExternalDataSourceConnection
                Dim lzRequest As ServerRequest_TestExternalDataSourceConnection = CType(rzRequest, ServerRequest_TestExternalDataSourceConnection)
                ' Opening and disposing is the whole test; OpenSource adds any error.
                If CheckAdministrator("test external data sources", "", rzErr) Then
                    Dim lzConnection As IDbConnection = OpenSource(lzRequest.DataSourceType, lzRequest.ConnectionString, rzErr)
                    If lzConnection IsNot Nothing Then lzConnection.Dispose()
                End If
            Case TypeOf rzRequest Is ServerRequest_TestExternalDataSource
                Dim lzRequest As ServerRequest_TestExternalDataSource = CType(rzRequest, ServerRequest_TestExternalDataSource)
                ' The query screen runs Reporting DB SQL this way, for every user.
                Dim lblnReportingDb As Boolean = mzManager.CimeraDb.IsReportingDbEnabled AndAlso lzRequest.ConnectionString = mzManager.CimeraDb.ReportingDb.ConnectionString
                If lblnReportingDb OrElse CheckAdministrator("test external data sources", "", rzErr) Then
                    ' A missing or null last run becomes Date.MinValue, which ReadSource turns
                    ' into 1900-01-01 for any ? parameter.
                    Dim ldtmLastRun As Date = If(lzRequest.LastSuccessfulRunUTC Is Nothing OrElse lzRequest.LastSuccessfulRunUTC.IsNull, Date.MinValue, lzRequest.LastSuccessfulRunUTC.ToDateAndTime)
                    Dim lzTable As DataTable = ReadSource(lzRequest.DataSourceType, lzRequest.ConnectionString, lzRequest.SQL, ldtmLastRun, lzRequest.TimeZoneIndex, rzErr)
                    ' Nothing means ReadSource has already added the error; the results stay
                    ' unset.
                    If lzTable IsNot Nothing Then
                        lzRequest.Results = New DataSet("EDS")
                        lzRequest.Results.Tables.Add(lzTable)
                    End If
                End If
            Case TypeOf rzRequest Is ServerRequest_ReconcileExternalDataSource
                ReconcileExternalDataSource(CType(rzRequest, ServerRequest_ReconcileExternalDataSource).ObjectID, rzErr)

            Case TypeOf rzRequest Is ServerRequest_ExtractDatabaseMaintenance
                ExtractDatabaseMaintenance(CType(rzRequest, ServerRequest_ExtractDatabaseMaintenance), rzErr)
            Case TypeOf rzRequest Is ServerRequest_EmailCustomRequest
                If CheckAdministrator("send mail", "", rzErr) Then SendMail(CType(rzRequest, ServerRequest_EmailCustomRequest).CimeraMailMessage, rzErr)
            Case Else
                Return False
        End Select
        Return True
    End Function

#Region " Scheduler "
    Private Sub ControlScheduler(ByVal rzRequest As ServerRequest_ControlScheduler, ByVal rzErr As ErrorInfo)
        If Not CheckAdministrator("start or stop the scheduler", "", rzErr) Then Return
        Dim lzScheduler As JobScheduler = JobScheduler.Get(mzManager.CimeraDb.DBID)
        If rzRequest.ActionRequired = ServerRequest_ControlScheduler.Action.Start Then lzScheduler.Start(mzManager) Else lzScheduler.Stop(mzManager)
        ' The scheduler's status after the action is returned in the request.
        rzRequest.Status = mzManager.SchedulerStatus
    End Sub
#End Region

#Region " External data sources "
    Private Sub SaveExternalDataSource(ByVal rzSource As ExternalDataSource, ByVal rblnNew As Boolean, ByVal rzErr As ErrorInfo)
        If Not CheckAdministrator("change external data sources", rzSource.ObjectID, rzErr) Then Return
        ' The source's item type must exist in the cache as an item type before anything is saved.
        If Not TypeOf ServerStore.GetCacheObject(mzManager, rzSource.ItemType) Is ItemType Then
            rzErr.AddError(CimeraServerError.CIS060(rzSource.ItemType))
            Return
        End If
        If rblnNew Then
            ' A new source gets a fresh ID with the "EXT" kind. An update must name a source
            ' already stored.
            rzSource.SetObjectID(ServerStore.NewObjectID(mzManager, "EXT"))
        ElseIf ServerStore.GetStoredObject(mzManager, ServerStore.KIND_EXTERNALDATASOURCE, rzSource.ObjectID) Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rzSource.ObjectID))
            Return
        End If
        ' Saved with the current user as owner, then logged as a create or update with the
        ' request's reason.
        ServerStore.SaveStoredObject(mzManager, ServerStore.KIND_EXTERNALDATASOURCE, rzSource.ObjectID, mzSession.UserObjectID, rzSource)
        ServerStore.LogActivity(mzManager, mzSession, If(rblnNew, Activity.ActivityType.Create, Activity.ActivityType.Update), rzSource.ObjectID, rzSource.Name, mzReason)
    End Sub

    ''' <summary>
    ''' An open connection to an external data source, or Nothing with the error added. ODBC
    ''' goes through the system's driver manager; OLE DB needs Windows.
    ''' </summary>
    Private Shared Function OpenSource(ByVal reType As ExternalDataSource.DataSourceType, ByVal rstrConnectionString As String, ByVal rzErr As ErrorInfo) As IDbConnection
        Dim lzConnection As IDbConnection = Nothing
        Try
            ' Each type maps to its ADO.NET connection class; OpenSource returns it already open.
            Select Case reType
                Case ExternalDataSource.DataSourceType.ODBC
                    lzConnection = New Odbc.OdbcConnection(rstrConnectionString)
                Case ExternalDataSource.DataSourceType.SQLITE
                    lzConnection = New Mono.Data.Sqlite.SqliteConnection(rstrConnectionString)
                Case ExternalDataSource.DataSourceType.SQLSERVER
                    lzConnection = New SqlClient.SqlConnection(rstrConnectionString)
                Case ExternalDataSource.DataSourceType.OLEDB
                    ' The presence of the Mono.Runtime type is how a Mono process is detected.
                    If Type.GetType("Mono.Runtime") IsNot Nothing Then
                        rzErr.AddError(CimeraServicesError.CIS110("OLEDB", "OLE DB providers exist on Windows only; this server runs on Mono. Use an ODBC connection string instead."))
                        Return Nothing
                    End If
                    lzConnection = New OleDb.OleDbConnection(rstrConnectionString)
                Case Else
                    rzErr.AddError(CimeraServicesError.CIS110(reType.ToString, "Unknown data source type"))
                    Return Nothing
            End Select
            lzConnection.Open()
            Return lzConnection
        Catch ex As Exception
            ' The half-made connection is disposed. SQL Server failures report only the message;
            ' other types carry the whole exception.
            If lzConnection IsNot Nothing Then lzConnection.Dispose()
            If reType = ExternalDataSource.DataSourceType.SQLSERVER Then
                rzErr.AddError(CimeraServicesError.CIS110("SQLSERVER", ex.Message))
            Else
                rzErr.AddError(CimeraServicesError.CIS111("connect", ex))
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs the source's SQL as it is written and returns its rows, or Nothing with the error
    ''' added. Each ? in the SQL (outside quotes) is a parameter that takes the time of the last
    ''' successful run in the source's time zone.
    ''' </summary>
    Private Shared Function ReadSource(ByVal reType As ExternalDataSource.DataSourceType, ByVal rstrConnectionString As String, ByVal rstrSQL As String, ByVal rdtmLastRunUTC As Date, ByVal rintTimeZoneIndex As Integer, ByVal rzErr As ErrorInfo) As DataTable
        Dim lzConnection As IDbConnection = OpenSource(reType, rstrConnectionString, rzErr)
        If lzConnection Is Nothing Then Return Nothing
        Try
            Using lzCmd As IDbCommand = lzConnection.CreateCommand()
                lzCmd.CommandText = rstrSQL
                ' With no earlier run, 1900-01-01 is used, so a query such as "WHERE Changed > ?"
                ' reads every row. Otherwise the UTC time is shifted into the source's time zone.
                Dim ldtmLastRun As Date = If(rdtmLastRunUTC = Date.MinValue, New Date(1900, 1, 1), SourceTime(rdtmLastRunUTC, rintTimeZoneIndex))
                Dim lchrQuote As Char = Nothing
                ' Adds one parameter per ? outside quotes, all with the same value. "d > ? AND n
                ' <> '?'" gets one parameter. A doubled quote inside a literal closes and reopens
                ' it, so 'it''s ?' keeps its ? inside.
                For Each lchr As Char In rstrSQL
                    If lchrQuote <> Nothing Then
                        If lchr = lchrQuote Then lchrQuote = Nothing
                    ElseIf lchr = "'"c OrElse lchr = """"c Then
                        lchrQuote = lchr
                    ElseIf lchr = "?"c Then
                        Dim lzParameter As IDbDataParameter = lzCmd.CreateParameter()
                        lzParameter.DbType = DbType.DateTime
                        lzParameter.Value = ldtmLastRun
                        lzCmd.Parameters.Add(lzParameter)
                    End If
                Next
                Dim lzTable As New DataTable("Results")
                Using lzReader As IDataReader = lzCmd.ExecuteReader()
                    ' DataTable.Load takes the columns and rows from the reader.
                    lzTable.Load(lzReader)
                End Using
                Return lzTable
            End Using
        Catch ex As Exception
            rzErr.AddError(CimeraServicesError.CIS111("query", ex))
            Return Nothing
        Finally
            ' The connection is disposed on every path, including a successful return.
            lzConnection.Dispose()
        End Try
    End Function

    ''' <summary>A UTC time in the time zone of the given index (UTC when there is none).</summary>
    Private Shared Function SourceTime(ByVal rdtmUTC As Date, ByVal rintTimeZoneIndex As Integer) As Date
        Dim lzZones As IList(Of TimeZoneInfo) = TimeZoneInfo.GetSystemTimeZones
        ' An index outside the system time zone list returns the UTC time unchanged; -1 is such an
        ' index.
        If rintTimeZoneIndex < 0 OrElse rintTimeZoneIndex >= lzZones.Count Then Return rdtmUTC
        Return TimeZoneInfo.ConvertTimeFromUtc(Date.SpecifyKind(rdtmUTC, DateTimeKind.Utc), lzZones(rintTimeZoneIndex))
    End Function

    ''' <summary>
    ''' Reads the source's rows into items of its item type. A column names a field by its ID or
    ''' its name (as a SQL name); the Name column is needed and finds the item a row belongs to.
    ''' A row whose item exists updates the fields that differ; a row of no item creates one when
    ''' the source's options allow it (with a Bucket column naming its bucket). The run's start
    ''' becomes the source's last successful run.
    ''' </summary>
    Private Sub ReconcileExternalDataSource(ByVal rstrObjectID As String, ByVal rzErr As ErrorInfo)
        If Not CheckAdministrator("reconcile external data sources", rstrObjectID, rzErr) Then Return
        Dim lzSO As SerializedObject = ServerStore.GetStoredObject(mzManager, ServerStore.KIND_EXTERNALDATASOURCE, rstrObjectID)
        If lzSO Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rstrObjectID))
            Return
        End If
        Dim lzSource As New ExternalDataSource(lzSO)
        Dim lzType As ItemType = ServiceHelpers.LoadCache(mzManager).CITypes(lzSource.ItemType)
        If lzType Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(lzSource.ItemType))
            Return
        End If
        ' Taken before reading, so rows changed during the run are read again next time.
        Dim ldtmStarted As Date = Date.UtcNow
        ServiceLog.AppendLine("Reconciling " & lzSource.ObjectID & " " & lzSource.Name & " into " & lzType.Name)
        Dim lzTable As DataTable = ReadSource(lzSource.Type, lzSource.ConnectionString, lzSource.SQL, lzSource.LastSuccessfulRunUTC, lzSource.TimeZoneIndex, rzErr)
        If lzTable Is Nothing Then Return

        Dim lzColumns As New Dictionary(Of DataColumn, String)
        For Each lzColumn As DataColumn In lzTable.Columns
            ' A column is matched to a field by ID, then by name, then by the field's SQL name
            ' ignoring case. A column matching none is logged and ignored.
            Dim lzField As FieldDef = If(lzType.CIFields(lzColumn.ColumnName), lzType.CIFields.FindByName(lzColumn.ColumnName))
            If lzField Is Nothing Then lzField = lzType.CIFields.ToList.Find(Function(lzDef) String.Equals(lzDef.Name.ToValidSqlObjectName, lzColumn.ColumnName, StringComparison.OrdinalIgnoreCase))
            If lzField Is Nothing Then
                ServiceLog.AppendLine("Column " & lzColumn.ColumnName & " names no field of " & lzType.Name & "; it is left out")
            Else
                lzColumns(lzColumn) = lzField.ID
            End If
        Next
        ' The Name column is the key linking rows to items; without it nothing can be matched.
        Dim lzNameColumn As DataColumn = lzColumns.FirstOrDefault(Function(lzPair) lzPair.Value = CIObject.FLD_NAME).Key
        If lzNameColumn Is Nothing Then
            rzErr.AddError(CimeraServicesError.CIS111("reconcile", New InvalidOperationException("No column of the SQL gives the item's Name")))
            Return
        End If

        Dim lzExisting As New Dictionary(Of String, CIObject)(StringComparer.OrdinalIgnoreCase)
        For Each lzCI As CIObject In ServerStore.GetItems(mzManager, New KeyList(lzType.ObjectID))
            ' Existing items are indexed by name, ignoring case, and versions are left out. Of two
            ' items with the same name, the later one read is kept.
            If Not TypeOf lzCI Is CIVersion Then lzExisting(lzCI.Fields.GetValue(CIObject.FLD_NAME)) = lzCI
        Next
        Dim lintCreated As Integer = 0, lintUpdated As Integer = 0, lintSame As Integer = 0
        For lintRow As Integer = 0 To lzTable.Rows.Count - 1
            Dim lzRow As DataRow = lzTable.Rows(lintRow)
            Dim lstrName As String = FieldText(lzRow(lzNameColumn))
            If lstrName = "" Then
                rzErr.AddError(CimeraServicesError.CIS112(CStr(lintRow + 1), "it has no name"))
                Continue For
            End If
            Dim lzCI As CIObject = Nothing
            If lzExisting.TryGetValue(lstrName, lzCI) Then
                ' A clone is changed so the cached item stays as it is. AcceptChanges clears
                ' earlier change flags, so IsChanged reflects only this row's values.
                lzCI = lzCI.Clone
                lzCI.Fields.AcceptChanges()
                For Each lzPair As KeyValuePair(Of DataColumn, String) In lzColumns
                    ' The bucket is not set on an update; a Bucket column only places new items.
                    If lzPair.Value <> CIObject.FLD_BUCKET Then lzCI.Fields.SetValue(lzPair.Value, FieldText(lzRow(lzPair.Key)))
                Next
                ' A row whose values equal the item's causes no update and is counted as left
                ' alone.
                If Not lzCI.Fields.Cast(Of FieldData).Any(Function(lzField) lzField.IsChanged) Then
                    lintSame += 1
                    Continue For
                End If
                Dim lzUpdate As New ServerRequest_UpdateCI(lzCI)
                UpdateCI(lzUpdate, False, rzErr)
                ' UpdateCI adds its own errors; only a returned item counts as updated.
                If lzUpdate.UpdatedCI IsNot Nothing Then lintUpdated += 1
            ElseIf (lzSource.Options And ExternalDataSource.ReconcileOptions.eCreateNew) <> 0 Then
                ' A bucket must be given, start with "BKT:" and be known to the cache.
                Dim lstrBucket As String = ""
                Dim lzBucketColumn As DataColumn = lzColumns.FirstOrDefault(Function(lzPair) lzPair.Value = CIObject.FLD_BUCKET).Key
                If lzBucketColumn IsNot Nothing Then lstrBucket = FieldText(lzRow(lzBucketColumn))
                ' An item outside every bucket is shown nowhere, so a row without a known bucket is left out.
                If Not lstrBucket.StartsWith("BKT:") OrElse Not ServerStore.CacheObjectExists(mzManager, lstrBucket) Then
                    rzErr.AddError(CimeraServicesError.CIS112(CStr(lintRow + 1), "its bucket '" & lstrBucket & "' is not known"))
                    Continue For
                End If
                Dim lzNew As New ServerRequest_GetNewCI(lstrBucket, lzType.ObjectID)
                GetNewCI(lzNew, rzErr)
                If lzNew.NewCI Is Nothing Then Continue For
                For Each lzPair As KeyValuePair(Of DataColumn, String) In lzColumns
                    ' Every mapped column, the bucket included, is set on the new item.
                    lzNew.NewCI.Fields.SetValue(lzPair.Value, FieldText(lzRow(lzPair.Key)))
                Next
                Dim lzCreate As New ServerRequest_CreateCI(lzNew.NewCI)
                CreateCI(lzCreate, rzErr)
                If lzCreate.CICreated IsNot Nothing Then
                    ' The new item is indexed so that a later row with the same name updates it
                    ' instead of creating a second.
                    lzExisting(lstrName) = lzCreate.CICreated
                    lintCreated += 1
                End If
            Else
                ' Without the create-new option, an unmatched row is counted as left alone.
                lintSame += 1
            End If
        Next
        ServiceLog.AppendLine(lzTable.Rows.Count & " rows: " & lintCreated & " items created, " & lintUpdated & " updated, " & lintSame & " left as they were")
        ' Any error above a warning keeps the previous last-run time, so the next run reads the
        ' same rows again.
        If rzErr.RC > RC_WARNING Then Return
        lzSource.LastSuccessfulRunUTC = ldtmStarted
        ' Saved with its existing owner, not the user who ran the reconcile.
        ServerStore.SaveStoredObject(mzManager, ServerStore.KIND_EXTERNALDATASOURCE, lzSource.ObjectID, ServerStore.GetStoredObjectOwner(mzManager, ServerStore.KIND_EXTERNALDATASOURCE, lzSource.ObjectID), lzSource)
    End Sub

    ''' <summary>A value of a source row as field text: dates as the server stores them.</summary>
    Private Shared Function FieldText(ByVal rzValue As Object) As String
        If rzValue Is Nothing OrElse TypeOf rzValue Is DBNull Then Return ""
        ' Dates use the server's stored format with invariant culture; other values use their
        ' invariant text, trimmed.
        If TypeOf rzValue Is Date Then Return CDate(rzValue).ToString(mcstrDateFormat, CultureInfo.InvariantCulture)
        Return Convert.ToString(rzValue, CultureInfo.InvariantCulture).Trim
    End Function
#End Region

#Region " Reporting database "
    ''' <summary>
    ''' Creates, updates or drops the tables of the reporting database, or returns its schema or
    ''' log. The run's log comes back in LogData.
    ''' </summary>
    Private Sub ExtractDatabaseMaintenance(ByVal rzRequest As ServerRequest_ExtractDatabaseMaintenance, ByVal rzErr As ErrorInfo)
        If Not CheckAdministrator("maintain the reporting database", "", rzErr) Then Return
        ' Nothing here means reporting is not enabled for this database.
        Dim lzDatabase As ReportingDatabase = ReportingServer.GetDatabase(mzManager.CimeraDb)
        If lzDatabase Is Nothing Then
            rzErr.AddError(CimeraServicesError.CIS102(mzManager.CimeraDb.DBID))
            Return
        End If
        ' No prefix means tables without one.
        Dim lstrPrefix As String = If(rzRequest.TablePrefix, "")
        Dim lsbLog As New StringBuilder
        Try
            Select Case rzRequest.eExtractDBAction
                Case ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.CreateExtractDB
                    lzDatabase.Create(lstrPrefix, mzManager, lsbLog)
                Case ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.ApplyUpdates
                    lzDatabase.ApplyUpdates(lstrPrefix, mzManager, lsbLog)
                Case ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.DropAllExtractTables
                    lzDatabase.DropAll(lstrPrefix, lsbLog)
                Case ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.GetLogData
                    lsbLog.Append(lzDatabase.ReadLog)
                Case ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.GetSchemaFromExtractDatabase
                    rzRequest.ExtractDBSchema = lzDatabase.SchemaFromExtractDB(lstrPrefix).ToXML.OuterXml
                Case ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.GetSchemaFromMetaData
                    rzRequest.ExtractDBSchema = ReportingDatabase.SchemaFromMetadata(lstrPrefix, mzManager).ToXML.OuterXml
            End Select
        Catch ex As Exception
            lsbLog.AppendLine(ex.Message)
            rzErr.AddError(CimeraServicesError.CIS103(rzRequest.TextDescription, ex))
        End Try
        rzRequest.LogData = lsbLog.ToString
        ' The same text goes into the job log, so a scheduled run records it too.
        ServiceLog.Append(rzRequest.LogData)
    End Sub
#End Region

#Region " Mail "
    ''' <summary>
    ''' Sends a message through the SMTP server of the SMTPServer setting (host or host:port,
    ''' port 25 by default). A message with no sender comes from the EmailAddressFrom setting.
    ''' </summary>
    Private Shared Sub SendMail(ByVal rzMessage As CimeraMailMessage, ByVal rzErr As ErrorInfo)
        Dim lstrServer As String = ServerServicesSettings.SMTPServer
        If String.IsNullOrEmpty(lstrServer) Then
            rzErr.AddError(CimeraServicesError.CIS120())
            Return
        End If
        Try
            Dim lintPort As Integer = 25
            ' A colon after the first character splits off the port: "host:587" uses port 587,
            ' plain "host" uses 25. A colon at position 0 is ignored.
            Dim lintColon As Integer = lstrServer.LastIndexOf(":"c)
            If lintColon > 0 Then
                lintPort = Integer.Parse(lstrServer.Substring(lintColon + 1), CultureInfo.InvariantCulture)
                lstrServer = lstrServer.Substring(0, lintColon)
            End If
            If rzMessage.From = "" Then rzMessage.From = ServerServicesSettings.EmailAddressFrom
            Using lzClient As New Net.Mail.SmtpClient(lstrServer, lintPort)
                ' The message is converted and disposed after sending; any failure, including a
                ' bad port, is added as CIS121.
                Using lzMail As Net.Mail.MailMessage = rzMessage.ToMailMessage
                    lzClient.Send(lzMail)
                End Using
            End Using
        Catch ex As Exception
            rzErr.AddError(CimeraServicesError.CIS121(ex))
        End Try
    End Sub
#End Region

End Class
