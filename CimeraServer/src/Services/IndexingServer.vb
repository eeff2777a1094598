Imports System.Threading
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The indexing server: keeps the full-text index of every started database marked Indexed in
''' CimeraDB.config, refreshing it from the items every poll period. The index query server
''' searches the same indexes.
''' </summary>
<ServiceModel.ServiceBehavior(InstanceContextMode:=ServiceModel.InstanceContextMode.Single, ConcurrencyMode:=ServiceModel.ConcurrencyMode.Multiple)>
Public Class IndexingServer
    Implements IIndexingServer

#Region " Declarations "
    ''' <summary>
    ''' Open indexes of every database, shared by all IndexingServer instances and by
    ''' IndexQueryServer through GetIndex. Keys are database IDs compared without regard to case,
    ''' and every read or write of the dictionary goes under mzLock.
    ''' </summary>
    Private Shared ReadOnly mzIndexes As New Dictionary(Of String, FullTextIndex)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly mzLock As New Object
    ''' <summary>
    ''' One shared refresh timer for all instances. Start creates it only when none exists, and Stop
    ''' disposes it only when the last started instance stops.
    ''' </summary>
    Private Shared mzTimer As Timer
    ''' <summary>
    ''' Count of instances whose Start has run without a matching Stop. The shared indexes and timer
    ''' are torn down only when this drops back to zero.
    ''' </summary>
    Private Shared mintStartedServers As Integer
    Friend Shared ReadOnly Log As New ServiceLog("IndexingManager")

    Private mzUpdateServer As IUpdateServer
    ''' <summary>
    ''' Per-instance flag, so calling Start twice on one instance counts once in mintStartedServers,
    ''' and calling Stop on an instance that never started does nothing.
    ''' </summary>
    Private mblnStarted As Boolean
