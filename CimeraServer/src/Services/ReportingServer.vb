Imports System.Text
Imports System.Threading
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The reporting server: keeps the reporting database of every started database that has one
''' enabled (a ReportingDatabase element in CimeraDB.config) up to date with the items, applying
''' the changes every poll period.
''' </summary>
<ServiceModel.ServiceBehavior(InstanceContextMode:=ServiceModel.InstanceContextMode.Single, ConcurrencyMode:=ServiceModel.ConcurrencyMode.Multiple)>
Public Class ReportingServer
    Implements IReportingServer

#Region " Declarations "
    ''' <summary>
    ''' One ReportingDatabase per DBID, ignoring case. The timer, the maintenance requests and every
    ''' caller share its SyncRoot.
    ''' </summary>
    Private Shared ReadOnly mzDatabases As New Dictionary(Of String, ReportingDatabase)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly mzLock As New Object
    Private Shared mzTimer As Timer
    ''' <summary>
    ''' Counts started instances; the shared timer lives while this is above zero.
    ''' </summary>
    Private Shared mintStartedServers As Integer
    Friend Shared ReadOnly Log As New ServiceLog("ReportingManager")

    Private mzUpdateServer As IUpdateServer
    Private mblnStarted As Boolean
#End Region

    Public Sub New(ByVal rzUpdateServer As IUpdateServer)
        mzUpdateServer = rzUpdateServer
    End Sub

    ''' <summary>
    ''' The reporting database of a database with reporting enabled, whether or not the reporting
    ''' server is running (the maintenance requests work on it either way); Nothing otherwise.
    ''' </summary>
    Friend Shared Function GetDatabase(ByVal rzCimeraDb As CimeraDb) As ReportingDatabase
        ' Reporting-disabled databases return before locking. Otherwise the instance is created on
        ' first request and reused.
        If Not rzCimeraDb.IsReportingDbEnabled Then Return Nothing
        SyncLock mzLock
            Dim lzDatabase As ReportingDatabase = Nothing
            If Not mzDatabases.TryGetValue(rzCimeraDb.DBID, lzDatabase) Then
                lzDatabase = New ReportingDatabase(rzCimeraDb)
                mzDatabases(rzCimeraDb.DBID) = lzDatabase
            End If
            Return lzDatabase
        End SyncLock
    End Function

    Public Function Test() As String Implements IReportingServer.Test
        Return "Cimera Reporting Server " & GetType(ReportingServer).Assembly.GetName.Version.ToString & If(mblnStarted, " running", " stopped")
    End Function

    ''' <summary>
    ''' Brings the reporting database of each started database with reporting enabled up to
    ''' date; one that fails is a warning.
    ''' </summary>
    Public Function Start(ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.Start
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        SyncLock mzLock
            ' A second Start on a started instance does nothing.
            If mblnStarted Then Return RC_OK
            mblnStarted = True
            mintStartedServers += 1
            ' The timer first fires after one poll period and then every period; the loop below
            ' does the first pass at once.
            If mzTimer Is Nothing Then mzTimer = New Timer(AddressOf UpdateAll, Nothing, ServerServicesSettings.PollPeriodMs, ServerServicesSettings.PollPeriodMs)
        End SyncLock
        ' Runs outside mzLock, so a long update does not hold up Stop or GetDatabase.
        For Each lzManager As CimeraDBManager In UpdateServer.DBManagers
            ' A failure becomes an error whose inner message is the log's recent history.
            If Not UpdateOne(lzManager) Then rzErr.AddError(CimeraServerError.CIS010(lzManager.CimeraDb.DBID & " (reporting)", New ApplicationException(Log.RecentHistory)))
        Next
        Return rzErr.RC
    End Function

    Public Function [Stop](ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.Stop
        SyncLock mzLock
            If Not mblnStarted Then Return RC_OK
            mblnStarted = False
            mintStartedServers -= 1
            ' When the last instance stops, the timer is disposed and the databases are forgotten;
            ' the next GetDatabase makes new ones.
            If mintStartedServers = 0 Then
                mzTimer.Dispose()
                mzTimer = Nothing
                mzDatabases.Clear()
                Log.Write("Reporting stopped")
            End If
        End SyncLock
        Return RC_OK
    End Function

    ''' <summary>
    ''' Timer callback on a pool thread. Runs can overlap when one outlasts the period;
    ''' ApplyUpdates' locks keep each database's runs one at a time.
    ''' </summary>
    Private Shared Sub UpdateAll(ByVal rzState As Object)
        For Each lzManager As CimeraDBManager In UpdateServer.DBManagers
            UpdateOne(lzManager)
        Next
    End Sub

    ''' <summary>Applies the item changes to one reporting database; False when that failed.</summary>
    Private Shared Function UpdateOne(ByVal rzManager As CimeraDBManager) As Boolean
        Dim lzDatabase As ReportingDatabase = GetDatabase(rzManager.CimeraDb)
        ' Nothing to do counts as success: reporting is disabled, or the database manager is not
        ' running.
        If lzDatabase Is Nothing OrElse rzManager.Status <> CimeraServiceStatus.RUNNING Then Return True
        Dim lsbLog As New StringBuilder
        Try
            ' Timed updates always use tables without a prefix.
            lzDatabase.ApplyUpdates("", rzManager, lsbLog)
            ' The run's lines are joined with "; " into one log entry.
            Log.Write(rzManager.CimeraDb.DBID & ": " & lsbLog.ToString.Trim.Replace(Environment.NewLine, "; "))
            Return True
        Catch ex As Exception
            Log.Write(rzManager.CimeraDb.DBID & ": update failed: " & ex.Message)
            Return False
        End Try
    End Function

    Public Function GetReportingManagerStatus(ByVal rstrDBID As String, ByRef reStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.GetReportingManagerStatus
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Dim lzManager As CimeraDBManager = UpdateServer.GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        ' RUNNING only when this server has started and the database has reporting enabled.
        reStatus = If(mblnStarted AndAlso lzManager.CimeraDb.IsReportingDbEnabled, CimeraServiceStatus.RUNNING, CimeraServiceStatus.Stopped)
        Return RC_OK
    End Function

    Public Function GetStatus() As CimeraServiceStatus Implements IReportingServer.GetStatus
        Return If(mblnStarted, CimeraServiceStatus.RUNNING, CimeraServiceStatus.Stopped)
    End Function

    Public Function GetSystemInfo(ByVal rstrDBID As String, ByRef zInfo As CimeraSystemInfo, ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.GetSystemInfo
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        If zInfo Is Nothing Then zInfo = New CimeraSystemInfo
        Dim lzManager As CimeraDBManager = UpdateServer.GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        zInfo.ReportingServerStatus = GetStatus()
        ' Integer division: 1500 ms is reported as 1 second.
        zInfo.ReportingServerConfig.UpdateServerPollPeriodSec = ServerServicesSettings.PollPeriodMs \ 1000
        zInfo.ReportingServerConfig.UpdateServerAddress = Environment.MachineName
        GetReportingManagerStatus(rstrDBID, zInfo.ReportingManagerStatus, rzErr)
        With zInfo.ReportingManagerConfig
            .LogFilePath = Log.FilePath
            .SMTPServer = ServerServicesSettings.SMTPServer
            .EmailAddressFrom = ServerServicesSettings.EmailAddressFrom
            .SleepPeriodMs = ServerServicesSettings.PollPeriodMs
        End With
        If Not lzManager.CimeraDb.IsReportingDbEnabled Then zInfo.ReportingManagerError = "<Cimera database '" & rstrDBID & "' does not have Reporting enabled>"
        zInfo.ReportingManagerLogRecentHistory = Log.RecentHistory
        Return RC_OK
    End Function

End Class
