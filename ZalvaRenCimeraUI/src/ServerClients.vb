Imports System.ServiceModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server

''' <summary>
''' The net.tcp bindings of the Cimera services and the making of the proxies Session uses
''' (Common's CloseProxy/AbortProxy close them).
''' </summary>
Public Module ServerProxy

    ''' <summary>
    ''' Windows authentication uses transport security with Windows credentials; otherwise the
    ''' channel is unsecured and the userid/password logon does the checking. Streamed bindings
    ''' carry the file upload and download services.
    ''' </summary>
    Public Function GetBinding(ByVal rblnUseWindowsAuthentication As Boolean, ByVal rblnStreamed As Boolean) As Channels.Binding
        ' Windows authentication selects transport security. Otherwise the binding has no security
        ' at all.
        Dim zBinding As New NetTcpBinding(If(rblnUseWindowsAuthentication, SecurityMode.Transport, SecurityMode.None))
        ' Windows client credentials are set only together with transport security.
        If rblnUseWindowsAuthentication Then zBinding.Security.Transport.ClientCredentialType = TcpClientCredentialType.Windows
        ' The size limits are raised to their maximum so that large replies, such as a whole
        ' cache, are not rejected at WCF's default 64 KB message size.
        zBinding.MaxReceivedMessageSize = Integer.MaxValue
        zBinding.MaxBufferSize = Integer.MaxValue
        zBinding.ReaderQuotas = Xml.XmlDictionaryReaderQuotas.Max
        ' Both timeouts are ten minutes, for calls that are slow to send or to answer.
        zBinding.SendTimeout = TimeSpan.FromMinutes(10)
        zBinding.ReceiveTimeout = TimeSpan.FromMinutes(10)
        ' Only the upload and download clients pass True. All other clients stay buffered.
        If rblnStreamed Then zBinding.TransferMode = TransferMode.Streamed
        ' Mono's transaction flow channel leaves an ambient transaction on the thread that opens it,
        ' which a later database connection there would join; no transaction flows, so it is left out.
        Dim zCustom As New Channels.CustomBinding(zBinding)
        ' Callers get the CustomBinding rather than the NetTcpBinding. It holds the binding's
        ' elements minus the transaction flow element.
        zCustom.Elements.Remove(zCustom.Elements.Find(Of Channels.TransactionFlowBindingElement)())
        Return zCustom
    End Function

    ''' <summary>
    ''' TClient must derive from ClientBase of TContract and also implement TContract, or the cast
    ''' below fails. The return value is RC_OK, or the code from rzErr.AddError. rzProxy is assigned
    ''' only on success.
    ''' </summary>
    Friend Function GetClient(Of TClient As {ClientBase(Of TContract)}, TContract As Class)(ByRef rzProxy As TContract, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean,
                                                                                        ByVal rzCredentials As Net.NetworkCredential, ByVal rblnStreamed As Boolean, ByRef rzErr As ErrorInfo) As Integer
        Try
            ' Activator needs a public constructor on TClient that takes a Binding and an
            ' EndpointAddress. Every client class below declares one.
            Dim zClient As TClient = CType(Activator.CreateInstance(GetType(TClient), GetBinding(rblnUseWindowsAuthentication, rblnStreamed), New EndpointAddress(rstrUri)), TClient)
            ' Credentials are applied whenever they are given, although only Windows transport
            ' security uses them.
            If rzCredentials IsNot Nothing Then zClient.ClientCredentials.Windows.ClientCredential = rzCredentials
            ' On Mono with Windows authentication, the behaviour is added so that each call fails
            ' with a ProtocolException before anything is sent.
            If rblnUseWindowsAuthentication AndAlso NoWindowsStreamSecurity.IsNeeded Then zClient.Endpoint.Behaviors.Add(New NoWindowsStreamSecurity)
            ' A generic TClient cannot be converted to TContract directly, so it goes through
            ' Object first.
            rzProxy = CType(CObj(zClient), TContract)
            Return RC_OK
        Catch ex As Exception
            ' Any failure while building the client, including a missing constructor or a failed
            ' cast, is recorded in rzErr. No channel is opened here, so connection faults surface
            ' on the first call.
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

End Module