#End Region

    Public Sub New(ByVal rzUpdateServer As IUpdateServer)
        mzUpdateServer = rzUpdateServer
    End Sub

    ''' <summary>The index of a database, or Nothing when it has none running.</summary>
    Friend Shared Function GetIndex(ByVal rstrDBID As String) As FullTextIndex
        Dim lzIndex As FullTextIndex = Nothing
        SyncLock mzLock
            ' A Nothing ID is looked up as "" because Dictionary.TryGetValue throws on a null key.
            ' An unknown ID leaves lzIndex as Nothing.
            mzIndexes.TryGetValue(If(rstrDBID, ""), lzIndex)
        End SyncLock
        Return lzIndex
    End Function

    ''' <summary>
    ''' Opens the index of each started, indexed database and brings it up to date; a database
    ''' whose index cannot be opened is a warning.
    ''' </summary>
    Public Function Start(ByRef rzErr As ErrorInfo) As Integer Implements IIndexingServer.Start
        ' Open failures are added to rzErr and the loop goes on, so rzErr.RC at the end reflects
        ' every database that failed.
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        SyncLock mzLock
            If mblnStarted Then Return RC_OK
            ' Only databases that are indexed and have no open index yet are opened. A database
            ' opened by an earlier instance is reused rather than opened again.
            For Each lzManager As CimeraDBManager In UpdateServer.DBManagers
                If lzManager.CimeraDb.IsIndexed AndAlso Not mzIndexes.ContainsKey(lzManager.CimeraDb.DBID) Then
                    Dim lzIndex As New FullTextIndex(lzManager.CimeraDb)
                    Try
                        lzIndex.Open()
                        mzIndexes(lzManager.CimeraDb.DBID) = lzIndex
                        Log.Write(lzManager.CimeraDb.DBID & ": index opened")
                    Catch ex As Exception
                        ' The half-opened index is closed and never added to mzIndexes, so
                        ' GetIndex returns Nothing for that database and queries report CIS101.
                        lzIndex.Close()
                        Log.Write(lzManager.CimeraDb.DBID & ": index could not be opened: " & ex.Message)
                        rzErr.AddError(CimeraServerError.CIS010(lzManager.CimeraDb.DBID, ex))
                    End Try
                End If
            Next
            ' The first timer tick comes one full poll period after Start, which is why RefreshAll
            ' is also called directly below.
            If mzTimer Is Nothing Then mzTimer = New Timer(AddressOf RefreshAll, Nothing, ServerServicesSettings.PollPeriodMs, ServerServicesSettings.PollPeriodMs)
            mblnStarted = True
            mintStartedServers += 1
        End SyncLock
        ' Runs outside mzLock, so the first refresh does not block GetIndex callers; RefreshAll
        ' itself takes the lock only briefly, through GetIndex.
        RefreshAll(Nothing)
        Return rzErr.RC
    End Function

    Public Function [Stop](ByRef rzErr As ErrorInfo) As Integer Implements IIndexingServer.Stop
        SyncLock mzLock
            If Not mblnStarted Then Return RC_OK
            mblnStarted = False
            mintStartedServers -= 1
            If mintStartedServers = 0 Then
                ' The timer is disposed before the indexes are closed, so no new tick starts on an
                ' index that is about to be closed.
                mzTimer.Dispose()
                mzTimer = Nothing
                For Each lzIndex As FullTextIndex In mzIndexes.Values
                    lzIndex.Close()
                Next
                mzIndexes.Clear()
                Log.Write("Indexing stopped")
            End If
        End SyncLock
        Return RC_OK
    End Function

    ''' <summary>
    ''' Timer callback, also called once by Start. Each database is looked up again through GetIndex
    ''' on every pass, so indexes added or cleared between ticks are picked up. Databases that are
    ''' not RUNNING are skipped until they are.
    ''' </summary>
    Private Shared Sub RefreshAll(ByVal rzState As Object)
        For Each lzManager As CimeraDBManager In UpdateServer.DBManagers
            Dim lzIndex As FullTextIndex = GetIndex(lzManager.CimeraDb.DBID)
            If lzIndex Is Nothing OrElse lzManager.Status <> CimeraServiceStatus.RUNNING Then Continue For
            ' Each database's refresh failure is caught and logged on its own, so one bad index
            ' does not stop the others. An exception escaping a Threading.Timer callback would
            ' bring down the process.
            Try
                Dim lintChanged As Integer = lzIndex.Refresh(lzManager)
                If lintChanged > 0 Then Log.Write(lzManager.CimeraDb.DBID & ": " & lintChanged & " objects indexed")
            Catch ex As Exception
                Log.Write(lzManager.CimeraDb.DBID & ": refresh failed: " & ex.Message)
            End Try
        Next
    End Sub

    Public Function GetStatus() As CimeraServiceStatus Implements IIndexingServer.GetStatus
        Return If(mblnStarted, CimeraServiceStatus.RUNNING, CimeraServiceStatus.Stopped)
    End Function

    Public Function GetSystemInfo(ByVal rstrDBID As String, ByRef zInfo As CimeraSystemInfo, ByRef rzErr As ErrorInfo) As Integer Implements IIndexingServer.GetSystemInfo
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        If zInfo Is Nothing Then zInfo = New CimeraSystemInfo
        ' An unknown database returns the manager lookup's error code and leaves zInfo with only
        ' its defaults.
        Dim lzManager As CimeraDBManager = UpdateServer.GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        zInfo.IndexingServerStatus = GetStatus()
        ' Integer division truncates, so a poll period of 1500 ms is reported as 1 second and
        ' anything under 1000 ms as 0.
        zInfo.IndexingServerConfig.UpdateServerPollPeriodSec = ServerServicesSettings.PollPeriodMs \ 1000
        zInfo.IndexingServerConfig.UpdateServerAddress = Environment.MachineName
        Dim lzIndex As FullTextIndex = GetIndex(rstrDBID)
        ' The indexing server can be RUNNING while this database's manager shows Stopped, when the
        ' database has no open index.
        zInfo.IndexingManagerStatus = If(lzIndex Is Nothing, CimeraServiceStatus.Stopped, CimeraServiceStatus.RUNNING)
        With zInfo.IndexingManagerConfig
            .LogFilePath = Log.FilePath
            .SMTPServer = ServerServicesSettings.SMTPServer
            .EmailAddressFrom = ServerServicesSettings.EmailAddressFrom
            .SleepPeriodMs = ServerServicesSettings.PollPeriodMs
            .TextExtensions = New Strings(ServerServicesSettings.TextExtensions)
        End With
        ' The message tells apart a database that is indexed but whose index failed to open or is
        ' not opened yet, and a database that is not indexed at all.
        If lzIndex Is Nothing Then zInfo.IndexingManagerError = If(lzManager.CimeraDb.IsIndexed, "<The index of '" & rstrDBID & "' is not open>", "<Cimera database '" & rstrDBID & "' does not have Indexing enabled>")
        zInfo.IndexingManagerLogRecentHistory = Log.RecentHistory
        Return RC_OK
    End Function

End Class

