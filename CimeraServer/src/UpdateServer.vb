Imports System.Security.Cryptography
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The update server: starts the databases listed in CimeraDB.config, logs users on by
''' challenge and response, serves the metadata cache and processes batches of update requests,
''' each batch in one transaction. In LOCAL mode the session holds it in-process; the query and
''' file servers reach the same databases and sessions through the shared members. A host serves
''' one instance to every caller at once (what it shares, it locks itself).
''' </summary>
<ServiceModel.ServiceBehavior(InstanceContextMode:=ServiceModel.InstanceContextMode.Single, ConcurrencyMode:=ServiceModel.ConcurrencyMode.Multiple)>
Public Class UpdateServer
    Implements IUpdateServer

#Region " Declarations "
    Private Shared ReadOnly mzManagers As New Dictionary(Of String, CimeraDBManager)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly mzSessions As New Dictionary(Of String, ServerSession)
    Private Shared ReadOnly mzLock As New Object
    Private Shared mintStartedServers As Integer

    Private mblnLocalMode As Boolean
    Private mblnUseWindowsAuthentication As Boolean
    Private mblnStarted As Boolean
#End Region

    ''' <summary>
    ''' rblnLocalMode: held in-process by the client. rblnUseWindowsAuthentication: callers are
    ''' known by their Windows account rather than by a Cimera password.
    ''' </summary>
    Public Sub New(ByVal rblnLocalMode As Boolean, ByVal rblnUseWindowsAuthentication As Boolean)
        mblnLocalMode = rblnLocalMode
        mblnUseWindowsAuthentication = rblnUseWindowsAuthentication
    End Sub

#Region " Shared state "
    Friend Shared ReadOnly Property DBManagers() As List(Of CimeraDBManager)
        Get
            SyncLock mzLock
                Return New List(Of CimeraDBManager)(mzManagers.Values)
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The started manager of a database, or Nothing with CIS011 added to rzErr.
    ''' </summary>
    Friend Shared Function GetDBManager(ByVal rstrDBID As String, ByVal rzErr As ErrorInfo) As CimeraDBManager
        Dim lzManager As CimeraDBManager = Nothing
        SyncLock mzLock
            mzManagers.TryGetValue(If(rstrDBID, ""), lzManager)
        End SyncLock
        If lzManager Is Nothing OrElse lzManager.Status <> CimeraServiceStatus.RUNNING Then
            rzErr.AddError(CimeraServerError.CIS011(rstrDBID))
            Return Nothing
        End If
        Return lzManager
    End Function

    ''' <summary>
    ''' The logged-on session a security token names, or Nothing with CIS042 added to rzErr. The
    ''' token must carry the session's key and the session must belong to the database.
    ''' </summary>
    Friend Shared Function GetSession(ByVal rzToken As SecurityToken, ByVal rstrDBID As String, ByVal rzErr As ErrorInfo) As ServerSession
        Dim lzSession As ServerSession = Nothing
        If rzToken IsNot Nothing Then
            SyncLock mzLock
                mzSessions.TryGetValue(If(rzToken.SessionID, ""), lzSession)
            End SyncLock
        End If
        If lzSession Is Nothing OrElse Not lzSession.Authenticated _
        OrElse lzSession.SessionKey <> rzToken.SessionKey _
        OrElse Not String.Equals(lzSession.DBID, rstrDBID, StringComparison.OrdinalIgnoreCase) Then
            rzErr.AddError(CimeraServerError.CIS042())
            Return Nothing
        End If
        Return lzSession
    End Function

    ''' <summary>
    ''' True while a session is logged on (an item it holds stays held until then, or until the hold lapses).
    ''' </summary>
    Friend Shared Function IsSessionOpen(ByVal rstrSessionID As String) As Boolean
        Dim lzSession As ServerSession = Nothing
        SyncLock mzLock
            mzSessions.TryGetValue(If(rstrSessionID, ""), lzSession)
        End SyncLock
        Return lzSession IsNot Nothing AndAlso lzSession.Authenticated
    End Function
#End Region

#Region " Start and stop "
    ''' <summary>
    ''' Starts every enabled database of CimeraDB.config; one that cannot be started is a warning,
    ''' none started an error. Databases are started once however many servers share the
    ''' process, and stopped when the last of them stops.
    ''' </summary>
    Public Function Start(ByRef rzErr As ErrorInfo) As Integer
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            SyncLock mzLock
                If mblnStarted Then Return RC_OK
                For Each lzDb As CimeraDb In CimeraDBConfig.Load()
                    If lzDb.Enabled AndAlso Not mzManagers.ContainsKey(lzDb.DBID) Then
                        Dim lzManager As New CimeraDBManager(lzDb)
                        If lzManager.Start(rzErr) = RC_OK Then mzManagers(lzDb.DBID) = lzManager
                    End If
                Next
                If mzManagers.Count = 0 Then Return rzErr.AddError(CimeraServerError.CIS012())
                mblnStarted = True
                mintStartedServers += 1
            End SyncLock
            Return rzErr.RC
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

    Public Function [Stop](ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Stop
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        SyncLock mzLock
            If Not mblnStarted Then Return RC_OK
            mblnStarted = False
            mintStartedServers -= 1
            If mintStartedServers = 0 Then
                For Each lzManager As CimeraDBManager In mzManagers.Values
                    lzManager.Stop()
                Next
                mzManagers.Clear()
                mzSessions.Clear()
            End If
        End SyncLock
        Return RC_OK
    End Function

    Public Function StartCimeraDBManager(ByVal rstrDBID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.StartCimeraDBManager
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Dim lzManager As CimeraDBManager = Nothing
        SyncLock mzLock
            mzManagers.TryGetValue(rstrDBID, lzManager)
        End SyncLock
        If lzManager Is Nothing Then Return rzErr.AddError(CimeraServerError.CIS011(rstrDBID))
        Return lzManager.Start(rzErr)
    End Function

    Public Function StopCimeraDBManager(ByVal rstrDBID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.StopCimeraDBManager
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        lzManager.Stop()
        Return RC_OK
    End Function

    Public Function PauseCimeraDBManager(ByVal rstrDBID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.PauseCimeraDBManager
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        lzManager.Pause()
        Return RC_OK
    End Function
#End Region

#Region " Status "
    Public Function Test() As String Implements IUpdateServer.Test
        Return "Cimera Update Server " & GetType(UpdateServer).Assembly.GetName.Version.ToString & If(mblnStarted, " running", " stopped")
    End Function

    Public Function GetStatus() As CimeraStatus.DBStatus Implements IUpdateServer.GetStatus
        For Each lzManager As CimeraDBManager In DBManagers
            If lzManager.Status = CimeraServiceStatus.RUNNING Then Return CimeraStatus.DBStatus.OK
        Next
        Return CimeraStatus.DBStatus.Stopped
    End Function

    Public Function UseWindowsAuthentication() As Boolean Implements IUpdateServer.UseWindowsAuthentication
        Return mblnUseWindowsAuthentication
    End Function

    Public Function GetSystemStatus(ByVal rstrDBID As String, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetSystemStatus
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        rzStatus = ServerStore.StatusOf(lzManager)
        Return RC_OK
    End Function

    Public Function GetSystemInfo(ByVal rstrDBID As String, ByRef zInfo As CimeraSystemInfo, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetSystemInfo
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        If zInfo Is Nothing Then zInfo = New CimeraSystemInfo
        zInfo.DBInfo_ConfigFilePath = CimeraServerSettings.ConfigFilePath
        JobScheduler.AddSystemInfo(lzManager, zInfo)
        Return RC_OK
    End Function

    Public Function GetSchedulerStatus(ByVal rstrDBID As String, ByRef reStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetSchedulerStatus
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
        If lzManager Is Nothing Then Return rzErr.RC
        reStatus = lzManager.SchedulerStatus
        Return RC_OK
    End Function
#End Region

#Region " Databases "
    ''' <summary>
    ''' The started databases; given a userid, only those where that user exists.
    ''' </summary>
    Public Function GetDBList(ByRef rzDBInfos As CimeraDbCollection, ByVal rstrWindowsUserID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetDBList
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            rzDBInfos = New CimeraDbCollection
            For Each lzManager As CimeraDBManager In DBManagers
                SyncLock lzManager.SyncRoot
                    If lzManager.Status = CimeraServiceStatus.RUNNING Then
                        If String.IsNullOrEmpty(rstrWindowsUserID) OrElse ServerStore.FindUserSecurity(lzManager, UseridOf(rstrWindowsUserID)) IsNot Nothing Then
                            rzDBInfos.Add(lzManager.CimeraDb)
                        End If
                    End If
                End SyncLock
            Next
            Return RC_OK
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

    ''' <summary>
    ''' The caller's Windows account: over WCF the identity of the operation's security context
    ''' (blank when the call carries none), in the process (LOCAL mode) the process's own account.
    ''' </summary>
    Public Function GetAuthenticatedUser(ByRef rstrWindowsUserID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetAuthenticatedUser
        If ServiceModel.OperationContext.Current Is Nothing Then
            rstrWindowsUserID = Environment.UserDomainName & "\" & Environment.UserName
        Else
            Dim lzCaller As ServiceModel.ServiceSecurityContext = ServiceModel.ServiceSecurityContext.Current
            rstrWindowsUserID = If(lzCaller Is Nothing OrElse lzCaller.WindowsIdentity Is Nothing, "", lzCaller.WindowsIdentity.Name)
        End If
        Return RC_OK
    End Function

    ''' <summary>
    ''' A Windows account (DOMAIN\user) names the Cimera user with the same userid.
    ''' </summary>
    Private Shared Function UseridOf(ByVal rstrWindowsUserID As String) As String
        Return rstrWindowsUserID.Substring(rstrWindowsUserID.LastIndexOf("\"c) + 1).ToUpper
    End Function
#End Region

#Region " Logon "
    ''' <summary>
    ''' First half of a password logon. Returns a new challenge (the session ID) and, encrypted
    ''' with the key of the user's password, the challenge and a new session key joined by "|".
    ''' Only a caller who knows the password can read the session key.
    ''' </summary>
    Public Function Security_RequestLogon(ByVal rstrDBID As String, ByVal rstrUserid As String, ByRef rstrSessionID As String, ByRef rstrEncryptedSessionKey As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Security_RequestLogon
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC
            Dim lzUserSec As UserSecurityRecord
            SyncLock lzManager.SyncRoot
                lzUserSec = ServerStore.FindUserSecurity(lzManager, If(rstrUserid, "").Trim.ToUpper)
            End SyncLock
            If lzUserSec Is Nothing OrElse Not lzUserSec.IsEnabled OrElse String.IsNullOrEmpty(lzUserSec.PasswordKey) Then
                Return rzErr.AddError(CimeraServerError.CIS041())
            End If

            Dim lzSession As New ServerSession
            lzSession.SessionID = NewRandomString()
            lzSession.SessionKey = NewRandomString()
            lzSession.DBID = lzManager.CimeraDb.DBID
            lzSession.UserObjectID = lzUserSec.UserObjectID
            lzSession.Userid = lzUserSec.Userid
            lzSession.IsAdministrator = lzUserSec.IsAdministrator
            AddSession(lzSession)

            rstrSessionID = lzSession.SessionID
            rstrEncryptedSessionKey = SecurityServices.Encrypt(lzSession.SessionID & "|" & lzSession.SessionKey, lzUserSec.PasswordKey)
            Return RC_OK
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Second half of a password logon: the challenge encrypted with the session key proves the
    ''' caller read the session key, so the pending challenge becomes a session.
    ''' </summary>
    Public Function Security_AuthenticateLogon(ByVal rstrDBID As String, ByVal rstrSessionID As String, ByVal rstrAuthenticationKey As String, ByRef rzCimeraDb As CimeraDb, ByRef rzUser As User, ByRef rzPrivileges As MemberPrivileges, ByRef rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Security_AuthenticateLogon
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC

            Dim lzSession As ServerSession = Nothing
            SyncLock mzLock
                mzSessions.TryGetValue(If(rstrSessionID, ""), lzSession)
            End SyncLock
            If lzSession Is Nothing OrElse lzSession.Authenticated OrElse lzSession.IsChallengeExpired _
            OrElse Not String.Equals(lzSession.DBID, lzManager.CimeraDb.DBID, StringComparison.OrdinalIgnoreCase) Then
                Return rzErr.AddError(CimeraServerError.CIS041())
            End If

            Dim lstrAnswer As String = Nothing
            Try
                lstrAnswer = SecurityServices.Decrypt(rstrAuthenticationKey, lzSession.SessionKey)
            Catch exCrypto As CryptographicException
            End Try
            If lstrAnswer <> lzSession.SessionID Then
                RemoveSession(lzSession.SessionID)
                Return rzErr.AddError(CimeraServerError.CIS041())
            End If

            Return OpenSession(lzManager, lzSession, rzCimeraDb, rzUser, rzPrivileges, rzReadPermittedBucketsAndItemTypes, rzStatus, rzErr)
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Logon of the caller's Windows account, with no password: the Cimera user of the same
    ''' userid. The session key is "SSPI".
    ''' </summary>
    Public Function Security_LogonAuthenticatedUser(ByVal rstrDBID As String, ByRef rstrSessionID As String, ByRef rzCimeraDb As CimeraDb, ByRef rzUser As User, ByRef rzMemberPrivileges As MemberPrivileges, ByRef rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Security_LogonAuthenticatedUser
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC
            Dim lstrWindowsUser As String = ""
            GetAuthenticatedUser(lstrWindowsUser, rzErr)
            Dim lzUserSec As UserSecurityRecord
            SyncLock lzManager.SyncRoot
                lzUserSec = ServerStore.FindUserSecurity(lzManager, UseridOf(lstrWindowsUser))
            End SyncLock
            If lzUserSec Is Nothing OrElse Not lzUserSec.IsEnabled Then Return rzErr.AddError(CimeraServerError.CIS043(lstrWindowsUser))

            Dim lzSession As New ServerSession
            lzSession.SessionID = NewRandomString()
            lzSession.SessionKey = "SSPI"
            lzSession.DBID = lzManager.CimeraDb.DBID
            lzSession.UserObjectID = lzUserSec.UserObjectID
            lzSession.Userid = lzUserSec.Userid
            lzSession.IsAdministrator = lzUserSec.IsAdministrator
            AddSession(lzSession)
            rstrSessionID = lzSession.SessionID
            Return OpenSession(lzManager, lzSession, rzCimeraDb, rzUser, rzMemberPrivileges, rzReadPermittedBucketsAndItemTypes, rzStatus, rzErr)
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Marks the session logged on, records the logon in the transaction log and returns what the
    ''' client keeps for the session.
    ''' </summary>
    Private Function OpenSession(ByVal rzManager As CimeraDBManager, ByVal rzSession As ServerSession, ByRef rzCimeraDb As CimeraDb, ByRef rzUser As User, ByRef rzPrivileges As MemberPrivileges, ByRef rzReadPermitted As ReadPermittedBucketsAndItemTypes, ByRef rzStatus As CimeraStatus, ByVal rzErr As ErrorInfo) As Integer
        SyncLock rzManager.SyncRoot
            rzUser = ServerStore.GetUser(rzManager, rzSession.UserObjectID)
            rzPrivileges = ServerStore.GetMemberPrivileges(rzManager, rzSession.UserObjectID)
            rzReadPermitted = ServerStore.GetReadPermitted(rzManager, rzSession.UserObjectID, rzSession.IsAdministrator, rzPrivileges)
            rzManager.BeginTransaction()
            Try
                ServerStore.LogActivity(rzManager, rzSession, Activity.ActivityType.LoggedOn, rzSession.UserObjectID, Nothing, Nothing)
                rzManager.CommitTransaction()
            Catch
                rzManager.RollbackTransaction()
                Throw
            End Try
            rzStatus = ServerStore.StatusOf(rzManager)
        End SyncLock
        rzCimeraDb = rzManager.CimeraDb
        rzSession.Authenticated = True
        rzSession.Started = Date.UtcNow
        Return RC_OK
    End Function

    Private Shared Sub AddSession(ByVal rzSession As ServerSession)
        SyncLock mzLock
            For Each lzOld As ServerSession In New List(Of ServerSession)(mzSessions.Values)
                If lzOld.IsChallengeExpired Then mzSessions.Remove(lzOld.SessionID)
            Next
            mzSessions(rzSession.SessionID) = rzSession
        End SyncLock
    End Sub

    Private Shared Sub RemoveSession(ByVal rstrSessionID As String)
        SyncLock mzLock
            mzSessions.Remove(rstrSessionID)
        End SyncLock
    End Sub

    Private Shared Function NewRandomString() As String
        Dim lbytRandom(23) As Byte
        Using lzRng As RandomNumberGenerator = RandomNumberGenerator.Create()
            lzRng.GetBytes(lbytRandom)
        End Using
        Return Convert.ToBase64String(lbytRandom).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function
#End Region

#Region " Cache "
    Public Function GetEntireCache(ByVal rstrDBID As String, ByRef rzCacheObjects As CacheObjects, ByRef rintCacheLevel As Integer, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetEntireCache
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC
            SyncLock lzManager.SyncRoot
                rintCacheLevel = lzManager.CacheLevel
                rzCacheObjects = ServerStore.GetCacheObjects(lzManager, -1)
            End SyncLock
            Return RC_OK
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

    ''' <summary>
    ''' The cache objects changed above the caller's level, and the IDs of those deleted above it
    ''' as one comma-separated list; rintCacheLevel comes back as the database's level.
    ''' </summary>
    Public Function GetCacheUpdates(ByVal rstrDBID As String, ByRef rzCacheObjects As CacheObjects, ByRef rstrDeletedObjectsList As String, ByRef rintCacheLevel As Integer, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetCacheUpdates
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC
            SyncLock lzManager.SyncRoot
                Dim lintFromLevel As Integer = rintCacheLevel
                rintCacheLevel = lzManager.CacheLevel
                rzCacheObjects = ServerStore.GetCacheObjects(lzManager, lintFromLevel)
                rstrDeletedObjectsList = ServerStore.GetDeletedCacheObjectIDs(lzManager, lintFromLevel).ToString
            End SyncLock
            Return RC_OK
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function
#End Region

#Region " Requests "
    ''' <summary>
    ''' Runs a batch of requests for the session's user in one transaction: the customer
    ''' pre-processing exit, each request, the post-processing exit, then commit (or rollback when
    ''' anything failed) and the post-commit exit. Objects the requests touched come back in
    ''' rzObjectBucket and the database's cache level in rzStatus.
    ''' </summary>
    Public Function ProcessRequests(ByVal rzSecurityToken As SecurityToken, ByVal rstrDBID As String, ByRef rzServerRequests As ServerRequests, ByVal rzReason As ReasonInfo, ByRef rzObjectBucket As LiveObjects, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.ProcessRequests
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            Dim lzManager As CimeraDBManager = GetDBManager(rstrDBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC
            Dim lzSession As ServerSession = GetSession(rzSecurityToken, lzManager.CimeraDb.DBID, rzErr)
            If lzSession Is Nothing Then Return rzErr.RC

            rzObjectBucket = New LiveObjects
            Dim lzProcessor As New RequestProcessor(lzSession)
            Dim lzCreds As UserCredentials = RequestProcessor.CredentialsOf(lzManager, lzSession)
            Dim lzNotifications As New NotificationList
            Dim lzExitData As New ExitData
            SyncLock lzManager.SyncRoot
                lzManager.BeginTransaction()
                Dim lblnCommitted As Boolean = False
                Try
                    Dim lzPreArgs As New UpdateServerPreProcExitArgs(lzProcessor, lzCreds, lzSession.SessionID, lzManager, rzServerRequests, lzNotifications, rzReason, rzObjectBucket, lzExitData)
                    If CustomerExits.UpdateServerPreProc(lzPreArgs, rzErr) <= RC_WARNING Then
                        lzProcessor.ProcessRequests(lzCreds, lzSession.SessionID, lzManager, rzServerRequests, lzNotifications, rzReason, rzObjectBucket, lzExitData, rzErr)
                    End If
                    If rzErr.RC <= RC_WARNING Then
                        Dim lzPostArgs As New UpdateServerPostProcExitArgs(lzProcessor, lzCreds, lzSession.SessionID, lzManager, rzServerRequests, lzNotifications, rzReason, rzObjectBucket, lzExitData)
                        CustomerExits.UpdateServerPostProc(lzPostArgs, rzErr)
                    End If
                    If rzErr.RC <= RC_WARNING Then
                        lzManager.CommitTransaction()
                        lblnCommitted = True
                    End If
                Finally
                    If Not lblnCommitted Then lzManager.RollbackTransaction()
                End Try
                If lblnCommitted Then
                    CustomerExits.UpdateServerPostCommit(New UpdateServerPostCommitExitArgs(lzCreds, lzSession.SessionID, lzManager, rzServerRequests, lzNotifications, rzReason, rzObjectBucket, lzExitData), rzErr)
                End If
                ' The read permissions go back too: a bucket or item type made here is not yet in
                ' the set the client was given at logon.
                rzStatus = ServerStore.StatusOf(lzManager, ServerStore.GetReadPermitted(lzManager, lzSession.UserObjectID, lzSession.IsAdministrator, ServerStore.GetMemberPrivileges(lzManager, lzSession.UserObjectID)))
            End SyncLock
            Return rzErr.RC
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function
#End Region

End Class
