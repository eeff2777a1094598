Imports System.Configuration
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server

''' <summary>
''' Serves the Cimera servers over WCF net.tcp at the paths the client session builds. One update
''' server is started for the databases of CimeraDB.config; the query and file servers reach the
''' same databases through it; the indexing and reporting servers work beside it. Each service is
''' one AddService line in Start.
''' </summary>
Public Class ServerHost

#Region " Declarations "
    Private mstrAddress As String
    Private mintUpdateServerPort As Integer
    Private mintQueryServerPort As Integer
    Private mintIndexingServerPort As Integer
    Private mintReportingServerPort As Integer
    Private mblnUseWindowsAuthentication As Boolean
    Private mzUpdateServer As UpdateServer
    Private mzIndexingServer As IndexingServer
    Private mzReportingServer As ReportingServer
    Private ReadOnly mzHosts As New List(Of ServiceHost)
    Private ReadOnly mzSharedPorts As New Dictionary(Of Integer, PortSharing)
    Private ReadOnly mzLog As IO.TextWriter
#End Region

    Public Sub New(ByVal rstrAddress As String, ByVal rintUpdateServerPort As Integer, ByVal rintQueryServerPort As Integer,
                   ByVal rintIndexingServerPort As Integer, ByVal rintReportingServerPort As Integer,
                   ByVal rblnUseWindowsAuthentication As Boolean, ByVal rzLog As IO.TextWriter)
        mstrAddress = rstrAddress
        mintUpdateServerPort = rintUpdateServerPort
        mintQueryServerPort = rintQueryServerPort
        mintIndexingServerPort = rintIndexingServerPort
        mintReportingServerPort = rintReportingServerPort
        mblnUseWindowsAuthentication = rblnUseWindowsAuthentication
        mzLog = rzLog
    End Sub

    ''' <summary>
    ''' A host with the settings of the application config file (see App.config).
    ''' </summary>
    Public Shared Function FromConfig(ByVal rzLog As IO.TextWriter) As ServerHost
        Return New ServerHost(GetSetting("Address", "127.0.0.1"), CInt(GetSetting("UpdateServerPort", "8123")), CInt(GetSetting("QueryServerPort", "8124")),
                              CInt(GetSetting("IndexingServerPort", "8125")), CInt(GetSetting("ReportingServerPort", "8126")),
                              CBool(GetSetting("UseWindowsAuthentication", "False")), rzLog)
    End Function

    Private Shared Function GetSetting(ByVal rstrKey As String, ByVal rstrDefault As String) As String
        Dim lstrValue As String = ConfigurationManager.AppSettings(rstrKey)
        If String.IsNullOrEmpty(lstrValue) OrElse lstrValue.Trim = "" Then Return rstrDefault
        Return lstrValue.Trim
    End Function

    ''' <summary>
    ''' Starts the databases and opens every service. On a failure everything opened is closed again.
    ''' </summary>
    Public Function Start(ByRef rzErr As ErrorInfo) As Integer
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        If mblnUseWindowsAuthentication AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
            ' Mono's net.tcp has no Windows stream security: its channels would run unsecured.
            Log("Windows authentication cannot be negotiated on Mono: users log on by userid and password")
            mblnUseWindowsAuthentication = False
        End If
        mzUpdateServer = New UpdateServer(False, mblnUseWindowsAuthentication)
        mzIndexingServer = New IndexingServer(mzUpdateServer)
        mzReportingServer = New ReportingServer(mzUpdateServer)
        Dim eRC As Integer = mzUpdateServer.Start(rzErr)
        If eRC <= RC_WARNING Then eRC = Math.Max(eRC, mzIndexingServer.Start(rzErr))
        If eRC <= RC_WARNING Then eRC = Math.Max(eRC, mzReportingServer.Start(rzErr))
        If eRC > RC_WARNING Then
            [Stop]()
            Return eRC
        End If
        Log("Databases from " & CimeraServerSettings.ConfigFilePath)
        Try
            AddService(GetType(IUpdateServer), mzUpdateServer, mintUpdateServerPort, "/CimeraServer", False)
            AddService(GetType(IUploadFiles), New FileUploadServer, mintUpdateServerPort, "/CimeraServerStream", True)
            AddService(GetType(IQueryServer), New QueryServer, mintQueryServerPort, "/CimeraQueryServer", False)
            AddService(GetType(IDownloadFiles), New FileDownloadServer, mintQueryServerPort, "/CimeraQueryServerStream", True)
            AddService(GetType(IIndexingServer), mzIndexingServer, mintIndexingServerPort, "/CimeraIndexingServer", False)
            AddService(GetType(IIndexQueryServer), New IndexQueryServer, mintIndexingServerPort, "/CimeraIndexQueryServer", False)
            AddService(GetType(IReportingServer), mzReportingServer, mintReportingServerPort, "/CimeraReportingServer", False)
            For Each lzSharing As PortSharing In mzSharedPorts.Values
                lzSharing.Start()
            Next
        Catch ex As Exception
            [Stop]()
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
        Return eRC
    End Function

    ''' <summary>
    ''' Closes every service and stops the databases.
    ''' </summary>
    Public Sub [Stop]()
        For Each lzSharing As PortSharing In mzSharedPorts.Values
            lzSharing.Stop()
        Next
        mzSharedPorts.Clear()
        For Each lzHost As ServiceHost In mzHosts
            If lzHost.State = CommunicationState.Opened Then
                lzHost.Close()
            Else
                lzHost.Abort()
            End If
        Next
        mzHosts.Clear()
        If mzReportingServer IsNot Nothing Then mzReportingServer.Stop(New ErrorInfo)
        If mzIndexingServer IsNot Nothing Then mzIndexingServer.Stop(New ErrorInfo)
        If mzUpdateServer IsNot Nothing Then mzUpdateServer.Stop(New ErrorInfo)
        mzReportingServer = Nothing
        mzIndexingServer = Nothing
        mzUpdateServer = Nothing
    End Sub

    Private Sub AddService(ByVal rzContract As Type, ByVal rzServer As Object, ByVal rintPort As Integer, ByVal rstrPath As String, ByVal rblnStreamed As Boolean)
        Dim lstrUri As String = "net.tcp://" & mstrAddress & ":" & rintPort & rstrPath
        ' The service listens on a loopback port of its own; the shared public port passes it its connections.
        Dim lzListenUri As New Uri("net.tcp://127.0.0.1:" & PortSharing.FreePort() & rstrPath)
        If Not mzSharedPorts.ContainsKey(rintPort) Then mzSharedPorts(rintPort) = New PortSharing(Net.IPAddress.Parse(mstrAddress), rintPort)
        mzSharedPorts(rintPort).AddService(rstrPath, lzListenUri)
        Dim lzHost As New ServiceHost(rzServer)
        ' One server object answers every call; the servers keep their shared state under locks.
        Dim lzBehavior As ServiceBehaviorAttribute = lzHost.Description.Behaviors.Find(Of ServiceBehaviorAttribute)()
        lzBehavior.InstanceContextMode = InstanceContextMode.Single
        lzBehavior.ConcurrencyMode = ConcurrencyMode.Multiple
        lzHost.AddServiceEndpoint(rzContract, GetBinding(mblnUseWindowsAuthentication, rblnStreamed), New Uri(lstrUri), lzListenUri)
        mzHosts.Add(lzHost)
        lzHost.Open()
        Log("Serving " & rzContract.Name & " at " & lstrUri)
    End Sub

    ''' <summary>
    ''' The binding the client proxies use: no transport security unless Windows authentication is
    ''' on; the file services stream their content.
    ''' </summary>
    Private Shared Function GetBinding(ByVal rblnUseWindowsAuthentication As Boolean, ByVal rblnStreamed As Boolean) As Channels.Binding
        Dim lzBinding As New NetTcpBinding(If(rblnUseWindowsAuthentication, SecurityMode.Transport, SecurityMode.None))
        If rblnUseWindowsAuthentication Then lzBinding.Security.Transport.ClientCredentialType = TcpClientCredentialType.Windows
        lzBinding.MaxReceivedMessageSize = Integer.MaxValue
        lzBinding.MaxBufferSize = Integer.MaxValue
        lzBinding.ReaderQuotas = Xml.XmlDictionaryReaderQuotas.Max
        lzBinding.SendTimeout = TimeSpan.FromMinutes(10)
        lzBinding.ReceiveTimeout = TimeSpan.FromMinutes(10)
        If rblnStreamed Then lzBinding.TransferMode = TransferMode.Streamed
        ' Mono's transaction flow channel leaves an ambient transaction on the thread that opens it,
        ' which a later database connection there would join; no transaction flows, so it is left out.
        Dim lzCustom As New Channels.CustomBinding(lzBinding)
        lzCustom.Elements.Remove(lzCustom.Elements.Find(Of Channels.TransactionFlowBindingElement)())
        Return lzCustom
    End Function

    Private Sub Log(ByVal rstrText As String)
        If mzLog IsNot Nothing Then mzLog.WriteLine(Now.ToString("HH:mm:ss") & " " & rstrText)
    End Sub

End Class