''' <summary>
''' The index query server: full-text searches and attachment previews for a logged-on session.
''' The index is brought up to date before each batch, so a search finds the items as they
''' stand. Only hits the user may read are returned; the others are counted as hidden.
''' </summary>
<ServiceModel.ServiceBehavior(InstanceContextMode:=ServiceModel.InstanceContextMode.Single, ConcurrencyMode:=ServiceModel.ConcurrencyMode.Multiple)>
Public Class IndexQueryServer
    Implements IIndexQueryServer

    ''' <summary>Hits per page of ServerRequest_IndexQueryGetPage.</summary>
    Public Const PageSize As Integer = 25

    Public Function Test() As String Implements IIndexQueryServer.Test
        Return "Cimera Index Query Server " & GetType(IndexQueryServer).Assembly.GetName.Version.ToString
    End Function

    ''' <summary>
    ''' Checks run in order: database given, database manager, session, index. The first failure
    ''' returns at once. After that, each request in the batch is handled in turn, errors from one
    ''' request do not stop the rest, and the combined RC is returned.
    ''' </summary>
    Public Function ProcessRequests(ByVal rzSecurityToken As SecurityToken, ByVal rzCimeraDb As CimeraDb, ByRef rzServerRequests As ServerRequests, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IIndexQueryServer.ProcessRequests
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            If rzCimeraDb Is Nothing Then Return rzErr.AddError(CimeraServerError.CIS011(""))
            Dim lzManager As CimeraDBManager = UpdateServer.GetDBManager(rzCimeraDb.DBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC
            Dim lzSession As ServerSession = UpdateServer.GetSession(rzSecurityToken, lzManager.CimeraDb.DBID, rzErr)
            If lzSession Is Nothing Then Return rzErr.RC
            Dim lzIndex As FullTextIndex = IndexingServer.GetIndex(lzManager.CimeraDb.DBID)
            If lzIndex Is Nothing Then Return rzErr.AddError(CimeraServicesError.CIS101(lzManager.CimeraDb.DBID))
            ' Refreshed synchronously before any request in the batch, so hits reflect the current
            ' items.
            lzIndex.Refresh(lzManager)

            Dim lzReadPermitted As ReadPermittedBucketsAndItemTypes
            Dim lzTypeIDs As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' Read permissions, the item-type name-to-ObjectID map and the status are all taken
            ' under the manager's SyncRoot as one snapshot, then used without the lock for the
            ' whole batch.
            SyncLock lzManager.SyncRoot
                lzReadPermitted = ServerStore.GetReadPermitted(lzManager, lzSession.UserObjectID, lzSession.IsAdministrator, ServerStore.GetMemberPrivileges(lzManager, lzSession.UserObjectID))
                For Each lzType As ItemType In ServerStore.GetCacheObjectsOfClass(Of ItemType)(lzManager)
                    lzTypeIDs(lzType.Name) = lzType.ObjectID
                Next
                rzStatus = ServerStore.StatusOf(lzManager)
            End SyncLock

            For Each lzRequest As ServerRequest In rzServerRequests.List
                Dim lzBuckets As Dictionary(Of String, String) = Nothing
                ' Administrators see every hit. Others need read rights on the hit's item type,
                ' and also on its bucket unless the bucket is "". The lambda reads the variable
                ' lzBuckets as it stands when FromHits calls it, after Search, not when the lambda
                ' is made.
                Dim lzMayRead As Func(Of IndexQueryResult, Boolean) =
                    Function(lzHit) lzSession.IsAdministrator OrElse
                        (lzReadPermitted.IsUserAllowedToViewItemType(CType(lzHit, IndexQueryResult_Item).ItemType) AndAlso
                         (lzBuckets(lzHit.ObjectID) = "" OrElse lzReadPermitted.IsUserAllowedToViewBucket(lzBuckets(lzHit.ObjectID))))
                Select Case True
                    Case TypeOf lzRequest Is ServerRequest_IndexQuery
                        Dim lzQuery As ServerRequest_IndexQuery = CType(lzRequest, ServerRequest_IndexQuery)
                        Dim lzHits As List(Of IndexQueryResult) = lzIndex.Search(lzQuery.QueryString, lzTypeIDs, lzBuckets)
                        lzQuery.Results = IndexQueryPage.FromHits(lzHits, lzQuery.ResultStartPoint, lzQuery.ResultsRequired, lzMayRead)
                    Case TypeOf lzRequest Is ServerRequest_IndexQueryGetPage
                        Dim lzGetPage As ServerRequest_IndexQueryGetPage = CType(lzRequest, ServerRequest_IndexQueryGetPage)
                        ' The search is run again from the query string kept in the earlier
                        ' results, so a page reflects the index after this batch's refresh.
                        Dim lzHits As List(Of IndexQueryResult) = lzIndex.Search(lzGetPage.Results.QueryString, lzTypeIDs, lzBuckets)
                        ' Page numbers start at zero: page 2 skips 2 × 25 = 50 hits and asks for
                        ' the next 25.
                        lzGetPage.Page = IndexQueryPage.FromHits(lzHits, lzGetPage.PageNumber * PageSize, PageSize, lzMayRead)
                    Case TypeOf lzRequest Is ServerRequest_IndexQueryGetAttachmentPreview
                        Dim lzPreview As ServerRequest_IndexQueryGetAttachmentPreview = CType(lzRequest, ServerRequest_IndexQueryGetAttachmentPreview)
                        lzPreview.HighlitText = lzIndex.Preview(lzPreview.Query, lzPreview.ILMID)
                        ' A missing preview adds error CIS090 for that ILMID, and the batch goes
                        ' on with the next request.
                        If lzPreview.HighlitText Is Nothing Then rzErr.AddError(CimeraServerError.CIS090(lzPreview.ILMID))
                    Case Else
                        rzErr.AddError(CimeraServerError.CIS070(lzRequest.GetType.Name, "Index Query Server"))
                End Select
            Next
            Return rzErr.RC
        Catch ex As Exception
            ' Any unexpected exception becomes CIS001, so the caller always gets an RC rather than
            ' a fault.
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

End Class