''' <summary>
''' This is the client of the update server: status, cache, logon and request processing. Every
''' member forwards to Channel, and ByRef arguments are filled from the reply.
''' </summary>
Public Class UpdateServerClient
    Inherits ClientBase(Of IUpdateServer)
    Implements IUpdateServer

    ''' <summary>
    ''' Activator.CreateInstance in ServerProxy.GetClient calls this constructor.
    ''' </summary>
    Public Sub New(ByVal rzBinding As Channels.Binding, ByVal rzAddress As EndpointAddress)
        MyBase.New(rzBinding, rzAddress)
    End Sub

    Public Shared Function GetClient(ByRef rzProxy As IUpdateServer, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzCredentials As Net.NetworkCredential, ByRef rzErr As ErrorInfo) As Integer
        ' The update server uses a buffered binding.
        Return ServerProxy.GetClient(Of UpdateServerClient, IUpdateServer)(rzProxy, rstrUri, rblnUseWindowsAuthentication, rzCredentials, False, rzErr)
    End Function

    Public Function Test() As String Implements IUpdateServer.Test
        Return Channel.Test()
    End Function
    Public Function GetStatus() As CimeraStatus.DBStatus Implements IUpdateServer.GetStatus
        Return Channel.GetStatus()
    End Function
    Public Function UseWindowsAuthentication() As Boolean Implements IUpdateServer.UseWindowsAuthentication
        Return Channel.UseWindowsAuthentication()
    End Function
    Public Function GetAuthenticatedUser(ByRef rstrWindowsUserID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetAuthenticatedUser
        Return Channel.GetAuthenticatedUser(rstrWindowsUserID, rzErr)
    End Function
    Public Function GetDBList(ByRef rzDBInfos As CimeraDbCollection, ByVal rstrWindowsUserID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetDBList
        Return Channel.GetDBList(rzDBInfos, rstrWindowsUserID, rzErr)
    End Function
    Public Function [Stop](ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Stop
        Return Channel.Stop(rzErr)
    End Function
    Public Function StartCimeraDBManager(ByVal rstrDBID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.StartCimeraDBManager
        Return Channel.StartCimeraDBManager(rstrDBID, rzErr)
    End Function
    Public Function StopCimeraDBManager(ByVal rstrDBID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.StopCimeraDBManager
        Return Channel.StopCimeraDBManager(rstrDBID, rzErr)
    End Function
    Public Function PauseCimeraDBManager(ByVal rstrDBID As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.PauseCimeraDBManager
        Return Channel.PauseCimeraDBManager(rstrDBID, rzErr)
    End Function
    Public Function GetSystemStatus(ByVal rstrDBID As String, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetSystemStatus
        Return Channel.GetSystemStatus(rstrDBID, rzStatus, rzErr)
    End Function
    Public Function GetEntireCache(ByVal rstrDBID As String, ByRef rzCacheObjects As CacheObjects, ByRef rintCacheLevel As Integer, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetEntireCache
        Return Channel.GetEntireCache(rstrDBID, rzCacheObjects, rintCacheLevel, rzErr)
    End Function
    Public Function GetCacheUpdates(ByVal rstrDBID As String, ByRef rzCacheObjects As CacheObjects, ByRef rstrDeletedObjectsList As String, ByRef rintCacheLevel As Integer, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetCacheUpdates
        ' The client passes in the cache level it holds and receives updated objects, deleted IDs
        ' and the new level in the ByRef arguments.
        Return Channel.GetCacheUpdates(rstrDBID, rzCacheObjects, rstrDeletedObjectsList, rintCacheLevel, rzErr)
    End Function
    Public Function Security_LogonAuthenticatedUser(ByVal rstrDBID As String, ByRef rstrSessionID As String, ByRef rzCimeraDb As CimeraDb, ByRef rzUser As User, ByRef rzMemberPrivileges As MemberPrivileges,
                                                    ByRef rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Security_LogonAuthenticatedUser
        Return Channel.Security_LogonAuthenticatedUser(rstrDBID, rstrSessionID, rzCimeraDb, rzUser, rzMemberPrivileges, rzReadPermittedBucketsAndItemTypes, rzStatus, rzErr)
    End Function
    ''' <summary>
    ''' Logon by userid and password takes two calls. This one returns a session ID and an encrypted
    ''' session key, and Security_AuthenticateLogon then sends an authentication key for that
    ''' session.
    ''' </summary>
    Public Function Security_RequestLogon(ByVal rstrDBID As String, ByVal rstrUserid As String, ByRef rstrSessionID As String, ByRef rstrEncryptedSessionKey As String, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Security_RequestLogon
        Return Channel.Security_RequestLogon(rstrDBID, rstrUserid, rstrSessionID, rstrEncryptedSessionKey, rzErr)
    End Function
    Public Function Security_AuthenticateLogon(ByVal rstrDBID As String, ByVal rstrSessionID As String, ByVal rstrAuthenticationKey As String, ByRef rzCimeraDb As CimeraDb, ByRef rzUser As User,
                                               ByRef rzPrivileges As MemberPrivileges, ByRef rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.Security_AuthenticateLogon
        Return Channel.Security_AuthenticateLogon(rstrDBID, rstrSessionID, rstrAuthenticationKey, rzCimeraDb, rzUser, rzPrivileges, rzReadPermittedBucketsAndItemTypes, rzStatus, rzErr)
    End Function
    Public Function ProcessRequests(ByVal rzSecurityToken As SecurityToken, ByVal rstrDBID As String, ByRef rzServerRequests As ServerRequests, ByVal rzReason As ReasonInfo,
                                    ByRef rzObjectBucket As LiveObjects, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.ProcessRequests
        Return Channel.ProcessRequests(rzSecurityToken, rstrDBID, rzServerRequests, rzReason, rzObjectBucket, rzStatus, rzErr)
    End Function
    Public Function GetSystemInfo(ByVal rstrDBID As String, ByRef zInfo As CimeraSystemInfo, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetSystemInfo
        Return Channel.GetSystemInfo(rstrDBID, zInfo, rzErr)
    End Function
    Public Function GetSchedulerStatus(ByVal rstrDBID As String, ByRef reStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer Implements IUpdateServer.GetSchedulerStatus
        Return Channel.GetSchedulerStatus(rstrDBID, reStatus, rzErr)
    End Function
End Class

''' <summary>
''' The query server is called with the database and read permissions rather than a database ID, and
''' its replies come back in ByRef arguments.
''' </summary>
Public Class QueryServerClient
    Inherits ClientBase(Of IQueryServer)
    Implements IQueryServer

    Public Sub New(ByVal rzBinding As Channels.Binding, ByVal rzAddress As EndpointAddress)
        MyBase.New(rzBinding, rzAddress)
    End Sub

    Public Shared Function GetClient(ByRef rzProxy As IQueryServer, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzCredentials As Net.NetworkCredential, ByRef rzErr As ErrorInfo) As Integer
        Return ServerProxy.GetClient(Of QueryServerClient, IQueryServer)(rzProxy, rstrUri, rblnUseWindowsAuthentication, rzCredentials, False, rzErr)
    End Function

    Public Function Test() As String Implements IQueryServer.Test
        Return Channel.Test()
    End Function
    Public Function ProcessRequests(ByVal rzSecurityToken As SecurityToken, ByVal rzCimeraDb As CimeraDb, ByRef rzServerRequests As ServerRequests, ByVal rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes,
                                    ByRef rzObjectBucket As LiveObjects, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IQueryServer.ProcessRequests
        Return Channel.ProcessRequests(rzSecurityToken, rzCimeraDb, rzServerRequests, rzReadPermittedBucketsAndItemTypes, rzObjectBucket, rzStatus, rzErr)
    End Function
End Class

''' <summary>
''' Unlike the query server call, the index query server's ProcessRequests takes no read permissions
''' and returns no object bucket.
''' </summary>
Public Class IndexQueryServerClient
    Inherits ClientBase(Of IIndexQueryServer)
    Implements IIndexQueryServer

    Public Sub New(ByVal rzBinding As Channels.Binding, ByVal rzAddress As EndpointAddress)
        MyBase.New(rzBinding, rzAddress)
    End Sub

    Public Shared Function GetClient(ByRef rzProxy As IIndexQueryServer, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzCredentials As Net.NetworkCredential, ByRef rzErr As ErrorInfo) As Integer
        Return ServerProxy.GetClient(Of IndexQueryServerClient, IIndexQueryServer)(rzProxy, rstrUri, rblnUseWindowsAuthentication, rzCredentials, False, rzErr)
    End Function

    Public Function Test() As String Implements IIndexQueryServer.Test
        Return Channel.Test()
    End Function
    Public Function ProcessRequests(ByVal rzSecurityToken As SecurityToken, ByVal rzCimeraDb As CimeraDb, ByRef rzServerRequests As ServerRequests, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IIndexQueryServer.ProcessRequests
        Return Channel.ProcessRequests(rzSecurityToken, rzCimeraDb, rzServerRequests, rzStatus, rzErr)
    End Function
End Class

''' <summary>
''' The indexing server client offers Start, Stop, status and system info, and it has no Test call.
''' </summary>
Public Class IndexingServerClient
    Inherits ClientBase(Of IIndexingServer)
    Implements IIndexingServer

    Public Sub New(ByVal rzBinding As Channels.Binding, ByVal rzAddress As EndpointAddress)
        MyBase.New(rzBinding, rzAddress)
    End Sub

    Public Shared Function GetClient(ByRef rzProxy As IIndexingServer, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzCredentials As Net.NetworkCredential, ByRef rzErr As ErrorInfo) As Integer
        Return ServerProxy.GetClient(Of IndexingServerClient, IIndexingServer)(rzProxy, rstrUri, rblnUseWindowsAuthentication, rzCredentials, False, rzErr)
    End Function

    Public Function Start(ByRef rzErr As ErrorInfo) As Integer Implements IIndexingServer.Start
        Return Channel.Start(rzErr)
    End Function
    Public Function [Stop](ByRef rzErr As ErrorInfo) As Integer Implements IIndexingServer.Stop
        Return Channel.Stop(rzErr)
    End Function
    Public Function GetStatus() As CimeraServiceStatus Implements IIndexingServer.GetStatus
        Return Channel.GetStatus()
    End Function
    Public Function GetSystemInfo(ByVal rstrDBID As String, ByRef zInfo As CimeraSystemInfo, ByRef rzErr As ErrorInfo) As Integer Implements IIndexingServer.GetSystemInfo
        Return Channel.GetSystemInfo(rstrDBID, zInfo, rzErr)
    End Function
End Class

''' <summary>
''' This client controls the reporting service and reads the reporting manager's status for one
''' database.
''' </summary>
Public Class ReportingServerClient
    Inherits ClientBase(Of IReportingServer)
    Implements IReportingServer

    Public Sub New(ByVal rzBinding As Channels.Binding, ByVal rzAddress As EndpointAddress)
        MyBase.New(rzBinding, rzAddress)
    End Sub

    Public Shared Function GetClient(ByRef rzProxy As IReportingServer, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzCredentials As Net.NetworkCredential, ByRef rzErr As ErrorInfo) As Integer
        Return ServerProxy.GetClient(Of ReportingServerClient, IReportingServer)(rzProxy, rstrUri, rblnUseWindowsAuthentication, rzCredentials, False, rzErr)
    End Function

    Public Function Test() As String Implements IReportingServer.Test
        Return Channel.Test()
    End Function
    Public Function Start(ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.Start
        Return Channel.Start(rzErr)
    End Function
    Public Function [Stop](ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.Stop
        Return Channel.Stop(rzErr)
    End Function
    Public Function GetReportingManagerStatus(ByVal rstrDBID As String, ByRef reStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.GetReportingManagerStatus
        Return Channel.GetReportingManagerStatus(rstrDBID, reStatus, rzErr)
    End Function
    Public Function GetStatus() As CimeraServiceStatus Implements IReportingServer.GetStatus
        Return Channel.GetStatus()
    End Function
    Public Function GetSystemInfo(ByVal rstrDBID As String, ByRef zInfo As CimeraSystemInfo, ByRef rzErr As ErrorInfo) As Integer Implements IReportingServer.GetSystemInfo
        Return Channel.GetSystemInfo(rstrDBID, zInfo, rzErr)
    End Function
End Class

Public Class FileUploadServerClient
    Inherits ClientBase(Of IUploadFiles)
    Implements IUploadFiles

    Public Sub New(ByVal rzBinding As Channels.Binding, ByVal rzAddress As EndpointAddress)
        MyBase.New(rzBinding, rzAddress)
    End Sub

    Public Shared Function GetClient(ByRef rzProxy As IUploadFiles, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzCredentials As Net.NetworkCredential, ByRef rzErr As ErrorInfo) As Integer
        ' Uploads pass True for a streamed binding, so a file is sent as a stream rather than
        ' buffered whole.
        Return ServerProxy.GetClient(Of FileUploadServerClient, IUploadFiles)(rzProxy, rstrUri, rblnUseWindowsAuthentication, rzCredentials, True, rzErr)
    End Function

    Public Sub UploadFile(ByVal rzRemoteFile As Server.NewRemoteFile) Implements IUploadFiles.UploadFile
        Channel.UploadFile(rzRemoteFile)
    End Sub
End Class

Public Class FileDownloadServerClient
    Inherits ClientBase(Of IDownloadFiles)
    Implements IDownloadFiles

    Public Sub New(ByVal rzBinding As Channels.Binding, ByVal rzAddress As EndpointAddress)
        MyBase.New(rzBinding, rzAddress)
    End Sub

    Public Shared Function GetClient(ByRef rzProxy As IDownloadFiles, ByVal rstrUri As String, ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzCredentials As Net.NetworkCredential, ByRef rzErr As ErrorInfo) As Integer
        ' Downloads also use the streamed binding, so the returned RemoteFile arrives as a stream.
        Return ServerProxy.GetClient(Of FileDownloadServerClient, IDownloadFiles)(rzProxy, rstrUri, rblnUseWindowsAuthentication, rzCredentials, True, rzErr)
    End Function

    Public Function DownloadFile(ByVal rzRequest As DownloadRequest) As RemoteFile Implements IDownloadFiles.DownloadFile
        Return Channel.DownloadFile(rzRequest)
    End Function
End Class
