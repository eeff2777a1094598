' Holds one client's connection and logon state for a Cimera database and routes almost every
' server operation through itself. Connect either starts in-process servers, when the server DLL
' sits beside the application, or records remote net.tcp server names and probes them. After that,
' LogonDomain, LogonAuthenticatedUser or Logon establish a session ID and key, fill in the user,
' privileges, read permissions and database, and can start a local cache. Most public operations
' wrap one ServerRequest in a ServerRequests list and hand it to ProcessUpdateServerRequests,
' ProcessQueryServerRequests or ProcessIndexQueryServerRequests, then read the result back from
' the first request in the list. Those three methods get a fresh proxy per call, close it on
' success or abort it on failure, map transport exceptions to ErrorInfo entries, feed returned
' objects into the cache and raise events. Integer return codes above RC_WARNING mean failure, and
' Busy and NotBusy bracket the longer calls.
Imports ZalvaRen.Cimera.Common
Imports System.ServiceModel
Imports ZalvaRen.Cimera
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.Common.Interfaces
Imports ZalvaRen.Cimera.Common.Searching

Public Class Session

    ' Session ---------------------------------------
    Private mstrSessionID As String
    ''' <summary>
    ''' Paired with mstrSessionID in every SecurityToken built by GetSecurityToken. Logon stores the
    ''' key decrypted from the server's challenge reply, LogonAuthenticatedUser stores the literal
    ''' "SSPI", and Logout empties it. mstrSessionID itself is filled only by a successful logon,
    ''' and IsLoggedIn tests nothing else.
    ''' </summary>
    Private mstrSessionKey As String

    'Database...
    Private mzCimeraDb As CimeraDb = Nothing

    'Server...
    Private mzWindowsCredentials As Net.NetworkCredential = Nothing
    ''' <summary>
    ''' Passed to every remote proxy factory in the Get...Server methods. The remote Connect sets it
    ''' True before its first probe and clears it if that probe raises a ProtocolException;
    ''' Disconnect resets it to False.
    ''' </summary>
    Private mblnUseWindowsAuthentication As Boolean
    ''' <summary>
    ''' Server names and ports are set only by the remote Connect overload, and Disconnect blanks
    ''' the names. An empty name means that server was not given, and the display-name and
    ''' availability properties then fall back to "Local" in local mode or "None" otherwise.
    ''' </summary>
    Private mstrUpdateServerName As String
    Private mintUpdateServerPort As Integer
    Private mstrQueryServerName As String
    Private mintQueryServerPort As Integer
    Private mstrIndexingServerName As String
    Private mintIndexingServerPort As Integer
    Private mstrReportingServerName As String
    Private mintReportingServerPort As Integer

    ''' <summary>
    ''' These are filled only by the local Connect overload. A non-Nothing update server is exactly
    ''' what IsInLocalMode tests, so while it exists every Get...Server method hands out these
    ''' in-process objects instead of building remote clients.
    ''' </summary>
    Private mzLocalUpdateServer As IUpdateServer
    Private mzLocalIndexingServer As IIndexingServer
    Private mzLocalReportingServer As IReportingServer

    ''' <summary>
    ''' Filled only by the remote Connect, and only when the probe found Windows authentication
    ''' switched off; Disconnect sets it back to Nothing.
    ''' </summary>
    Private mzDBList As CimeraDbCollection
    ' ------------------------------------------------

    ' Current user -------
    Private mzUser As User
    ''' <summary>
    ''' Group memberships and roles of the logged-on user, read by GetGroupsICanPublishTo and
    ''' GetWorkflowGroupsIBelongTo. Both return an empty collection while it is Nothing, which is
    ''' the state before logon and after Logout.
    ''' </summary>
    Private mzMemberPrivileges As MemberPrivileges

    ''' <summary>
    ''' Sent with most query-server requests. It is set at logon and replaced whenever a
    ''' query-server or update-server reply carries a status with a non-Nothing permission set.
    ''' </summary>
    Private mzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes

    'The active local cache.  Only in use after the user has logged on to an active DB.
    Private WithEvents mzLocalCache As LocalCache

    ''' <summary>
    ''' True only once a Connect overload has finished. Each Connect has a Finally that calls
    ''' Disconnect while this is still False, so a half-made connection, such as one with a local
    ''' update server started but a failed indexing server, is always torn down.
    ''' </summary>
    Private mblnConnected As Boolean
    ''' <summary>
    ''' Reset to False by each logon and by Logout; the IsElevatedAdminMode setter lets it become
    ''' True only for an administrator.
    ''' </summary>
    Private mblnElevatedAdminMode As Boolean
    Private mblnShowAllFormsInTaskBar As Boolean = False
    Private mzDummyOwnerForm As Form     'Used to hide child windows from the task bar when mblnShowAllFormsInTaskBar=False 

    ''' <summary>
    ''' Holds the cache argument that was given at logon. An empty value means no cache was started,
    ''' "INMEMORY" in any letter case means a memory cache, and any other value is a directory for a
    ''' persistent cache.
    ''' </summary>
    Private mstrLocalCacheDir As String

    'Info about the component capabilities of this session.
    <Flags()>
    Enum eSupportedModes
        ''' <summary>
        ''' Flag values that combine with Or. Local and Server together give 3, which is what the
        ''' constructor produces when the server DLL is found.
        ''' </summary>
        None = 0
        Local = 1
        Server = 2
    End Enum
    ''' <summary>
    ''' Starts as None and is set only by the constructor, which always adds Server and adds Local
    ''' only when the DLL exists.
    ''' </summary>
    Private meSupportedModes As eSupportedModes = 0
    Public ReadOnly Property SupportedModes() As eSupportedModes
        Get
            Return meSupportedModes
        End Get
    End Property
    Public ReadOnly Property SupportsMode(reSupportedMode As eSupportedModes) As Boolean
        Get
            ' True only when every bit of the argument is present. With both modes (3) and Local
            ' (1): 3 And 1 = 1, so True. With Server only (2): 2 And 1 = 0, so False. Passing None
            ' always returns True, because any value And 0 is 0.
            Return ((meSupportedModes And reSupportedMode) = reSupportedMode)
        End Get
    End Property

    ''' <summary>
    ''' Decides which connection modes are offered and builds the helpers that other members use
    ''' from the start. No connection is made here; that waits for a Connect call.
    ''' </summary>
    Public Sub New()

        ' Check whether we have a Local server DLL available...
        meSupportedModes = eSupportedModes.Server
        ' The DLL is looked for under both spellings so the test also succeeds where file names
        ' are case-sensitive. Server mode is offered in every case, whether or not the DLL exists.
        If IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Cimera Server.DLL") OrElse IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Cimera Server.dll") Then
            meSupportedModes = meSupportedModes Or eSupportedModes.Local
        End If


        ' Needed for file attachments...
        mzLocalILMManager = New LocalILMManager(Me)

        'Needed for copying and pasting...
        mzCimeraClipboard = New CimeraClipboard(Me)

        ' The ILM manager and the clipboard are given this session so they can call back into it.
        ' The recent-items list is created on its own, and the properties below let callers swap
        ' it or the clipboard for another instance.
        mzRecentItemsList = New RecentItemsList()
    End Sub
    ''' <summary>
    ''' Used by UploadAttachments to turn attached file names into library IDs, and by
    ''' GetItemLibraryMember. Both paths call it directly in local and in server mode alike.
    ''' </summary>
    Private mzLocalILMManager As LocalILMManager
    ''' <summary>
    ''' Set only by LogonDomain, and only after the update server has reported the account it
    ''' authenticated; Disconnect clears it.
    ''' </summary>
    Private mstrAuthenticatedUser As String
    ' ------------------------------------------------

    '2016-11-02.
    'Copy and paste support.
    Private mzCimeraClipboard As CimeraClipboard
    ''' <summary>
    ''' The setter lets a caller replace the instance built in the constructor; all later reads
    ''' return the replacement.
    ''' </summary>
    Public Property CimeraClipboard() As CimeraClipboard
        Get
            Return mzCimeraClipboard
        End Get
        Set(value As CimeraClipboard)
            mzCimeraClipboard = value
        End Set
    End Property

    '2023-09-05
    'Recent items list needs to be available from many places...
    Private mzRecentItemsList As RecentItemsList
    ''' <summary>
    ''' Same pattern as CimeraClipboard: one shared instance per session that callers may replace.
    ''' </summary>
    Public Property RecentItemsList() As RecentItemsList
        Get
            Return mzRecentItemsList
        End Get
        Set(value As RecentItemsList)
            mzRecentItemsList = value
        End Set
    End Property

    'Printing. 2021-03-12 
    'Created here as the PrintDocument holds the Margin settings, which we might want changed here.
    Private mzPrintDocument As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Created lazily on the first read, with each margin set to 40. PrintDocument margins are in
    ''' hundredths of an inch, so that is 0.4 inch. Later reads return the same object, so margin
    ''' changes a caller makes persist for the session, and assigning Nothing makes the next read
    ''' build a fresh default.
    ''' </summary>
    Public Property PrintDocument() As System.Drawing.Printing.PrintDocument
        Get
            If mzPrintDocument Is Nothing Then
                'Create a print document we can use for display settings etc...
                Dim zPrintDocument As New System.Drawing.Printing.PrintDocument()
                zPrintDocument.DefaultPageSettings.Margins.Top = 40
                zPrintDocument.DefaultPageSettings.Margins.Bottom = 40
                zPrintDocument.DefaultPageSettings.Margins.Left = 40
                zPrintDocument.DefaultPageSettings.Margins.Right = 40
                mzPrintDocument = zPrintDocument
                Return zPrintDocument
            Else
                Return mzPrintDocument
            End If
        End Get
        Set(value As System.Drawing.Printing.PrintDocument)
            mzPrintDocument = value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty message with 0 percent marks the start of a transfer. Progress calls then send
    ''' an empty message with only the percentage, so listeners should keep the last message they
    ''' were given.
    ''' </summary>
    Public Sub NotifyFileTransferStart(rstrMessage As String)

        RaiseEvent FileTransferProgress(rstrMessage, 0)

    End Sub

    ''' <summary>
    ''' Called from the upload progress handler and the download write loop with values from 0 to
    ''' 100.
    ''' </summary>
    Public Sub NotifyFileTransferProgress(rintProgressPercent As Integer)

        RaiseEvent FileTransferProgress("", rintProgressPercent)

    End Sub

    ''' <summary>
    ''' Both UploadFile and DownloadFile call this from a Finally, so listeners get the completion
    ''' value even when the transfer fails.
    ''' </summary>
    Public Sub NotifyFileTransferComplete()

        'Set the percentage complete value as greater than 100% to indicate that we're done.
        'We want to minimise the dispay of file transfer progress once it is complete.
        RaiseEvent FileTransferProgress("", Integer.MaxValue)

    End Sub


    ''' <summary>
    ''' Re-raises each change reported by the cache as CimeraObjectUpdate. Listeners therefore get
    ''' cache-driven changes and the per-request changes from ProcessUpdateServerRequests through
    ''' one event.
    ''' </summary>
    Private Sub mzLocalCache_CacheUpdate(reAction As ObjectAction, rstrObjID As String, rzCacheObject As CacheObject) Handles mzLocalCache.CacheObjectUpdate

        RaiseEvent CimeraObjectUpdate(reAction, rstrObjID, rzCacheObject)

    End Sub

    ''' <summary>
    ''' True from the moment StartLocalUpdateServer stores its server until Disconnect clears it.
    ''' Besides choosing in-process servers, it decides the "Local" wording in the display-name
    ''' properties and the availability checks.
    ''' </summary>
    Public Function IsInLocalMode() As Boolean

        Return Not (mzLocalUpdateServer Is Nothing)

    End Function

    ''' <summary>
    ''' Every endpoint URI below begins with this scheme, so the transport prefix lives in this one
    ''' place.
    ''' </summary>
    Private Shared Function GetBindingString() As String

        'Shared so it can be used from other places in the UI without an instance of Session.

        GetBindingString = "net.tcp://"

    End Function

    ''' <summary>
    ''' Each endpoint is this scheme, then the name:port from the matching Get...URL function, then
    ''' a fixed service path. The update server's name and port serve both this endpoint and the
    ''' upload stream endpoint.
    ''' </summary>
    Private Function GetServerUri() As String

        GetServerUri = GetBindingString() & GetServerURL() & "/CimeraServer"

    End Function

    Private Function GetFileUploadServerUri() As String

        GetFileUploadServerUri = GetBindingString() & GetServerURL() & "/CimeraServerStream"

    End Function

    ''' <summary>
    ''' The query server's name and port serve both the query endpoint and the file download stream
    ''' endpoint.
    ''' </summary>
    Private Function GetQueryServerUri() As String

        GetQueryServerUri = GetBindingString() & GetQueryServerURL() & "/CimeraQueryServer"

    End Function

    Private Function GetFileDownloadServerUri() As String

        GetFileDownloadServerUri = GetBindingString() & GetQueryServerURL() & "/CimeraQueryServerStream"

    End Function

    ''' <summary>
    ''' The indexing server's name and port carry two services: this indexing endpoint, used by
    ''' GetSystemInfo, and the index-query endpoint used for searches.
    ''' </summary>
    Private Function GetIndexingServerUri() As String

        GetIndexingServerUri = GetBindingString() & GetIndexingServerURL() & "/CimeraIndexingServer"

    End Function

    Private Function GetIndexQueryServerUri() As String

        GetIndexQueryServerUri = GetBindingString() & GetIndexingServerURL() & "/CimeraIndexQueryServer"

    End Function

    ''' <summary>
    ''' The reporting endpoint is reached only by GetSystemInfo and GetReportingManagerStatus.
    ''' </summary>
    Private Function GetReportingServerUri() As String

        GetReportingServerUri = GetBindingString() & GetReportingServerURL() & "/CimeraReportingServer"

    End Function

    ''' <summary>
    ''' Raised in pairs around the longer operations. The Finally blocks raise NotBusy even on
    ''' failure, so a busy indicator driven by these always gets cleared.
    ''' </summary>
    Public Event Busy()
    Public Event NotBusy()
    ''' <summary>
    ''' The percentage is 0 at start, then 0 to 100 during the transfer, then Integer.MaxValue once
    ''' the transfer completes or fails.
    ''' </summary>
    Public Event FileTransferProgress(rstrMessage As String, rintProgressPercent As Integer)
    ''' <summary>
    ''' Raised for cache changes and after each create, update or delete request. For Delete the
    ''' object argument is Nothing and only the ID identifies what went.
    ''' </summary>
    Public Event CimeraObjectUpdate(reAction As ObjectAction, rstrObjID As String, rzCimeraObject As CimeraObject)

    ''' <summary>
    ''' Connects to remote servers. It stores the names and ports, probes the update server to learn
    ''' whether Windows authentication is on, fetches the database list if it is off, and then
    ''' probes the query server and, when one was named, the index-query server. It returns RC_OK
    ''' once every probe passes or is tolerated; otherwise it returns the first error code, and the
    ''' Finally disconnects.
    ''' </summary>
    Public Overloads Function Connect(rstrUpdateServer As String, rintUpdateServerPort As Integer,
                             rstrQueryServer As String, rintQueryServerPort As Integer,
                             rstrIndexingServer As String, rintIndexingServerPort As Integer,
                             rstrReportingServer As String, rintReportingServerPort As Integer,
                             ByRef rzErr As ErrorInfo) As Integer
        Try
            RaiseEvent Busy()

            ' Disconnecting first stops any local servers. IsInLocalMode is then False, so the
            ' Get...Server calls below build remote clients using the names stored next.
            Disconnect()

            mstrUpdateServerName = rstrUpdateServer
            mintUpdateServerPort = rintUpdateServerPort

            mstrQueryServerName = rstrQueryServer
            mintQueryServerPort = rintQueryServerPort

            mstrIndexingServerName = rstrIndexingServer
            mintIndexingServerPort = rintIndexingServerPort

            mstrReportingServerName = rstrReportingServer
            mintReportingServerPort = rintReportingServerPort

            Dim eRC As Integer

            'Turn Windows authentication on initially.
            mblnUseWindowsAuthentication = True

            'Use Windows authentication and see if we can connect.
            'If not (DB set up for userid authentication), turn Windows authentication off.
            Dim zUpdateServer As IUpdateServer = Nothing
            ' The first proxy is built with Windows authentication on. The flag has to be set
            ' before this call, because GetClient receives UseWindowsAuthentication when it makes
            ' the proxy.
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                'A ProtocolException is raised if we connect to a server that does not have
                'Windows authentication enabled.  This is the only indicator that the DB is not set
                'up for Windows authentication.
                '
                'Server now uses System.Net.Security.NegotiateStream for Windows authentication.

                Dim eDbStatus As CimeraStatus.DBStatus = zUpdateServer.GetStatus()
                ' The proxy is closed before the status is judged, so an early return leaves no
                ' open channel behind.
                CloseProxy(zUpdateServer)
                If eDbStatus <> CimeraStatus.DBStatus.OK Then
                    ' Any database status other than OK fails the connection with CIU070, naming
                    ' the update server and its port.
                    Return rzErr.AddError(CimeraUiError.CIU070(mstrUpdateServerName, mintUpdateServerPort))
                End If

            Catch exProt As System.ServiceModel.ProtocolException
                'Good sign.  Connected but Windows authentication was not enabled on the server.
                mblnUseWindowsAuthentication = False
                ' Turning the flag off is the only effect of this catch. Connect then carries on,
                ' building a new proxy without Windows authentication to fetch the database list.
                AbortProxy(zUpdateServer)
            Catch exFault As ServiceModel.Security.SecurityNegotiationException
                'Not sure about this.
                AbortProxy(zUpdateServer)
            Catch ex As Exception
                'Server now uses System.Net.Security.NegotiateStream for Windows authentication.

                AbortProxy(zUpdateServer)
                ' A SecurityNegotiationException, or any exception whose stack passes through
                ' NegotiateStream.AuthenticateAsClient, is aborted and ignored, and Connect goes
                ' on. Other exceptions go to ProcessCommonServerCallExceptions. An exception it
                ' does not recognise is rethrown to the outer catch and comes back as CIU001.
                If Not ex.StackTrace.Contains("System.Net.Security.NegotiateStream.AuthenticateAsClient") Then
                    If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                        Return rzErr.RC
                    Else
                        Throw
                    End If
                End If
            End Try


            'If windows authentication is turned off we need to populate mzDBList from where the user
            'can select the database to work with.  Otherwise the UI will not know the database ID.
            If Not mblnUseWindowsAuthentication Then
                ' A new proxy is needed because the first one was closed or aborted above. This
                ' one is built with Windows authentication off.
                eRC = GetUpdateServer(zUpdateServer, rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

                Try

                    ' Fills mzDBList through its ByRef argument. The empty userid asks for every
                    ' database, so the UI can offer the full list when no account identifies the
                    ' database.
                    zUpdateServer.GetDBList(mzDBList, "", rzErr)
                    CloseProxy(zUpdateServer)

                Catch ex As Exception
                    AbortProxy(zUpdateServer)
                    If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                        Return rzErr.RC
                    Else
                        Throw
                    End If
                End Try
            End If


            'Connect a Query Server.
            Dim zQueryServer As IQueryServer = Nothing
            ' The query server is probed with Test(). Negotiation failures are tolerated here in
            ' the same way as in the update-server probe.
            eRC = GetQueryServer(zQueryServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                zQueryServer.Test()
                CloseProxy(zQueryServer)
            Catch ex As ServiceModel.Security.SecurityNegotiationException
                'Not sure about this.
                AbortProxy(zQueryServer)
            Catch ex As Exception
                AbortProxy(zQueryServer)
                If Not ex.StackTrace.Contains("System.Net.Security.NegotiateStream.AuthenticateAsClient") Then
                    If ProcessCommonServerCallExceptions(zQueryServer, ex, rzErr) > RC_OK Then
                        Return rzErr.RC
                    Else
                        ' Rethrowing here sends the exception to the outer catch, where it becomes
                        ' CIU001.
                        Throw ex
                    End If
                End If
            End Try


            'Connect a Index Query Server.
            If IsIndexQueryAvailable() Then
                ' Reached only when an indexing server name was given, since Disconnect has
                ' already cleared local mode. The reporting server is stored but never probed
                ' here.
                Dim zIndexQueryServer As IIndexQueryServer = Nothing
                eRC = GetIndexQueryServer(zIndexQueryServer, rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

                Try
                    zIndexQueryServer.Test()
                    CloseProxy(zIndexQueryServer)
                Catch ex As ServiceModel.Security.SecurityNegotiationException
                    'Not sure about this.
                    AbortProxy(zIndexQueryServer)
                Catch ex As Exception
                    AbortProxy(zIndexQueryServer)
                    If Not ex.StackTrace.Contains("System.Net.Security.NegotiateStream.AuthenticateAsClient") Then
                        If ProcessCommonServerCallExceptions(zIndexQueryServer, ex, rzErr) > RC_OK Then
                            Return rzErr.RC
                        Else
                            Throw
                        End If
                    End If
                End Try
            End If


            ' Setting this stops the Finally from disconnecting; every earlier return leaves it
            ' False.
            mblnConnected = True
            Return RC_OK


        Catch ex As Exception
            ' Unexpected exceptions, including those rethrown by the probes, become CIU001, and
            ' the Finally then tears down whatever was set up.
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            If Not mblnConnected Then
                Disconnect()
            End If
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Connects in local mode. It starts the update server first, then the indexing and reporting
    ''' servers, because those two receive the update server in their constructors. It returns the
    ''' worst code seen, so a warning from any start is returned even though the connection stands.
    ''' For example, update OK, indexing WARNING and reporting OK give RC_WARNING.
    ''' </summary>
    Public Overloads Function Connect(ByRef rzErr As ErrorInfo) As Integer

        ' Local mode only. -------------------------------------------------------------

        Try
            RaiseEvent Busy()

            Dim eRC As Integer
            Dim intHighestRC As Integer = RC_OK

            ' Unlike the remote overload, this one disconnects only when already connected.
            If mblnConnected Then
                Disconnect()
            End If

            eRC = StartLocalUpdateServer(rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                ' The first start sets the baseline code; the later starts are folded in with
                ' Math.Max.
                intHighestRC = eRC
            End If

            ' Indexing Server --------------
            eRC = StartLocalIndexingServer(rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                ' Math.Max keeps the worse code, since larger values rank as more severe here.
                intHighestRC = System.Math.Max(eRC, intHighestRC)
            End If
            ' --------------


            ' Reporting Server --------------
            eRC = StartLocalReportingServer(rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                intHighestRC = System.Math.Max(eRC, intHighestRC)
            End If
            ' --------------

            mblnConnected = True


            Return intHighestRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))

        Finally
            If Not mblnConnected Then
                Disconnect()
            End If
            RaiseEvent NotBusy()
        End Try
        ' -------------------------------------------------------------

    End Function

    ''' <summary>
    ''' Chooses a Connect overload from the settings. "Mode" defaults to "LOCAL". LOCAL needs the
    ''' server DLL, and SERVER needs a non-empty DMServer; otherwise RC_ERROR is returned without
    ''' adding to rzErr. Any Mode other than LOCAL goes to the remote overload, with each missing
    ''' port read as 0.
    ''' </summary>
    Public Overloads Function Connect(rzCommSettings As CimeraSettings, ByRef rzErr As ErrorInfo) As Integer

        'Check that we can connect using the settings in the INI file...
        If rzCommSettings.GetString("Mode", "LOCAL") = "LOCAL" _
        AndAlso Not Me.SupportsMode(eSupportedModes.Local) Then
            'Can't connect.
            Return RC_ERROR

        ElseIf rzCommSettings.GetString("Mode", "LOCAL") = "SERVER" _
        AndAlso rzCommSettings.GetString("DMServer", "") = "" Then
            'Can't connect.
            Return RC_ERROR
        End If

        Dim eRC As Integer

        'Connect...
        If rzCommSettings.GetString("Mode", "LOCAL") = "LOCAL" Then
            eRC = Connect(rzErr)
        Else
            ' The IndexQueryServer settings feed the indexing server arguments, and the DMServer
            ' settings feed the update server arguments.
            eRC = Connect(rzCommSettings.GetString("DMServer", ""), rzCommSettings.GetInteger("DMServerPort", 0),
                          rzCommSettings.GetString("QueryServer", ""), rzCommSettings.GetInteger("QueryServerPort", 0),
                          rzCommSettings.GetString("IndexQueryServer", ""), rzCommSettings.GetInteger("IndexQueryServerPort", 0),
                          rzCommSettings.GetString("ReportingServer", ""), rzCommSettings.GetInteger("ReportingServerPort", 0),
                          rzErr)
        End If

        Return eRC

    End Function

    ''' <summary>
    ''' The new server is stored before Start runs, so IsInLocalMode is already True if Start fails.
    ''' The caller's Finally then calls Disconnect, which stops the server and clears it. A failed
    ''' Start adds CIU071 after whatever Start put into rzErr.
    ''' </summary>
    Private Function StartLocalUpdateServer(ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim zUpdateServer As New UpdateServer(True, False)
            mzLocalUpdateServer = zUpdateServer
            Dim eRC As Integer = zUpdateServer.Start(rzErr)
            If eRC > RC_WARNING Then
                Return rzErr.AddError(CimeraUiError.CIU071())
            Else
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' In local mode this returns the shared in-process server with RC_OK. Otherwise GetClient
    ''' builds a new proxy for this one call and returns its own code. Callers close the proxy after
    ''' their single call or abort it on failure.
    ''' </summary>
    Private Function GetUpdateServer(ByRef rzIUpdateServer As IUpdateServer, ByRef rzErr As ErrorInfo) As Integer

        If IsInLocalMode() Then
            rzIUpdateServer = mzLocalUpdateServer
        Else
            Return UpdateServerClient.GetClient(rzIUpdateServer, GetServerUri(), UseWindowsAuthentication, mzWindowsCredentials, rzErr)
        End If

        Return RC_OK

    End Function

    ''' <summary>
    ''' Unlike the update server, local mode here builds a new FileUploadServer object on every call
    ''' rather than sharing one.
    ''' </summary>
    Private Function GetFileUploadServer(ByRef rzFileUploadServer As IUploadFiles, ByRef rzErr As ErrorInfo) As Integer

        If IsInLocalMode() Then
            rzFileUploadServer = GetLocalFileUploadServer()
        Else
            Return FileUploadServerClient.GetClient(rzFileUploadServer, GetFileUploadServerUri(), UseWindowsAuthentication, mzWindowsCredentials, rzErr)
        End If

        Return RC_OK

    End Function

    Private Shared Function GetLocalFileUploadServer() As IUploadFiles

        Return New FileUploadServer()

    End Function

    ''' <summary>
    ''' Local mode builds a new FileDownloadServer per call; remote mode builds a proxy for the
    ''' query server's stream endpoint.
    ''' </summary>
    Private Function GetFileDownloadServer(ByRef rzFileDownloadServer As IDownloadFiles, ByRef rzErr As ErrorInfo) As Integer

        If IsInLocalMode() Then
            rzFileDownloadServer = GetLocalFileDownloadServer()
        Else
            Return FileDownloadServerClient.GetClient(rzFileDownloadServer, GetFileDownloadServerUri(), UseWindowsAuthentication, mzWindowsCredentials, rzErr)
        End If

        Return RC_OK

    End Function

    Private Shared Function GetLocalFileDownloadServer() As IDownloadFiles

        Return New FileDownloadServer()

    End Function

    ''' <summary>
    ''' The local case returns the instance started by the local Connect, which GetSystemInfo uses.
    ''' </summary>
    Private Function GetIndexingServer(ByRef rzIIndexingServer As IIndexingServer, ByRef rzErr As ErrorInfo) As Integer

        If IsInLocalMode() Then
            rzIIndexingServer = mzLocalIndexingServer
        Else
            Return IndexingServerClient.GetClient(rzIIndexingServer, GetIndexingServerUri(), UseWindowsAuthentication, mzWindowsCredentials, rzErr)
        End If

        Return RC_OK

    End Function

    ''' <summary>
    ''' Same pattern as GetIndexingServer, for the reporting server started by the local Connect.
    ''' </summary>
    Private Function GetReportingServer(ByRef rzIReportingServer As IReportingServer, ByRef rzErr As ErrorInfo) As Integer

        If IsInLocalMode() Then
            rzIReportingServer = mzLocalReportingServer
        Else
            Return ReportingServerClient.GetClient(rzIReportingServer, GetReportingServerUri(), UseWindowsAuthentication, mzWindowsCredentials, rzErr)
        End If

        Return RC_OK

    End Function

    ''' <summary>
    ''' Local mode builds a new QueryServer object each call; remote mode builds a proxy for the
    ''' query server endpoint.
    ''' </summary>
    Private Function GetQueryServer(ByRef rzIQueryServer As IQueryServer, ByRef rzErr As ErrorInfo) As Integer

        If IsInLocalMode() Then
            rzIQueryServer = GetLocalQueryServer()
        Else
            Return QueryServerClient.GetClient(rzIQueryServer, GetQueryServerUri(), UseWindowsAuthentication, mzWindowsCredentials, rzErr)
        End If

        Return RC_OK

    End Function

    Private Shared Function GetLocalQueryServer() As IQueryServer

        Return New QueryServer()

    End Function

    ''' <summary>
    ''' Local mode builds a new IndexQueryServer object each call; remote mode builds a proxy for
    ''' the indexing server's query endpoint.
    ''' </summary>
    Private Function GetIndexQueryServer(ByRef rzIIndexQueryServer As IIndexQueryServer, ByRef rzErr As ErrorInfo) As Integer

        If IsInLocalMode() Then
            rzIIndexQueryServer = GetLocalIndexQueryServer()
        Else
            Return IndexQueryServerClient.GetClient(rzIIndexQueryServer, GetIndexQueryServerUri(), UseWindowsAuthentication, mzWindowsCredentials, rzErr)
        End If

        Return RC_OK

    End Function

    Private Shared Function GetLocalIndexQueryServer() As IIndexQueryServer

        Return New IndexQueryServer()

    End Function

    ''' <summary>
    ''' Maps a transport exception to an ErrorInfo entry chosen by exception type and by which
    ''' client class threw it, and returns the code from AddError. RC_OK means the exception was not
    ''' recognised, and every caller then rethrows it. In local mode the server object is not one of
    ''' these client classes, so none of the client branches match.
    ''' </summary>
    Private Function ProcessCommonServerCallExceptions(ByVal rzServer As Object, rzEx As Exception, ByRef rzErr As ErrorInfo) As Integer

        Select Case True
            ' Select Case True runs only the first matching case. In WCF,
            ' EndpointNotFoundException and SecurityNegotiationException both derive from
            ' CommunicationException, so they must stay above the general CommunicationException
            ' case. SocketException is grouped here for a refused connection.
            Case TypeOf rzEx Is ServiceModel.EndpointNotFoundException, TypeOf rzEx Is Net.Sockets.SocketException ' Mono: a refused connection
                'Could not contact UpdateServer on "mstrServerName"
                'Could not contact QueryServer on "mstrServerName"

                If rzEx.Message.ToUpper().StartsWith("NO DNS ENTRIES EXIST") Then
                    Select Case True
                        Case TypeOf rzServer Is UpdateServerClient OrElse TypeOf rzServer Is FileUploadServerClient
                            Return rzErr.AddError(CimeraUiError.CIU115(Me.mstrUpdateServerName, rzEx))
                        Case TypeOf rzServer Is QueryServerClient OrElse TypeOf rzServer Is FileDownloadServerClient
                            'Could not contact QueryServer on file download "mstrServer" port mintPort
                            Return rzErr.AddError(CimeraUiError.CIU115(mstrQueryServerName, rzEx))
                        Case TypeOf rzServer Is IndexingServerClient OrElse TypeOf rzServer Is IndexQueryServerClient
                            'Could not contact IndexingServer on "mstrServerName"
                            Return rzErr.AddError(CimeraUiError.CIU115(mstrIndexingServerName, rzEx))
                        Case TypeOf rzServer Is ReportingServerClient
                            'Could not contact ReportingServer on "mstrServerName"
                            Return rzErr.AddError(CimeraUiError.CIU115(mstrReportingServerName, rzEx))
                    End Select
                End If

                ' The DM Server may not be running, or there is no  DNS entry for this server (localhost probably hasn't been set up as an alternate EP).

                'We probably have no way to get information about the cimera server from Cimera Server,
                'so have to show: Unable to contact ... "<servername>:<port>".  No response from update server.

                Select Case True
                    ' CIU118 gets a readable label, the server name and the port from the fields
                    ' stored by the remote Connect. Upload and download clients are reported
                    ' against the update and query servers, which host their streams.
                    Case TypeOf rzServer Is UpdateServerClient
                        Return rzErr.AddError(CimeraUiError.CIU118("Update Server", Me.mstrUpdateServerName, Me.mintUpdateServerPort, rzEx))
                    Case TypeOf rzServer Is QueryServerClient
                        Return rzErr.AddError(CimeraUiError.CIU118("Query Server", mstrQueryServerName, mintQueryServerPort, rzEx))
                    Case TypeOf rzServer Is IndexQueryServerClient
                        Return rzErr.AddError(CimeraUiError.CIU118("Indexing Server", mstrIndexingServerName, mintIndexingServerPort, rzEx))
                    Case TypeOf rzServer Is IndexingServerClient
                        Return rzErr.AddError(CimeraUiError.CIU118("Indexing Server", mstrIndexingServerName, mintIndexingServerPort, rzEx))
                    Case TypeOf rzServer Is ReportingServerClient
                        Return rzErr.AddError(CimeraUiError.CIU118("Reporting Server", mstrReportingServerName, mintReportingServerPort, rzEx))
                    Case TypeOf rzServer Is FileUploadServerClient
                        Return rzErr.AddError(CimeraUiError.CIU118("Update Server (file upload)", Me.mstrUpdateServerName, Me.mintUpdateServerPort, rzEx))
                    Case TypeOf rzServer Is FileDownloadServerClient
                        Return rzErr.AddError(CimeraUiError.CIU118("Query Server (file download)", mstrQueryServerName, mintQueryServerPort, rzEx))
                End Select

            Case TypeOf rzEx Is ServiceModel.Security.SecurityNegotiationException
                ' When the inner exception is anything else, this case has still been chosen, so
                ' nothing is added and RC_OK comes back, telling the caller to rethrow.
                If rzEx.InnerException IsNot Nothing AndAlso TypeOf rzEx.InnerException Is System.Security.Authentication.InvalidCredentialException Then
                    'Provided credentials were 'not trusted for constrained'...
                    Return rzErr.AddError(CimeraUiError.CIU314(rzEx))
                End If

            ' The update server timeout has its own error, CIU315. Every other client gets CIU316
            ' with a label.
            Case TypeOf rzEx Is TimeoutException
                Select Case True
                    Case TypeOf rzServer Is UpdateServerClient
                        Return rzErr.AddError(CimeraUiError.CIU315(rzEx))
                    Case TypeOf rzServer Is QueryServerClient
                        Return rzErr.AddError(CimeraUiError.CIU316("Query Server", rzEx))
                    Case TypeOf rzServer Is IndexQueryServerClient
                        Return rzErr.AddError(CimeraUiError.CIU316("Indexing Server", rzEx))
                    Case TypeOf rzServer Is IndexingServerClient
                        Return rzErr.AddError(CimeraUiError.CIU316("Indexing Server", rzEx))
                    Case TypeOf rzServer Is ReportingServerClient
                        Return rzErr.AddError(CimeraUiError.CIU316("Reporting Server", rzEx))
                    Case TypeOf rzServer Is FileUploadServerClient
                        Return rzErr.AddError(CimeraUiError.CIU316("Update Server (file upload)", rzEx))
                    Case TypeOf rzServer Is FileDownloadServerClient
                        Return rzErr.AddError(CimeraUiError.CIU316("Query Server (file download)", rzEx))
                End Select

                'Other errors, e.g. server IIS not running, disk full...
            Case TypeOf rzEx Is ServiceModel.CommunicationException

                ' Reached only by CommunicationExceptions not caught by the earlier cases. Every
                ' client type maps to CIU120 with its label.
                Select Case True
                    Case TypeOf rzServer Is UpdateServerClient
                        Return rzErr.AddError(CimeraUiError.CIU120("Update Server", rzEx))
                    Case TypeOf rzServer Is QueryServerClient
                        Return rzErr.AddError(CimeraUiError.CIU120("Query Server", rzEx))
                    Case TypeOf rzServer Is IndexQueryServerClient
                        Return rzErr.AddError(CimeraUiError.CIU120("Indexing Server", rzEx))
                    Case TypeOf rzServer Is IndexingServerClient
                        Return rzErr.AddError(CimeraUiError.CIU120("Indexing Server", rzEx))
                    Case TypeOf rzServer Is ReportingServerClient
                        Return rzErr.AddError(CimeraUiError.CIU120("Reporting Server", rzEx))
                    Case TypeOf rzServer Is FileUploadServerClient
                        Return rzErr.AddError(CimeraUiError.CIU120("Update Server (file upload)", rzEx))
                    Case TypeOf rzServer Is FileDownloadServerClient
                        Return rzErr.AddError(CimeraUiError.CIU120("Query Server (file download)", rzEx))
                End Select

        End Select

        ' Reached for unrecognised exceptions and for unknown server objects; the callers rethrow
        ' on this value.
        Return RC_OK

    End Function

    ''' <summary>
    ''' Needs mzLocalUpdateServer to be set already, which is why the local Connect starts the
    ''' update server first. A failed Start adds CIU194 after Start's own errors.
    ''' </summary>
    Private Function StartLocalIndexingServer(ByRef rzErr As ErrorInfo) As Integer

        Try
            mzLocalIndexingServer = New IndexingServer(Me.mzLocalUpdateServer)
            Dim eRC As Integer = mzLocalIndexingServer.Start(rzErr)
            If eRC > RC_WARNING Then
                Return rzErr.AddError(CimeraUiError.CIU194())
            Else
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Built on the same update server as the indexing server. A failed Start adds CIU195.
    ''' </summary>
    Private Function StartLocalReportingServer(ByRef rzErr As ErrorInfo) As Integer

        Try
            mzLocalReportingServer = New ReportingServer(Me.mzLocalUpdateServer)
            Dim eRC As Integer = mzLocalReportingServer.Start(rzErr)
            If eRC > RC_WARNING Then
                Return rzErr.AddError(CimeraUiError.CIU195())
            Else
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Built fresh from the current session ID and key on each request batch, so a token taken
    ''' after a logon carries that session.
    ''' </summary>
    Private Function GetSecurityToken() As SecurityToken

        GetSecurityToken = New SecurityToken(mstrSessionID, mstrSessionKey)

    End Function

    ''' <summary>
    ''' Logs out first, then stops each local server with a throwaway ErrorInfo, so errors from
    ''' stopping are discarded. It then drops the cache and clears names, flags, credentials and the
    ''' database. Each server is checked for Nothing first, so calling this when not connected does
    ''' nothing harmful.
    ''' </summary>
    Public Sub Disconnect()

        Logout()

        If Not mzLocalUpdateServer Is Nothing Then
            mzLocalUpdateServer.Stop(New ErrorInfo)
            mzLocalUpdateServer = Nothing
        End If

        If Not mzLocalIndexingServer Is Nothing Then
            mzLocalIndexingServer.Stop(New ErrorInfo)
            mzLocalIndexingServer = Nothing
        End If

        If Not mzLocalReportingServer Is Nothing Then
            mzLocalReportingServer.Stop(New ErrorInfo)
            mzLocalReportingServer = Nothing
        End If

        mzLocalCache = Nothing

        mblnConnected = False
        mstrUpdateServerName = ""
        mstrQueryServerName = ""
        mstrIndexingServerName = ""
        mstrReportingServerName = ""
        mblnUseWindowsAuthentication = False
        mstrAuthenticatedUser = ""
        mzWindowsCredentials = Nothing
        mzDBList = Nothing
        mzCimeraDb = Nothing


    End Sub

    ''' <summary>
    ''' Checks a domain account against the update server. A non-empty userid becomes explicit
    ''' network credentials, while an empty one clears them. The server is then asked which user it
    ''' authenticated, and that name is stored in mstrAuthenticatedUser. Authentication failures
    ''' become CIU280 in one of two forms, depending on whether explicit credentials were in use.
    ''' </summary>
    Public Function LogonDomain(rstrUserid As String, rstrPassword As String, ByRef rzErr As ErrorInfo) As Integer

        Try
            RaiseEvent Busy()

            If rstrUserid <> "" Then
                'Get the current domain account for use when connecting to the service.
                Dim zDomainAndUser As SecurityServices.DomainAndUser
                ' SecurityServices splits the entry into its user and domain parts for
                ' NetworkCredential. The credentials are then held for every later proxy in this
                ' session.
                zDomainAndUser = SecurityServices.ExtractDomainAndUserFromDomainUser(rstrUserid)
                mzWindowsCredentials = New Net.NetworkCredential(zDomainAndUser.UserId, rstrPassword, zDomainAndUser.Domain)
            Else
                'Clear the current domain account.
                mzWindowsCredentials = Nothing
            End If


            Dim eRC As Integer

            'Get an update server...
            Dim zUpdateServer As IUpdateServer = Nothing
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Dim strAuthenticatedUser As String = ""
            Try
                ' The server reports the account name it sees for this channel; a code above
                ' RC_WARNING is returned as it stands.
                eRC = zUpdateServer.GetAuthenticatedUser(strAuthenticatedUser, rzErr)
                CloseProxy(zUpdateServer)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

            Catch exSecurity As System.ServiceModel.Security.SecurityNegotiationException
                AbortProxy(zUpdateServer)

                If exSecurity.InnerException IsNot Nothing Then
                    ' Invalid-credential and authentication failures inside the negotiation
                    ' exception are reported as CIU280, using the standalone form when no explicit
                    ' credentials were given.
                    If TypeOf exSecurity.InnerException Is System.Security.Authentication.InvalidCredentialException _
                    OrElse TypeOf exSecurity.InnerException Is System.Security.Authentication.AuthenticationException Then
                        'Password incorrect...
                        If mzWindowsCredentials Is Nothing Then
                            Return rzErr.AddError(CimeraUiError.CIU280(rstrUserid, CimeraUiError.eMODE.CIMERA_STANDALONE))
                        Else
                            Return rzErr.AddError(CimeraUiError.CIU280(rstrUserid))
                        End If
                    End If
                End If
                ' Other negotiation failures are rethrown. An exception thrown inside a Catch is
                ' not handled by its sibling Catch blocks, so this one reaches the outer catch and
                ' becomes CIU001.
                Throw

            Catch ex As Exception
                AbortProxy(zUpdateServer)

                ' An exception whose stack passes through NegotiateStream.AuthenticateAsClient is
                ' treated as a credential failure and reported with the same CIU280 choice as
                ' above.
                If ex.StackTrace.Contains("System.Net.Security.NegotiateStream.AuthenticateAsClient") Then
                    'This must because of a System.Security.Authentication.ExtendedProtection.ExtendedProtectionPolicyException.
                    'System.Security.Authentication.InvalidCredentialException
                    ' Neither the server nor the client should establish a session for the current user.   
                    '   ---> System.Security.Authentication.ExtendedProtection.ExtendedProtectionPolicyException: The authentication or decryption has failed.       
                    '    at System.Net.Security.NegotiateStream.AuthenticateAsClient(NetworkCredential credential, ChannelBinding binding, String targetName, ProtectionLevel requiredProtectionLevel, TokenImpersonationLevel allowedImpersonationLevel)        
                    ' Could be due to an incorrect password?

                    If mzWindowsCredentials Is Nothing Then
                        Return rzErr.AddError(CimeraUiError.CIU280(rstrUserid, CimeraUiError.eMODE.CIMERA_STANDALONE))
                    Else
                        Return rzErr.AddError(CimeraUiError.CIU280(rstrUserid))
                    End If

                Else
                    If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                        Return rzErr.RC
                    Else
                        Throw
                    End If
                End If
            End Try

            ' Stored only after the server call succeeded, so a failed logon leaves the previous
            ' value in place.
            mstrAuthenticatedUser = strAuthenticatedUser

            Return RC_OK

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Logs on with the identity already authenticated on the channel, in one server call. The
    ''' server fills the session ID, the database, the user, privileges, read permissions and
    ''' status. After that the optional cache is started and brought up to the server's cache level,
    ''' and only then are the session fields stored.
    ''' </summary>
    Public Function LogonAuthenticatedUser(rstrDBID As String, rstrLocalCacheDir As String, ByRef rzErr As ErrorInfo) As Integer

        Dim zUpdateServer As IUpdateServer = Nothing

        Try
            RaiseEvent Busy()
            Dim eRC As Integer
            Dim strSessionID As String
            Dim zUser As User
            Dim zMemberPrivileges As MemberPrivileges
            Dim zDBStatus As CimeraStatus
            Dim zReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes

            'Do the SessionLogon...
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If


            strSessionID = ""
            zUser = Nothing
            zMemberPrivileges = Nothing
            zDBStatus = Nothing
            zReadPermittedBucketsAndItemTypes = Nothing
            Try
                ' mzCimeraDb is passed ByRef, so the server's database object replaces the field
                ' directly, even if a later step of this logon fails.
                eRC = zUpdateServer.Security_LogonAuthenticatedUser(rstrDBID, strSessionID, mzCimeraDb, zUser, zMemberPrivileges, zReadPermittedBucketsAndItemTypes, zDBStatus, rzErr)
                CloseProxy(zUpdateServer)
            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            ' The server's own return code is checked only after the proxy has been closed.
            If eRC > RC_WARNING Then
                Return eRC
            End If

            If rstrLocalCacheDir <> "" Then
                ' "INMEMORY" in any letter case picks a memory cache; any other non-empty value is
                ' used as the persistent cache's directory.
                If rstrLocalCacheDir.Equals("INMEMORY", StringComparison.OrdinalIgnoreCase) Then
                    mzLocalCache = New LocalCacheMemory(Me, mzCimeraDb)
                Else
                    mzLocalCache = New LocalCachePersistent(Me, mzCimeraDb, rstrLocalCacheDir)
                End If
                ' The cache must start before it can be brought up to date; both steps return
                ' early on errors.
                eRC = mzLocalCache.Start(rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

                ' Brings the new cache up to the cache level the server reported in the logon
                ' status.
                eRC = mzLocalCache.CheckForCacheUpdates(zDBStatus.CacheLevel, rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If
            End If

            'Get the user's config settings...
            mstrSessionID = strSessionID
            ' The session fields are assigned only once the logon and the cache have both
            ' succeeded, so a failure before this leaves IsLoggedIn as it was. This logon has no
            ' challenge key, so the session key is the fixed marker "SSPI".
            mstrSessionKey = "SSPI"
            mzUser = zUser
            mzMemberPrivileges = zMemberPrivileges
            mzReadPermittedBucketsAndItemTypes = zReadPermittedBucketsAndItemTypes
            mblnElevatedAdminMode = False
            mstrLocalCacheDir = rstrLocalCacheDir

            Return RC_OK


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Challenge-response logon with a userid and password, in two round trips. The server first
    ''' returns a challenge and an authentication blob encrypted under a key derived from the
    ''' password. The client decrypts the blob into the challenge and a session key, encrypts the
    ''' challenge with that key, and sends it back. The server then returns the database, user and
    ''' permissions.
    ''' </summary>
    Public Function Logon(rstrDBID As String, rstrUserid As String, rstrPassword As String, rstrLocalCacheDir As String, ByRef rzErr As ErrorInfo) As Integer

        ' Logs on using a userid/pw.  Not using SSPI method.

        Try
            RaiseEvent Busy()

            Dim eRC As Integer
            Dim zUpdateServer As IUpdateServer
            Dim strChallenge As String
            Dim strAythentication As String
            Dim zUser As User
            Dim zMemberPrivileges As MemberPrivileges
            Dim zDBStatus As CimeraStatus
            Dim zReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes
            Dim strSessionKey As String
            Dim zEncrypted As String

            'Request a Logon from the server
            zUpdateServer = Nothing

            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If


            strChallenge = ""
            strAythentication = ""
            zUser = Nothing
            zMemberPrivileges = Nothing
            zDBStatus = Nothing
            zReadPermittedBucketsAndItemTypes = Nothing

            strSessionKey = ""
            Try
                ' First round trip: only the database ID and userid go to the server, which fills
                ' the challenge and the encrypted authentication blob through ByRef arguments.
                eRC = zUpdateServer.Security_RequestLogon(rstrDBID, rstrUserid, strChallenge, strAythentication, rzErr)
                CloseProxy(zUpdateServer)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            ' Get the encryption Key from the password.
            Dim strKey As String = SecurityServices.GetKeyFromPassword(rstrPassword)

            ' Decrypt the authentication data
            Dim zDecrypted() As String
            Try
                ' The decrypted text is split on '|'; a CryptographicException during decryption
                ' becomes CIU041.
                zDecrypted = SecurityServices.Decrypt(strAythentication, strKey).Split("|"c)
            Catch exCrypto As System.Security.Cryptography.CryptographicException
                ' Problem decrypting the server's response. Could be due to a
                ' timeout of the server challenge.
                Return rzErr.AddError(CimeraUiError.CIU041())
            End Try

            ' zDecrypted() contains the challenge and the key, separated by '|'
            Dim strDecryptedChallenge As String = zDecrypted(0)
            ' Element 0 is the challenge as the server encrypted it, and element 1 is the session
            ' key used for this proof and for every later token.
            strSessionKey = zDecrypted(1)

            ' Now encrypt the challenge with the session key.
            zEncrypted = SecurityServices.Encrypt(strDecryptedChallenge, strSessionKey)

            'Do the SessionLogon...
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                ' The server checks the encrypted challenge against the challenge it issued, and
                ' fills mzCimeraDb ByRef along with the user, privileges, read permissions and
                ' status.
                eRC = zUpdateServer.Security_AuthenticateLogon(rstrDBID, strChallenge, zEncrypted, mzCimeraDb, zUser, zMemberPrivileges, zReadPermittedBucketsAndItemTypes, zDBStatus, rzErr)
                CloseProxy(zUpdateServer)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

            Catch ex As Exception
                AbortProxy(zUpdateServer)

                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try


            ' Same cache setup as in LogonAuthenticatedUser: an empty value gives no cache,
            ' "INMEMORY" a memory cache, anything else a directory.
            If rstrLocalCacheDir <> "" Then
                If rstrLocalCacheDir.Equals("INMEMORY", StringComparison.OrdinalIgnoreCase) Then
                    mzLocalCache = New LocalCacheMemory(Me, mzCimeraDb)
                Else
                    mzLocalCache = New LocalCachePersistent(Me, mzCimeraDb, rstrLocalCacheDir)
                End If
                eRC = mzLocalCache.Start(rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

                eRC = mzLocalCache.CheckForCacheUpdates(zDBStatus.CacheLevel, rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If
            End If


            'Get the user's config settings...
            mstrSessionID = strChallenge
            ' The challenge string becomes the session ID and the decrypted key the session key;
            ' together they form every later SecurityToken.
            mstrSessionKey = strSessionKey
            mzUser = zUser
            mzMemberPrivileges = zMemberPrivileges
            mzReadPermittedBucketsAndItemTypes = zReadPermittedBucketsAndItemTypes
            mblnElevatedAdminMode = False
            mstrLocalCacheDir = rstrLocalCacheDir

            Return RC_OK

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Works only on the client and makes no server call. It ends the logon state while leaving the
    ''' connection, the server names and the local servers in place; Disconnect calls it before
    ''' tearing those down.
    ''' </summary>
    Public Sub Logout()

        mstrSessionID = ""
        mstrSessionKey = ""
        mzMemberPrivileges = Nothing
        mzReadPermittedBucketsAndItemTypes = Nothing
        mzCimeraDb = Nothing
        mblnElevatedAdminMode = False
        mstrLocalCacheDir = ""

    End Sub

    Public ReadOnly Property IsConnected() As Boolean

        Get
            Return mblnConnected
        End Get

    End Property

    Public ReadOnly Property IsLoggedIn() As Boolean

        Get
            ' Logged in means only that a session ID is held; the other session fields are not
            ' checked.
            Return mstrSessionID <> ""
        End Get

    End Property

    Public ReadOnly Property SessionID() As String

        Get
            Return mstrSessionID
        End Get

    End Property

    Public ReadOnly Property LocalCacheDir() As String

        Get
            Return mstrLocalCacheDir

        End Get
    End Property


    Public ReadOnly Property MemberPrivileges() As MemberPrivileges
        Get

            Return mzMemberPrivileges

        End Get
    End Property

    Public ReadOnly Property ReadPermittedBucketsAndItemTypes() As ReadPermittedBucketsAndItemTypes
        Get

            Return mzReadPermittedBucketsAndItemTypes

        End Get
    End Property

    Public ReadOnly Property User() As User

        Get
            Return mzUser
        End Get

    End Property


    Public ReadOnly Property Cache() As LocalCache
        Get
            Return mzLocalCache
        End Get
    End Property


    Public ReadOnly Property ServerName() As String

        Get
            Return mstrUpdateServerName
        End Get

    End Property

    Public ReadOnly Property ServerPort() As Integer

        Get
            Return mintUpdateServerPort
        End Get

    End Property

    ''' <summary>
    ''' Joins the update server name and port with a colon; for name X and port 5000 the result is
    ''' "X:5000". It feeds GetServerUri, GetFileUploadServerUri and ServerDisplayName.
    ''' </summary>
    Public Function GetServerURL() As String

        GetServerURL = Me.mstrUpdateServerName & ":" & CStr(mintUpdateServerPort)

    End Function

    ''' <summary>
    ''' An empty update server name is shown as "Local". That covers local mode and also the state
    ''' before any remote Connect.
    ''' </summary>
    Public ReadOnly Property ServerDisplayName() As String

        Get
            If ServerName = "" Then
                Return "Server: Local"
            Else
                Return "Server: " & GetServerURL()
            End If
        End Get

    End Property

    Public ReadOnly Property QueryServerName() As String

        Get
            Return mstrQueryServerName
        End Get

    End Property

    Public ReadOnly Property QueryServerPort() As Integer

        Get
            Return mintQueryServerPort
        End Get

    End Property

    ''' <summary>
    ''' Same name:port joining as GetServerURL, for the query server, used by both the query and
    ''' download endpoints.
    ''' </summary>
    Function GetQueryServerURL() As String

        GetQueryServerURL = QueryServerName & ":" & CStr(QueryServerPort)
    End Function

    Public ReadOnly Property QueryServerDisplayName() As String

        Get
            ' Three states: a named server shows name:port, no name in local mode shows "Local",
            ' and no name otherwise shows "None".
            If QueryServerName = "" Then
                If IsInLocalMode() Then
                    Return "Query Server: Local"
                Else
                    Return "Query Server: None"
                End If
            Else
                Return "Query Server: " & GetQueryServerURL()
            End If
        End Get

    End Property

    Public ReadOnly Property IndexingServerName() As String

        Get
            Return mstrIndexingServerName
        End Get

    End Property

    Public ReadOnly Property IndexingServerPort() As Integer

        Get
            Return mintIndexingServerPort
        End Get

    End Property

    ''' <summary>
    ''' Same joining for the indexing server, used by both the indexing and index-query endpoints.
    ''' </summary>
    Function GetIndexingServerURL() As String

        GetIndexingServerURL = IndexingServerName & ":" & CStr(IndexingServerPort)
    End Function

    Public ReadOnly Property IndexingServerDisplayName() As String

        Get
            If IndexingServerName = "" Then
                If IsInLocalMode() Then
                    Return "Index Server: Local"
                Else
                    Return "Index Server: None"
                End If
            Else
                Return "Index Server: " & GetIndexingServerURL()
            End If
        End Get

    End Property

    ''' <summary>
    ''' The index query is available when an indexing server was named or when local servers are
    ''' running. ProcessIndexQueryServerRequests refuses to run otherwise, and the remote Connect
    ''' probes only when this is True.
    ''' </summary>
    Public Function IsIndexQueryAvailable() As Boolean

        If Me.mstrIndexingServerName <> "" Then
            Return True
        Else
            If IsInLocalMode() Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Same rule as IsIndexQueryAvailable, for the reporting server name.
    ''' </summary>
    Public Function IsReportingServerAvailable() As Boolean

        If Me.mstrReportingServerName <> "" Then
            Return True
        Else
            If IsInLocalMode() Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    Public ReadOnly Property ReportingServerName() As String

        Get
            Return mstrReportingServerName
        End Get

    End Property

    Public ReadOnly Property ReportingServerPort() As Integer

        Get
            Return mintReportingServerPort
        End Get

    End Property

    ''' <summary>
    ''' Same joining for the reporting server.
    ''' </summary>
    Function GetReportingServerURL() As String

        GetReportingServerURL = ReportingServerName & ":" & CStr(ReportingServerPort)
    End Function

    Public ReadOnly Property ReportingServerDisplayName() As String

        Get
            If ReportingServerName = "" Then
                If IsInLocalMode() Then
                    Return "Reporting Server: Local"
                Else
                    Return "Reporting Server: None"
                End If
            Else
                Return "Reporting Server: " & GetReportingServerURL()
            End If
        End Get

    End Property

    Public Property IsElevatedAdminMode() As Boolean

        Get
            Return mblnElevatedAdminMode

        End Get

        Set(ByVal value As Boolean)
            ' Me.User is read only when True is requested, because AndAlso skips the second test,
            ' so setting False works even before logon. A True request from a non-administrator
            ' stores False.
            If value = True AndAlso Me.User.IsAdministrator Then
                mblnElevatedAdminMode = True
            Else
                mblnElevatedAdminMode = False
            End If
        End Set

    End Property

    Public Property ShowAllFormsInTaskBar As Boolean
        Get
            Return mblnShowAllFormsInTaskBar
        End Get
        Set(value As Boolean)
            mblnShowAllFormsInTaskBar = value
        End Set
    End Property

    Public Property DummyOwnerForm As Form
        Get
            Return mzDummyOwnerForm
        End Get
        Set(value As Form)
            mzDummyOwnerForm = value
        End Set
    End Property

    ''' <summary>
    ''' Uploads one local file to a server path, reporting progress through FileTransferProgress. It
    ''' opens the file first so that a missing or locked file gives a specific error before any
    ''' server contact. It then wraps the stream with its last-write time and streams it to the
    ''' upload server. The stream is disposed on every path once it has been opened.
    ''' </summary>
    Friend Function UploadFile(rstrFileDisplayName As String, rstrServerFilePath As String, rstrLocalFilePath As String, ByRef rzErr As ErrorInfo) As Integer

        'Upload a file.
        'Displays file transfer progress in the status bar.
        Dim zFileStream As FileStreamWithProgress = Nothing

        Try

            Try
                ' The progress-reporting wrapper raises ProgressChanged as the upload reads from
                ' the file.
                zFileStream = New FileStreamWithProgress(New IO.FileStream(rstrLocalFilePath, IO.FileMode.Open, IO.FileAccess.Read))
            Catch exNF As IO.FileNotFoundException
                Return rzErr.AddError(CimeraUiError.CIU124(rstrLocalFilePath))
            Catch ex As IO.IOException
                ' A locked file is recognised only by this text in the message, compared without
                ' regard to case; any other I/O error gives CIU126 with the exception.
                If ex.Message.IndexOf("being used by another process", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Return rzErr.AddError(CimeraUiError.CIU125(rstrLocalFilePath))
                Else
                    'Not handled. Display generic error message.
                    Return rzErr.AddError(CimeraUiError.CIU126(rstrLocalFilePath, ex))
                End If
            End Try

            Dim zNewRemoteFile As Server.NewRemoteFile
            Dim zFileInfo As IO.FileInfo = New IO.FileInfo(rstrLocalFilePath)
            ' The local last-write time, in UTC, travels with the file in NewRemoteFile.
            Dim dtLocalFileTimeUTC As Date = zFileInfo.LastWriteTimeUtc

            zNewRemoteFile = New Server.NewRemoteFile(rstrServerFilePath, zFileStream, dtLocalFileTimeUTC)

            Dim zUploadServer As IUploadFiles = Nothing
            Dim eRC As Integer = GetFileUploadServer(zUploadServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            'Upload...
            Me.NotifyFileTransferStart("Uploading: " & rstrFileDisplayName)
            ' The handler is attached just before the upload and removed in the Finally, so this
            ' session receives no progress events from the stream after the call ends.
            AddHandler zFileStream.ProgressChanged, AddressOf FileUploadProgress
            Try
                'Upload server will delete the file once uploaded.
                'It may be retained by an Upsert task.
                zUploadServer.UploadFile(zNewRemoteFile)
                CloseProxy(zUploadServer)

            Catch ex As Exception
                AbortProxy(zUploadServer)
                If ProcessCommonServerCallExceptions(zUploadServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            Finally
                Me.NotifyFileTransferComplete()
                RemoveHandler zFileStream.ProgressChanged, AddressOf FileUploadProgress
            End Try

            Return RC_OK

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            If Not zFileStream Is Nothing Then
                ' Disposed in the outer Finally, which also runs on the early error returns after
                ' the stream was opened.
                CType(zFileStream, IO.Stream).Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Turns the stream's byte count into a percentage; a zero-length file reports 100 straight
    ''' away. For example, 512 bytes read of 2048 gives 512 * 100 / 2048 = 25.
    ''' </summary>
    Private Sub FileUploadProgress(ByVal sender As Object, ByVal e As FileStreamWithProgress.ProgressChangedEventArgs)

        If e.Length = 0 Then
            Me.NotifyFileTransferProgress(100)
        Else
            Me.NotifyFileTransferProgress(CInt((e.BytesRead * 100) / e.Length))
        End If

    End Sub

    ''' <summary>
    ''' Downloads a server file to a new local file, reporting progress. It fetches a RemoteFile
    ''' with a byte stream from the download server, copies the stream to disk, then applies the
    ''' server's timestamp and attributes. If writing fails, the local file is deleted, and every
    ''' failure ends up as an ErrorInfo entry.
    ''' </summary>
    Public Function DownloadFile(rstrFileDisplayName As String, rstrServerFilePath As String, rstrLocalFilePath As String, ByRef rzErr As ErrorInfo) As Integer

        'Download a file.
        'Displays file transfer progress in the status bar.

        Try

            Dim eRC As Integer
            Dim zDownloadServer As IDownloadFiles = Nothing

            eRC = GetFileDownloadServer(zDownloadServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            'Get the file from the server.
            '
            Dim zServerRemoteFile As RemoteFile = Nothing
            Try
                ' The returned RemoteFile carries the open byte stream plus the length,
                ' last-update time and attributes used below.
                zServerRemoteFile = zDownloadServer.DownloadFile(New DownloadRequest(rstrServerFilePath))
                CloseProxy(zDownloadServer)

            Catch exFNF As ServiceModel.FaultException(Of IO.FileNotFoundException)
                ' A file missing on the server arrives as a typed fault of FileNotFoundException
                ' and becomes CIU320, naming both the display name and the server path.
                AbortProxy(zDownloadServer)
                Return rzErr.AddError(CimeraUiError.CIU320(rstrFileDisplayName, rstrServerFilePath))

            Catch ex As Exception
                AbortProxy(zDownloadServer)
                If ProcessCommonServerCallExceptions(zDownloadServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try


            'Write the file to disk using the streaming chunks it arrived in.
            Try
                Me.NotifyFileTransferStart("Fetching: " & rstrFileDisplayName)
                ' CreateNew refuses to open when a file already exists at the local path; that
                ' failure, like any other in this block, goes to the catch below.
                Using zLocalFile As New IO.FileStream(rstrLocalFilePath, IO.FileMode.CreateNew, IO.FileAccess.Write)

                    ' The stream is copied in 4 * 1024 = 4096-byte chunks until Read returns 0.
                    ' Each chunk is written using the count actually read, which can be smaller
                    ' than the buffer.
                    Dim iBufferSize As Integer = 4 * 1024
                    Dim arrBuffer(iBufferSize - 1) As Byte
                    While True
                        Dim iBytesRead As Integer = zServerRemoteFile.FileByteStream.Read(arrBuffer, 0, iBufferSize)
                        If iBytesRead = 0 Then
                            Exit While
                        Else
                            zLocalFile.Write(arrBuffer, 0, iBytesRead)
                        End If
                        ' Progress is the local position against the server's stated length. For
                        ' example, 8192 bytes written of 32768 gives 8192 * 100 / 32768 = 25.
                        Me.NotifyFileTransferProgress(CInt((zLocalFile.Position * 100) / zServerRemoteFile.Length))
                    End While

                End Using

                'Preserve the time stamp of the downloaded file so that it will not be re-retrieved each time it is displayed.
                IO.File.SetLastWriteTimeUtc(rstrLocalFilePath, zServerRemoteFile.LastUpdatedTimeUTC)
                ' The server's file attributes are copied after the write, once the Using block
                ' has closed the local file.
                IO.File.SetAttributes(rstrLocalFilePath, zServerRemoteFile.Attributes)

                zServerRemoteFile.Dispose()
                ' Clearing the reference stops the Finally from disposing the RemoteFile a second
                ' time.
                zServerRemoteFile = Nothing

                Return RC_OK

            Catch ex As Exception
                ' On any failure in this block, a file at the local path is deleted before the
                ' exception is rethrown to the outer catch, which reports CIU001.
                If IO.File.Exists(rstrLocalFilePath) Then
                    IO.File.Delete(rstrLocalFilePath)
                End If
                Throw
            Finally
                If Not zServerRemoteFile Is Nothing Then
                    zServerRemoteFile.Dispose()
                End If
                Me.NotifyFileTransferComplete()
            End Try


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Asks the update server for a new, unsaved item in the given bucket and of the given type.
    ''' The request constructor takes the bucket first and the type second, the reverse of this
    ''' method's parameter order.
    ''' </summary>
    Public Function GetNewCI(rstrTypeObjID As String, rstrBucketObjID As String, ByRef rzNewCI As CIObject, ByRef rzErr As ErrorInfo) As Integer

        Try

            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetNewCI(rstrBucketObjID, rstrTypeObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            ' The server fills the request object, so the result is read from the first entry of
            ' the returned list.
            rzNewCI = CType(zServerRequests(0), ServerRequest_GetNewCI).NewCI

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Uses two round trips. The source item is read in full for update together with its linked
    ''' items, and the update server then makes the copy from that object.
    ''' </summary>
    Public Function GetNewCopiedCI(rzCIObjectToCopyID As String, ByRef rzCopiedCI As CIObject,
                             rblnLinkedItemsRequired As Boolean, ByRef rzLinkedItems As LiveObjects, ByRef rzErr As ErrorInfo) As Integer

        ' Get a reference CI using the relevant CIDetail required.
        Try

            Dim eRC As Integer

            Dim zCIObjectToCopy As CIObject = Nothing
            ' Linked items are always requested here and those in a final state are kept;
            ' rzLinkedItems is filled by this read rather than by the copy request.
            eRC = GetCI(rzCIObjectToCopyID, zCIObjectToCopy, rzErr,
                                     ge_CIDetail.FullForUpdate, True, False, rzLinkedItems)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Dim zServerRequest As ServerRequest_GetNewCopiedCI
            zServerRequest = New ServerRequest_GetNewCopiedCI(zCIObjectToCopy)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzCopiedCI = CType(zServerRequests(0), ServerRequest_GetNewCopiedCI).CopiedCI

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' The request itself carries whether linked items are wanted; the server returns both the new
    ''' version and the linked items on the same request object.
    ''' </summary>
    Public Function GetNewCIVersion(rstrFromCIObjID As String, ByRef rzNewCIVersion As CIVersion,
                                    rblnLinkedItemsRequired As Boolean, ByRef rzLinkedItems As LiveObjects, ByRef rzErr As ErrorInfo) As Integer
        ' Returns a copy of the current CIVersion data entered (edited version).
        ' Retrieve the LinkedItems too.

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetNewCIVersion(rstrFromCIObjID, rblnLinkedItemsRequired)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzNewCIVersion = CType(zServerRequests(0), ServerRequest_GetNewCIVersion).NewCIVersion
            rzLinkedItems = CType(zServerRequests(0), ServerRequest_GetNewCIVersion).LinkedItems

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Builds a new link entirely on the client, with no server call, from the cached link
    ''' definition: an empty field for each non-system field, then defaults, then read-only marking.
    ''' It needs a loaded cache, a logged-on user and a database. Failures become CIU178 for
    ''' default-value problems and CIU177 for anything else.
    ''' </summary>
    Public Function GetNewCILink(rzValidLinkKey As ValidLinkKey, rstrSourceObjID As String, ByRef rstrTargetObjID As String,
                                 ByRef rzNewCILink As CILink, ByRef rzErr As ErrorInfo) As Integer

        'Get a new CILink so the user can edit and create it.
        'rstrTargetObjID should be "" if the linked item has not been chosen yet.

        Try
            RaiseEvent Busy()

            ' An empty ID marks the link as not yet saved. The target may also be empty when the
            ' linked item has not been chosen.
            rzNewCILink = New CILink("", ge_CILinkDetail.Editable, rzValidLinkKey, rstrSourceObjID, rstrTargetObjID, Nothing, Nothing)

            ' The valid link is found by the key's Id, and the link definition through its
            ' LinkObjectID. A missing entry raises an exception, which becomes CIU177.
            Dim zValidLink As ValidLink = Me.Cache.ValidLinks(rzValidLinkKey.Id)
            Dim zLink As Link = Me.Cache.Links(zValidLink.LinkObjectID)

            'Copy the link fields defs into the link...
            For Each oFieldDef As FieldDef In zLink.Fields
                ' System fields are left out. The remaining link fields start empty and open to
                ' the user making the link; the rules below grey out the read-only ones.
                If Not FieldDef.IsSystemField(oFieldDef.ID) Then
                    ' The link will contain some fields - do not copy system fields.
                    Dim oFieldData As New FieldData(oFieldDef.ID, "", ge_AccessLevel.eUpdate, Nothing)
                    ' Fields are added in the order of the link definition.
                    rzNewCILink.Fields.Add(oFieldData)
                End If
            Next

            'Set the defaults but not the unconditional mandatories...
            Try
                ' Defaults may depend on the current user's ObjectID and on the database's working
                ' calendar. They are applied before read-only marking so the greyed-out fields
                ' still show their default values.
                rzNewCILink.Fields.SetFieldDefaults(zLink.Fields, zLink.FieldRules, Nothing, Me.User.ObjectID, Me.CimeraDb.WorkingCalendar)
            Catch exDef As FieldDataDefaultValueException
                Return rzErr.AddError(CimeraUiError.CIU178(exDef, zLink, zValidLink))
            End Try

            'Set the unconditional readonly fields. 
            'These will be greyed out so unable to be updated - no worries about input validation.
            rzNewCILink.Fields.SetUnconditionalReadOnlyFields(zLink.Fields, zLink.FieldRules)


        Catch ex As Exception
            ' Any failure, including a cache lookup miss, is reported with the valid link key's
            ' Id.
            Return rzErr.AddError(CimeraUiError.CIU177(ex, rzValidLinkKey.Id))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Feeds server-returned objects into the local cache, turning each CIObject into an ObjectSpec
    ''' first. Other object types are skipped. The cache must exist whenever objects are passed in.
    ''' </summary>
    Private Sub LoadObjectSpecsIntoCache(ByRef rzObjects As LiveObjects)

        'After an update server has made any changes it returns the LiveObjects for these objects.
        'These are intended to update the cache.
        'Objects returned may be general objects (ObjectSpec type) or CIs (CIObject type).

        If rzObjects Is Nothing Then Return

        For Each oObject As LiveObject In rzObjects
            If TypeOf oObject Is ObjectSpec Then
                mzLocalCache.AddGeneralObject(CType(oObject, ObjectSpec))
            ElseIf TypeOf oObject Is CIObject Then
                mzLocalCache.AddGeneralObject(CType(oObject, CIObject).ToObjectSpec)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Single-object form used by GetObjectSpec and GetCI; Nothing is ignored.
    ''' </summary>
    Private Sub LoadObjectSpecIntoCache(ByRef rzObjectSpec As ObjectSpec)

        If rzObjectSpec Is Nothing Then Return
        mzLocalCache.AddGeneralObject(rzObjectSpec)

    End Sub


    ''' <summary>
    ''' Lists databases from the update server, filtered by userid when one is given. It can run
    ''' before logon, since it needs only a proxy.
    ''' </summary>
    Public Function GetDBList(ByRef rzDBList As CimeraDbCollection, rstrUserid As String, ByRef rzErr As ErrorInfo) As Integer

        ' Gets all Cimera Databases (filtered by a userid if supplied).

        Try
            RaiseEvent Busy()

            Dim eRC As Integer

            'Get an update server...
            Dim zUpdateServer As IUpdateServer = Nothing
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                eRC = zUpdateServer.GetDBList(rzDBList, rstrUserid, rzErr)
                CloseProxy(zUpdateServer)

            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            Return RC_OK

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    Public ReadOnly Property CimeraDb() As CimeraDb
        Get
            Return mzCimeraDb
        End Get
    End Property

    Public ReadOnly Property UseWindowsAuthentication() As Boolean
        Get
            Return Me.mblnUseWindowsAuthentication
        End Get
    End Property

    Public ReadOnly Property AuthenticatedUser() As String
        Get
            Return Me.mstrAuthenticatedUser
        End Get
    End Property

    Public Function GetGroupsICanPublishTo() As GroupCollection
        ' 2017-02-25
        ' Uses the key "ROL:$PUBLISHER"

        If User.IsAdministrator Then
            ' Administrators can publish to every workflow group known to the cache, whatever
            ' their memberships.
            Return Me.Cache.Groups.GetWorkflowGroups()
        End If

        Dim zGroups As New GroupCollection()

        ' Without privileges, or before the cache exists, the empty collection built above is
        ' returned.
        If mzMemberPrivileges Is Nothing Then

        Else
            If mzLocalCache Is Nothing Then
                'Before the cache is loaded the Group collection is Nothing, so nothing can appear in any group dropdowns.
            Else
                For Each oGroupMembership As GroupMembership In mzMemberPrivileges.GroupMemberships
                    Dim zGroup As Group = Me.Cache.Groups(oGroupMembership.GroupObjectID)
                    ' A group qualifies when it is a workflow group and the membership includes
                    ' the publisher role key among its roles; every membership's group must be
                    ' present in the cache.
                    If zGroup.IsWorkflow AndAlso oGroupMembership.Roles.Contains("ROL:$PUBLISHER") Then
                        zGroups.Add(zGroup)
                    End If

                Next
            End If
        End If

        Return zGroups

    End Function

    ''' <summary>
    ''' Lists the workflow groups the user belongs to for viewing. A membership counts unless its
    ''' only role is the publisher role. With roles {"ROL:$PUBLISHER"} the group is left out; with
    ''' that role plus any other it is included.
    ''' </summary>
    Public Function GetWorkflowGroupsIBelongTo() As GroupCollection
        ' View privs effectively. Excludes workflow groups where the member only holds the publisher role.

        Dim zGroups As New GroupCollection()

        If mzMemberPrivileges Is Nothing Then
            Return zGroups
        End If

        If mzLocalCache Is Nothing Then
            'Before the cache is loaded the Group collection is Nothing, so nothing can appear in any group dropdowns.
            Return zGroups
        End If

        For Each oGroupMembership As GroupMembership In mzMemberPrivileges.GroupMemberships

            If Me.Cache.Groups(oGroupMembership.GroupObjectID).IsWorkflow Then

                ' Roles is indexed from 0 here, so this tests the single role held.
                If oGroupMembership.Roles.Count = 1 AndAlso oGroupMembership.Roles(0) = "ROL:$PUBLISHER" Then
                Else
                    zGroups.Add(mzLocalCache.Groups(oGroupMembership.GroupObjectID))
                End If

            End If
        Next

        Return zGroups

    End Function

    ''' <summary>
    ''' Sends a batch of requests to the update server and then brings the client up to date. In
    ''' order: attachments on create and update requests are uploaded first, then the batch is
    ''' processed, returned objects go into the cache, read permissions are refreshed, the cache is
    ''' synchronised, and CimeraObjectUpdate is raised for each request. A database and a cache must
    ''' exist, so this is for use after logon with a cache.
    ''' </summary>
    Public Function ProcessUpdateServerRequests(ByRef rzServerRequests As ServerRequests, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        Try
            RaiseEvent Busy()

            Dim eRC As Integer

            ' rzErr is ByRef, so an ErrorInfo created here is also seen by the caller.
            If rzErr Is Nothing Then rzErr = New ErrorInfo

            'Upload attachments.
            Dim zCimeraStatus As CimeraStatus = Nothing
            Dim zLiveObjects As LiveObjects = Nothing
            Dim zSecurityToken As SecurityToken = Me.GetSecurityToken

            ' Uploads happen before the update call so that attachment fields already carry their
            ' library IDs when the server stores the item. Other request types pass through
            ' untouched.
            For Each oServerRequest As ServerRequest In rzServerRequests.List

                Select Case True

                    Case TypeOf oServerRequest Is ServerRequest_CreateCI
                        eRC = UploadAttachments(CType(oServerRequest, ServerRequest_CreateCI).CIToCreate, rzErr)
                        If eRC > RC_WARNING Then Return eRC

                    Case TypeOf oServerRequest Is ServerRequest_UpdateCI
                        eRC = UploadAttachments(CType(oServerRequest, ServerRequest_UpdateCI).CIToUpdate, rzErr)
                        If eRC > RC_WARNING Then Return eRC

                End Select
            Next

            'Get an update server...
            Dim zUpdateServer As IUpdateServer = Nothing
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            'Get the Update server to get database changes for us via IUpdateServer.
            Try
                ' Only the database ID is sent; the server fills the LiveObjects and the status
                ' through ByRef arguments and may fill in the requests themselves.
                eRC = zUpdateServer.ProcessRequests(zSecurityToken, mzCimeraDb.DBID, rzServerRequests, rzReason, zLiveObjects, zCimeraStatus, rzErr)
                CloseProxy(zUpdateServer)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            ' Returned objects go into the cache before CheckForCacheUpdates, which raises the
            ' cache's own change events.
            LoadObjectSpecsIntoCache(zLiveObjects)
            ' The server's read permissions, taken before the cache updates raise their events.
            If zCimeraStatus.ReadPermittedBucketsAndItemTypes IsNot Nothing Then mzReadPermittedBucketsAndItemTypes = zCimeraStatus.ReadPermittedBucketsAndItemTypes
            ' Brings the cache up to the level the server reported; this uses mzLocalCache
            ' unconditionally.
            eRC = mzLocalCache.CheckForCacheUpdates(zCimeraStatus.CacheLevel, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            'Cache Update events are triggered by the cache in CheckForCacheUpdates().

            For Each oServerRequest As ServerRequest In rzServerRequests.List
                ' Events are raised per request after the cache is current. A failure inside one
                ' handler is recorded as CIU301 and the loop goes on to the next request.
                Try
                    Select Case True

                        ' Select Case True takes the first interface that matches, so a request
                        ' implementing more than one of these raises only one event.
                        Case TypeOf oServerRequest Is IServerRequestCreate
                            Dim zObject As IServerRequestCreate
                            zObject = CType(oServerRequest, IServerRequestCreate)
                            If Not zObject.NewObject Is Nothing Then
                                RaiseEvent CimeraObjectUpdate(ObjectAction.Create, zObject.NewObject.ObjectID, zObject.NewObject)
                            End If

                        Case TypeOf oServerRequest Is IServerRequestUpdate
                            Dim zObject As IServerRequestUpdate
                            zObject = CType(oServerRequest, IServerRequestUpdate)
                            If Not zObject.UpdatedObject Is Nothing Then
                                RaiseEvent CimeraObjectUpdate(ObjectAction.Update, zObject.UpdatedObject.ObjectID, zObject.UpdatedObject)
                            End If

                        Case TypeOf oServerRequest Is IServerRequestDelete
                            Dim zObject As IServerRequestDelete
                            zObject = CType(oServerRequest, IServerRequestDelete)
                            ' Deletes carry only the ID, so the event gets Nothing for the object.
                            RaiseEvent CimeraObjectUpdate(ObjectAction.Delete, zObject.DeletedObjectID, Nothing)
                    End Select
                Catch ex As Exception
                    rzErr.AddError(CimeraUiError.CIU301(ex))
                End Try
            Next

            ' The code returned comes from rzErr rather than the last eRC, so handler errors
            ' recorded in the loop reach the caller.
            Return rzErr.RC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Sends a batch of read requests to the query server, passing the caller's read permissions,
    ''' then updates the cache and permissions in the same way as ProcessUpdateServerRequests. It
    ''' raises no CimeraObjectUpdate events, since nothing was changed.
    ''' </summary>
    Public Function ProcessQueryServerRequests(ByRef rzServerRequests As ServerRequests, rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes, ByRef rzErr As ErrorInfo) As Integer

        Try
            RaiseEvent Busy()

            Dim eRC As Integer
            Dim zCimeraStatus As CimeraStatus = Nothing

            If rzErr Is Nothing Then rzErr = New ErrorInfo

            Dim zLiveObjects As LiveObjects = Nothing
            Dim zSecurityToken As SecurityToken = Me.GetSecurityToken

            Dim zQueryServer As IQueryServer = Nothing
            eRC = GetQueryServer(zQueryServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                ' Unlike the update path, the whole CimeraDb object is sent along with the
                ' caller's permissions. Results come back on the request objects and in the
                ' LiveObjects.
                eRC = zQueryServer.ProcessRequests(zSecurityToken, mzCimeraDb, rzServerRequests, rzReadPermittedBucketsAndItemTypes,
                                    zLiveObjects, zCimeraStatus, rzErr)
                CloseProxy(zQueryServer)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

            Catch ex As Exception
                AbortProxy(zQueryServer)
                If ProcessCommonServerCallExceptions(zQueryServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            ' Query results go into the cache before it is synchronised, as in the update path.
            LoadObjectSpecsIntoCache(zLiveObjects)
            ' The server's read permissions, taken before the cache updates raise their events.
            If zCimeraStatus.ReadPermittedBucketsAndItemTypes IsNot Nothing Then mzReadPermittedBucketsAndItemTypes = zCimeraStatus.ReadPermittedBucketsAndItemTypes
            eRC = mzLocalCache.CheckForCacheUpdates(zCimeraStatus.CacheLevel, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Return rzErr.RC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Sends a batch to the index-query server. It checks availability before touching any proxy
    ''' and returns CIU201 when there is none. Unlike the other two batch methods, it does not
    ''' create rzErr when it is Nothing, and it takes no permissions argument, because callers put
    ''' them in the request.
    ''' </summary>
    Public Function ProcessIndexQueryServerRequests(ByRef rzServerRequests As ServerRequests, ByRef rzErr As ErrorInfo) As Integer

        Try
            RaiseEvent Busy()

            Dim eRC As Integer

            If Not IsIndexQueryAvailable() Then
                Return rzErr.AddError(CimeraUiError.CIU201())
            End If

            Dim zCimeraStatus As CimeraStatus = Nothing
            Dim zSecurityToken As SecurityToken = Me.GetSecurityToken

            Dim zIndexQueryServer As IIndexQueryServer = Nothing
            eRC = GetIndexQueryServer(zIndexQueryServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                eRC = zIndexQueryServer.ProcessRequests(zSecurityToken, mzCimeraDb, rzServerRequests, zCimeraStatus, rzErr)
                CloseProxy(zIndexQueryServer)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

            Catch ex As Exception
                AbortProxy(zIndexQueryServer)
                If ProcessCommonServerCallExceptions(zIndexQueryServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            ' The index server returns no LiveObjects, only a status whose cache level brings the
            ' cache up to date.
            eRC = mzLocalCache.CheckForCacheUpdates(zCimeraStatus.CacheLevel, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Return rzErr.RC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try


    End Function

    ''' <summary>
    ''' Gives every newly attached file in an item a library ID, covering its own fields and the
    ''' fields of links added or changed in this edit. It works on the object handed in, which for
    ''' CreateCI and UpdateCI is the clone sent to the server.
    ''' </summary>
    Private Function UploadAttachments(rzCIObject As CIObject, ByRef rzErr As ErrorInfo) As Integer

        'If the attachment Field is currently attaching, add the attachment to the CILM and upload it.

        Dim eRC As Integer = UploadAttachments(rzCIObject.Fields, rzErr)
        If eRC > RC_WARNING Then Return eRC

        If Not rzCIObject.LinkSets Is Nothing Then
            For Each oLinkSet As LinkSet In rzCIObject.LinkSets
                For Each oCILinkData As CILinkData In oLinkSet.CILinks
                    Select Case oCILinkData.ChangeType
                        Case CILinkData.LinkChange.Added, CILinkData.LinkChange.Changed
                            ' Links with seven fields or fewer are skipped; only larger ones are
                            ' searched for attachment fields.
                            If oCILinkData.CILink.Fields.Count > 7 Then
                                'Has the possibility of attachments.
                                eRC = UploadAttachments(oCILinkData.CILink.Fields, rzErr)
                                If eRC > RC_WARNING Then Return eRC
                            End If
                        ' Unchanged and deleted links are skipped, as they cannot carry files
                        ' attached in this edit.
                        Case CILinkData.LinkChange.NoChange
                            'No new attachments possible.
                            Continue For
                        Case CILinkData.LinkChange.Deleted
                            'No new attachments possible.
                            Continue For
                    End Select
                Next
            Next
        End If

        Return eRC


    End Function

    ''' <summary>
    ''' Goes through every attachments field that has a pending new value. Each entry that still
    ''' holds a file name gets a new library member, and its ID is replaced with "FIL:" plus the
    ''' returned suffix. The updated list is then written back into the field's Value.
    ''' </summary>
    Private Function UploadAttachments(rzFields As FieldDataCollection, ByRef rzErr As ErrorInfo) As Integer

        'Upload all fields of type 'Attachments'

        Dim eRC As Integer

        ' The field collection is indexed from 1 to Count.
        For iField As Integer = 1 To rzFields.Count
            If FieldDef.GetFieldFormat(rzFields(iField).FieldObjectID) = FieldDef.FieldFormat.aAttachments Then
                'Is an Attachments field. Do we have any newly attaching files?
                If rzFields(iField).NewValue <> "" Then

                    ' The list is parsed from Value. NewValue only signals that attaching is in
                    ' progress.
                    Dim zFileAttachments As FileAttachmentCollection = New FileAttachmentCollection(New SerializedData((rzFields(iField).Value)))

                    For iAttachment As Integer = 1 To zFileAttachments.Count
                        'Found an attachment.
                        Dim oFileAttachRecord As FileAttachmentsEntry = zFileAttachments(iAttachment)
                        ' An ID with the "FIL:" prefix is already a library ID and is left alone.
                        ' For example, an entry still holding a file name gets a member whose
                        ' suffix S makes its ID "FIL:S".
                        If Not oFileAttachRecord.ItemLibraryID.StartsWith("FIL:") Then
                            'Not an ILM ID, so it is a filename.
                            'We need to create an ILM id to match it to, based on this filename.

                            Dim strILMNameSuffix As String = ""
                            ' The manager creates the library member for the file name and returns
                            ' the suffix through its ByRef argument.
                            eRC = mzLocalILMManager.CreateItemLibraryMember(oFileAttachRecord.ItemLibraryID, strILMNameSuffix, rzErr)
                            If eRC > RC_WARNING Then
                                ' A failed creation returns RC_ERROR; the details are whatever the
                                ' manager added to rzErr.
                                Return RC_ERROR
                            End If

                            Dim strILMid As String = "FIL:" & strILMNameSuffix
                            ' If the new ID is already in this field's list, the upload stops with
                            ' CIU145, naming the attachment.
                            If zFileAttachments.Exists(strILMid) Then
                                'ILM Id already exists.
                                Return rzErr.AddError(CimeraUiError.CIU145(oFileAttachRecord.Name))
                            End If
                            oFileAttachRecord.ItemLibraryID = strILMid

                        End If
                    Next iAttachment

                    ' Writes the reserialised list back into Value, so the server receives library
                    ' IDs instead of file names.
                    rzFields(iField).Value = zFileAttachments.SerializeData().ToString

                End If
            End If
        Next

        Return RC_OK

    End Function
#Region "Functional Interface to Server - QUERY Server ----------------------------------------------------------------------------"

    ''' <summary>
    ''' Reads one object's summary from the query server with the session's read permissions, and
    ''' puts the result into the cache.
    ''' </summary>
    Public Function GetObjectSpec(rstrObjID As String, ByRef rzObjectSpec As ObjectSpec, ByRef rzErr As ErrorInfo) As Integer

        Try


            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetObjectSpec(rstrObjID)

            Dim zServerRequests As ServerRequests
            zServerRequests = New ServerRequests(zServerRequest)


            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzObjectSpec = CType(zServerRequests(0), ServerRequest_GetObjectSpec).ObjectSpec

            LoadObjectSpecIntoCache(rzObjectSpec)

            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads one item from the query server. It raises a detail of None to Summary, treats IDs
    ''' starting with "CIV" as versions, and collects from the cached type definitions which link
    ''' types are sticky and which are excluded in a final state. The item is put into the cache as
    ''' an ObjectSpec. The default of ignoring final-state links means the cache is needed even when
    ''' no linked items are asked for.
    ''' </summary>
    Public Function GetCI(rstrObjID As String, ByRef rzCI As CIObject, ByRef rzErr As ErrorInfo,
                          Optional reRequiredCIDetail As ge_CIDetail = ge_CIDetail.Editable, Optional rblnLinkedItemsRequired As Boolean = False,
                          Optional rblnIgnoreLinkedItemsInFinalState As Boolean = True, Optional ByRef rzLinkedItems As LiveObjects = Nothing) As Integer


        ' GetCI does not require the CIObject itself, so reduces the network traffic
        ' By passing only the ID.
        ' It also passes requirements that are otherwise unknown to the server,
        ' like the extent of the data required, and Sticky Linked Items.
        Try

            ' A request for no detail is raised to Summary, so the server always returns at least
            ' a summary.
            If reRequiredCIDetail = ge_CIDetail.None Then
                reRequiredCIDetail = ge_CIDetail.Summary
            End If

            Dim eRC As Integer

            ' We assume item is not a CIV unless it has CIV prefix.
            Dim zBasicObjectType As ge_BasicObjectType = ge_BasicObjectType.CIObject
            ' The prefix test is case-sensitive; every other ID is treated as a plain item.
            If rstrObjID.StartsWith("CIV") Then
                zBasicObjectType = ge_BasicObjectType.CIVersion
            End If

            ' Get the Types for which sticky LinkedItems need to be identified.
            Dim lstStickyTypes As KeyList = Nothing
            If rblnLinkedItemsRequired Then
                ' Sticky pairs are collected only when linked items are wanted, and Nothing is
                ' sent otherwise.
                lstStickyTypes = Me.Cache.CITypes.GetTYP_VLK_Pairs_WithControlFormatSetting(zBasicObjectType,
                                                                              FormDisplayItem.ControlFormatSettings_ValidLink.Sticky)
            End If

            ' Get the Types for which LinkedItems need to be excluded in final state.
            Dim lstExcludedTypes As KeyList = Nothing
            If rblnIgnoreLinkedItemsInFinalState Then
                ' Excluded pairs are collected only when final-state links should be left out.
                lstExcludedTypes = Me.Cache.CITypes.GetTYP_VLK_Pairs_WithControlFormatSetting(zBasicObjectType,
                                                                              FormDisplayItem.ControlFormatSettings_ValidLink.ExcludeInFinalState)
            End If

            Dim zServerRequest As New ServerRequest_GetReadOnlyCI(rstrObjID, reRequiredCIDetail, rblnLinkedItemsRequired, lstStickyTypes, rblnIgnoreLinkedItemsInFinalState, lstExcludedTypes)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzCI = CType(zServerRequests(0), ServerRequest_GetReadOnlyCI).CI
            ' Linked items are returned through the optional ByRef argument; a caller that omits
            ' it gets nothing back.
            rzLinkedItems = CType(zServerRequests(0), ServerRequest_GetReadOnlyCI).LinkedItems

            'Load into cache...
            Dim zObjectSpec As ObjectSpec = rzCI.ToObjectSpec
            ' Only the summary form goes into the cache, not the full item.
            LoadObjectSpecIntoCache(zObjectSpec)

            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))

        End Try

    End Function

    ''' <summary>
    ''' Reads an item for editing, through the update server rather than the query server. The
    ''' detail level is raised to at least Updateable, and Full becomes FullForUpdate. The result is
    ''' not placed into the cache by this method.
    ''' </summary>
    Public Function GetCIForUpdate(rstrObjID As String, ByRef rzCI As CIObject, ByRef rzErr As ErrorInfo,
                          Optional reRequiredCIDetail As ge_CIDetail = ge_CIDetail.Updateable, Optional rblnLinkedItemsRequired As Boolean = False,
                          Optional rblnIgnoreLinkedItemsInFinalState As Boolean = True, Optional ByRef rzLinkedItems As LiveObjects = Nothing) As Integer

        ' GetCIForUpdate doesn't need the CIObject itself, so reduces the network traffic
        ' Passing only the ID.
        ' It also passes requirements that are otherwise unknown to the server,
        ' like the extent of data required, and Sticky linked Items.
        Try
            ' These comparisons rely on the order of the detail enumeration: anything below
            ' Updateable is raised to it.
            If reRequiredCIDetail < ge_CIDetail.Updateable Then
                'Just in case this was requested....
                reRequiredCIDetail = ge_CIDetail.Updateable
            ElseIf reRequiredCIDetail = ge_CIDetail.Full Then
                ' Full detail requested for update: use FullForUpdate.
                reRequiredCIDetail = ge_CIDetail.FullForUpdate
            End If


            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetCIForUpdate(rstrObjID, reRequiredCIDetail, rblnLinkedItemsRequired, rblnIgnoreLinkedItemsInFinalState)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            ' Using the update server means the returned objects and status also refresh the cache
            ' and permissions.
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzCI = CType(zServerRequests(0), ServerRequest_GetCIForUpdate).CI
            rzLinkedItems = CType(zServerRequests(0), ServerRequest_GetCIForUpdate).LinkedItems
            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Creates an item on the update server from a copy of the caller's object. On success the
    ''' caller's reference is replaced by the created item the server returns; on failure it is left
    ''' as it was.
    ''' </summary>
    Public Function CreateCI(ByRef rzNewCI As CIObject, ByRef rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        'Call Server Create

        Try
            Dim eRC As Integer

            ' Attachment uploads rewrite field values on the object sent, so the clone takes those
            ' changes and the caller's original keeps its file names.
            Dim zCICopy As CIObject = rzNewCI.Clone
            Dim zServerRequest As New ServerRequest_CreateCI(zCICopy)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzNewCI = CType(zServerRequests(0), ServerRequest_CreateCI).CICreated

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function
    ''' <summary>
    ''' Sends a clone of the item with unchanged links removed, so the server receives only link
    ''' changes. On success the caller's reference is replaced by the updated item.
    ''' </summary>
    Public Function UpdateCI(ByRef rzCIToUpdate As CIObject, ByRef rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Calls SecureCimeraServer ProcessUpdate.
        Try
            Dim eRC As Integer

            Dim zCICopy As CIObject = rzCIToUpdate.Clone

            If Not zCICopy.LinkSets Is Nothing Then
                For Each oLinkSet As LinkSet In zCICopy.LinkSets
                    ' Links are removed from the last index down, so each removal leaves the
                    ' unvisited lower indexes in place. For example, with three links where the
                    ' second is unchanged, index 3 is kept, 2 is removed and 1 is kept.
                    For i As Integer = oLinkSet.CILinks.Count To 1 Step -1
                        If oLinkSet.CILinks(i).ChangeType = CILinkData.LinkChange.NoChange Then
                            oLinkSet.CILinks.Remove(i)
                        End If
                    Next
                Next
            End If

            Dim zServerRequest As New ServerRequest_UpdateCI(zCICopy)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzCIToUpdate = CType(zServerRequests(0), ServerRequest_UpdateCI).UpdatedCI

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function
    ''' <summary>
    ''' Deletes one item by ID through the update server, which raises a Delete event carrying only
    ''' that ID.
    ''' </summary>
    Public Function DeleteCI(ByRef rstrCIObjID As String, ByRef rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try

            Dim zServerRequest As New ServerRequest_DeleteCI(rstrCIObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Convenience overload that passes no related-query parameters.
    ''' </summary>
    Public Function GetItems(ByRef rzObjIDs As KeyList, reRequiredCIDetail As ge_CIDetail, reRequiredCIVDetail As ge_CIDetail, reRequiredCIVersionStemDetail As ge_CIDetail,
                        ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects, ByRef rzErr As ErrorInfo) As Integer

        Return GetItems(rzObjIDs, reRequiredCIDetail, reRequiredCIVDetail, reRequiredCIVersionStemDetail,
                         Nothing, rzQueryResults, rzCIStems, rzErr)

    End Function

    Public Function GetItems(rzObjIDs As KeyList, reRequiredCIDetail As ge_CIDetail, reRequiredCIVDetail As ge_CIDetail, reRequiredCIVersionStemDetail As ge_CIDetail,
                        ByRef rzRelatedQueryParametersCollection As RelatedQueryParametersCollection,
                        ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects, ByRef rzErr As ErrorInfo) As Integer

        'Call ServerQuery.
        Try
            ' An empty ID list returns empty result collections with RC_OK and makes no server
            ' call.
            If rzObjIDs.Count = 0 Then
                rzQueryResults = New LiveObjects
                rzCIStems = New LiveObjects
                Return RC_OK
            End If

            ' One condition matches any of the given IDs, so the whole list costs a single query.
            Dim zQueryCondition As QueryCondition = New QueryCondition("FLD:A$CIOBJID", QueryCondition.QueryOperator.IsAnyOf, rzObjIDs)
            ' Both non-versionable items and versions are included, each at its own detail level.
            Dim zCIQuery As CIQuery = New CIQuery(CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Version, reRequiredCIDetail, reRequiredCIVDetail, reRequiredCIVersionStemDetail, zQueryCondition, False, False, Nothing, False)

            Return GetItems(zCIQuery, rzRelatedQueryParametersCollection, rzQueryResults, rzCIStems, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function


    Public Function GetItems(rzCIQuery As CIQuery, ByRef rzRelatedQueryParametersCollection As RelatedQueryParametersCollection,
                             ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects, ByRef rzErr As ErrorInfo) As Integer

        ' Calls ServerQuery.
        Try
            ' Passes straight to Query, which also loads the results into the cache.
            Return Query(rzCIQuery, rzRelatedQueryParametersCollection, rzQueryResults, rzCIStems, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function GetCILink(rstrCILinkObjID As String, ByRef rzCILink As CILink, ByRef rzErr As ErrorInfo) As Integer

        Try

            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetCILink(rstrCILinkObjID)
            Dim zServerRequests As ServerRequests
            zServerRequests = New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzCILink = CType(zServerRequests(0), ServerRequest_GetCILink).CILink


            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function
#End Region

#Region "Functional Interface to Server - QUERY Sever and TRANSACTION MANAGER ----------------------------------------------------------------------------"
    ''' <summary>
    ''' Each shorter Query overload fills the missing arguments with Nothing and calls the full
    ''' form.
    ''' </summary>
    Public Function Query(rzQuery As Query, ByRef rzQueryResults As LiveObjects, ByRef rzErr As ErrorInfo) As Integer
        Return Query(rzQuery, rzQueryResults, Nothing, rzErr)
    End Function

    Public Function Query(rzQuery As Query, ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects, ByRef rzErr As ErrorInfo) As Integer
        Return Query(rzQuery, Nothing, rzQueryResults, rzCIStems, rzErr)
    End Function

    ''' <summary>
    ''' Runs a query on the query server. It returns the results and item stems, hands back the
    ''' related-query parameters as the server left them, and loads the results into the cache.
    ''' </summary>
    Public Function Query(rzQuery As Query, ByRef rzRelatedQueryParametersCollection As RelatedQueryParametersCollection,
                          ByRef rzQueryResults As LiveObjects, ByRef rzCIStems As LiveObjects,
                          ByRef rzErr As ErrorInfo) As Integer

        'Calls SecureCimeraServer Query.
        Try
            If rzErr Is Nothing Then rzErr = New ErrorInfo

            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_Query(rzQuery, rzRelatedQueryParametersCollection)
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            ' All three outputs come from the same request object that the server filled.
            rzQueryResults = CType(zServerRequests(0), ServerRequest_Query).Results
            rzCIStems = CType(zServerRequests(0), ServerRequest_Query).CIStems
            rzRelatedQueryParametersCollection = CType(zServerRequests(0), ServerRequest_Query).RelatedQueryParametersCollection

            ' Only the main results are loaded into the cache; the stems are not.
            LoadObjectSpecsIntoCache(rzQueryResults)

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Transaction-log results are activities rather than cached objects, so nothing is loaded into
    ''' the cache.
    ''' </summary>
    Public Function QueryTransactionLog(rzQuery As TransactionLogQuery, ByRef rzQueryResults As ActivityCollection, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_TransactionQuery(rzQuery)
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzQueryResults = CType(zServerRequests(0), ServerRequest_TransactionQuery).Results


            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try


    End Function


#End Region


#Region "Functional Interface to QueryServer - ITEMTYPE ----------------------------------------------------------------------------"

    ' ITEMTYPE ----------------------------------------------------------------------------
    Public Function GetCILinkTypes(rstrCIObjID As String, ByRef rzValidLinkKeys As Strings, ByRef rzErr As ErrorInfo) As Integer
        'Calls ServerQuery.

        Try
            Dim eRC As Integer


            'Get the valid link keys for the CI.

            Dim zServerRequest As New ServerRequest_GetCILinkValidLinkKeys(rstrCIObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            ' The valid link keys come back as a Strings collection on the request.
            rzValidLinkKeys = CType(zServerRequests(0), ServerRequest_GetCILinkValidLinkKeys).ValidLinkKeys

            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

#End Region

#Region "Functional Interface to Server - ITEMLIBRARYMEMBER ----------------------------------------------------------------------------"
    'ILM Manager from now on will run in the LocalMode server, so no need for special handling.
    'Functions here use the Local Server because it was the most convenient.

    Public Function GetItemLibraryMember(rstrFileName As String, rstrItemLibraryID As String, ByRef rstrTargetFilePath As String, ByRef rzErr As ErrorInfo) As Integer

        'Calls SecureCimeraServer ProcessRequest.

        Try
            ' Goes straight to the ILM manager made in the constructor, with no request batch and
            ' no proxy, in both modes.
            Return mzLocalILMManager.GetItemLibraryMember(rstrFileName, rstrItemLibraryID, rstrTargetFilePath, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

#End Region

#Region "Functional Interface to Server - ExternalDataSource --------------------------------------------------------------"
    ''' <summary>
    ''' Reads the plug-in file list through the query server. Like the other readers in this region,
    ''' it sets the output only when the code is a warning or better.
    ''' </summary>
    Public Function GetPlugInFileList(ByRef rzPlugInList As SerializableFileInfoCollection, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetPlugInFileList
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                rzPlugInList = CType(zServerRequests(0), ServerRequest_GetPlugInFileList).PlugInFiles
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads all external data source definitions through the query server.
    ''' </summary>
    Public Function GetExternalDataSources(ByRef rzExternalDataSources As ExternalDataSourceCollection, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetExternalDataSources
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                rzExternalDataSources = CType(zServerRequests(0), ServerRequest_GetExternalDataSources).ExternalDataSources
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Reads one external data source by its object ID.
    ''' </summary>
    Public Function GetExternalDataSource(rstrObjID As String, ByRef rzExternalDataSource As ExternalDataSource, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetExternalDataSource(rstrObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                rzExternalDataSource = CType(zServerRequests(0), ServerRequest_GetExternalDataSource).ExternalDataSource
                Return eRC
            End If
        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Changes go through the update server. The caller's object is not replaced by a server copy,
    ''' unlike CreateCI.
    ''' </summary>
    Public Function CreateExternalDataSource(ByRef rzExternalDataSource As ExternalDataSource, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequest As New ServerRequest_CreateExternalDataSource(rzExternalDataSource)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function UpdateExternalDataSource(ByRef rzExternalDataSource As ExternalDataSource, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequest As New ServerRequest_UpdateExternalDataSource(rzExternalDataSource)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function DeleteExternalDataSource(rstrObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequest As New ServerRequest_DeleteExternalDataSource(rstrObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Asks the update server to reconcile the source with the given ID; no result comes back
    ''' beyond the code.
    ''' </summary>
    Public Function ReconcileExternalDataSource(rstrObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim zServerRequest As New ServerRequest_ReconcileExternalDataSource(rstrObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' The test query runs through the update server, and its rows come back as a DataSet on the
    ''' request.
    ''' </summary>
    Public Function TestExternalDataSource(rzDataSourceType As ExternalDataSource.DataSourceType,
                                           rstrConnString As String,
                                           rstrSQL As String,
                                           rzLastSuccessfulRunUTC As CimeraDateTime,
                                           rintTimeZoneIndex As Integer,
                                           ByRef rzResults As DataSet,
                                           ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer
            Dim zServerRequest As New ServerRequest_TestExternalDataSource(rzDataSourceType, rstrConnString, rstrSQL, rzLastSuccessfulRunUTC, rintTimeZoneIndex)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzResults = CType(zServerRequests(0), ServerRequest_TestExternalDataSource).Results

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Only the connection is tested; no rows come back.
    ''' </summary>
    Public Function TestExternalDataSourceConnection(rzDataSourceType As ExternalDataSource.DataSourceType,
                                           rstrConnString As String,
                                           ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim zServerRequest As New ServerRequest_TestExternalDataSourceConnection(rzDataSourceType, rstrConnString)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Job definitions only. The overload further down adds the queue, the running jobs and the
    ''' scheduler status.
    ''' </summary>
    Public Function GetScheduledJobs(ByRef rzScheduledJobs As ScheduledJobCollection, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetScheduledJobs
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                rzScheduledJobs = CType(zServerRequests(0), ServerRequest_GetScheduledJobs).ScheduledJobs
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function GetScheduledJob(rstrObjID As String, ByRef rzScheduledJob As ScheduledJob, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetScheduledJob(rstrObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                rzScheduledJob = CType(zServerRequests(0), ServerRequest_GetScheduledJob).ScheduledJob
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function CreateScheduledJob(ByRef rzScheduledJob As ScheduledJob, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequest As New ServerRequest_CreateScheduledJob(rzScheduledJob)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function UpdateScheduledJob(ByRef rzScheduledJob As ScheduledJob, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequest As New ServerRequest_UpdateScheduledJob(rzScheduledJob)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function DeleteScheduledJob(rstrObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequest As New ServerRequest_DeleteScheduledJob(rstrObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Log listings and log contents are read through the update server, not the query server.
    ''' </summary>
    Public Function GetScheduledJobLogsList(rstrJobObjID As String, ByRef rzJobLogs As Strings, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim eRC As Integer
            Dim zServerRequest As New ServerRequest_GetScheduledJobLogsList(rstrJobObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                rzJobLogs = CType(zServerRequests(0), ServerRequest_GetScheduledJobLogsList).LogFiles
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Reads one log file's content as a single string.
    ''' </summary>
    Public Function GetScheduledJobLogData(rstrJobObjID As String, rstrLogFileName As String, ByRef rstrLogData As String, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim eRC As Integer
            Dim zServerRequest As New ServerRequest_GetScheduledJobLogData(rstrJobObjID, rstrLogFileName)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            Else
                rstrLogData = CType(zServerRequests(0), ServerRequest_GetScheduledJobLogData).LogFileData
                Return eRC
            End If

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' No result object is read back; only the code is returned.
    ''' </summary>
    Public Function EmailCustomRequest(rzCimeraMailMessage As CimeraMailMessage, ByRef rzErr As ErrorInfo) As Integer

        ' Temporary function to get server to email anything you want.
        Try

            Dim eRC As Integer
            Dim zServerRequest As New ServerRequest_EmailCustomRequest(rzCimeraMailMessage)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            'Doesn't return a result
            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Sends and receives padding of the given sizes through the query server and reports the
    ''' timing as text. The timer is created immediately before the request and read straight after
    ''' it. Errors are not reported through an ErrorInfo; they go into zErr, which is then dropped,
    ''' and exceptions are returned as text.
    ''' </summary>
    Public Function BandWidthTest(rintLengthOfSendString As Integer, rintLengthOfReturnString As Integer) As String

        Try
            Dim zErr As New ErrorInfo
            Dim zServerRequest As New ServerRequest_BandWidthTest(rintLengthOfSendString, rintLengthOfReturnString)
            Dim zServerRequests As New ServerRequests(zServerRequest)

            Dim zTimer As New ZalvaRen.Utilities.DateAndTime.StopWatch
            ProcessQueryServerRequests(zServerRequests, Nothing, zErr)

            Return "Package sizes.  Sent: " & ZalvaRen.Utilities.StringFunctions.FormatInteger(rintLengthOfSendString) & " kb.   Received: " & ZalvaRen.Utilities.StringFunctions.FormatInteger(rintLengthOfReturnString) & " kb.   Duration: " & zTimer.DurationToStringWords(ZalvaRen.Utilities.DateAndTime.eAccuracy.Milliseconds) & vbCrLf

        Catch ex As Exception
            Return "Exception performing BandWidthTest: " & ex.ToString
        Finally
            ' Collect garbage. Otherwise it hangs around in memory.
            GC.Collect()
        End Try

    End Function
#End Region

#Region "Search"

    ''' <summary>
    ''' Requests one page of full-text results from the given starting point. The session's read
    ''' permissions go inside the request, because the index path takes no permissions argument.
    ''' </summary>
    Public Function QueryFullTextIndex(rstrQueryString As String, rintResultStartingPoint As Integer,
                                       rintResultsRequired As Integer, ByRef rzResults As IndexQueryPage, ByRef rzErr As ErrorInfo) As Integer


        Try
            Dim zServerRequest As New ServerRequest_IndexQuery(rstrQueryString, rintResultStartingPoint, rintResultsRequired, Me.ReadPermittedBucketsAndItemTypes)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Dim eRC As Integer = ProcessIndexQueryServerRequests(zServerRequests, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzResults = CType(zServerRequests(0), ServerRequest_IndexQuery).Results

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try


    End Function

    ''' <summary>
    ''' Returns the text with highlights for one attachment and one query string.
    ''' </summary>
    Public Function GetAttachmentPreview(rstrQuery As String, rstrILMID As String,
                                         ByRef rstrHighlitText As String, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim zServerRequest As New ServerRequest_IndexQueryGetAttachmentPreview(rstrQuery, rstrILMID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Dim eRC As Integer = ProcessIndexQueryServerRequests(zServerRequests, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rstrHighlitText = CType(zServerRequests(0), ServerRequest_IndexQueryGetAttachmentPreview).HighlitText

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

#End Region

#Region "Functional Interface to Server - PublishableItem ----------------------------------------------------------------------------"
    ''' <summary>
    ''' On success the caller's item is replaced by the one the server returns.
    ''' </summary>
    Public Function CreatePublishableItem(ByRef rzItem As PublishableItem, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequests = New ServerRequests(New ServerRequest_CreatePublishableItem(rzItem))
            Dim eRC As Integer = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzItem = CType(zServerRequests(0), ServerRequest_CreatePublishableItem).PublishableItem

            Return eRC
        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Same replacement as on create, with the server's updated copy.
    ''' </summary>
    Public Function UpdatePublishableItem(ByRef rzItem As PublishableItem, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call SecureCimeraServer ProcessUpdate.
        Try
            Dim zServerRequests = New ServerRequests(New ServerRequest_UpdatePublishableItem(rzItem))
            Dim eRC As Integer = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzItem = CType(zServerRequests(0), ServerRequest_UpdatePublishableItem).PublishableItem

            Return eRC
        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function DeletePublishableItem(rstrObjectId As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zServerRequest As New ServerRequest_DeletePublishableItem(rstrObjectId)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Reads the items of the given types that the given user and groups can see.
    ''' </summary>
    Public Function GetVisiblePublishableItems(reTypes As PublishableItemTypeFlags, rstrUserObjId As String, rzGroupIds As KeyList,
                                               ByRef rzItems As PublishableItemCollection, ByRef rzErr As ErrorInfo) As Integer

        Try

            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetVisiblePublishableItems(reTypes, rstrUserObjId, rzGroupIds)
            Dim zServerRequests As New ServerRequests(zServerRequest)


            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzItems = CType(zServerRequests(0), ServerRequest_GetVisiblePublishableItems).PublishableItems

            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' On failure zItem stays Nothing, and CType of Nothing gives Nothing, so the caller gets
    ''' Nothing together with the error code.
    ''' </summary>
    Public Function GetUserQuery(rstrObjectId As String, ByRef rzUserQuery As UserQuery, ByRef rzErr As ErrorInfo) As Integer

        Dim zItem As PublishableItem = Nothing
        Dim eRC As Integer
        eRC = GetPublishableItem(rstrObjectId, zItem, rzErr)
        rzUserQuery = CType(zItem, UserQuery)
        Return eRC

    End Function

    ''' <summary>
    ''' Same as GetUserQuery, typed for a dashboard.
    ''' </summary>
    Public Function GetDashboard(rstrObjectId As String, ByRef rzDashboard As Dashboard, ByRef rzErr As ErrorInfo) As Integer

        Dim zItem As PublishableItem = Nothing
        Dim eRC As Integer
        eRC = GetPublishableItem(rstrObjectId, zItem, rzErr)
        rzDashboard = CType(zItem, Dashboard)
        Return eRC

    End Function

    ''' <summary>
    ''' Shared reader behind GetUserQuery and GetDashboard; it returns the item as its base type.
    ''' </summary>
    Public Function GetPublishableItem(rstrObjectId As String, ByRef rzItem As PublishableItem, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetPublishableItem(rstrObjectId)
            Dim zServerRequests As New ServerRequests(zServerRequest)


            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzItem = CType(zServerRequests(0), ServerRequest_GetPublishableItem).PublishableItem

            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads the items of the given types owned by any of the given owners.
    ''' </summary>
    Public Function GetPublishableItemsByOwner(reTypes As PublishableItemTypeFlags, rzOwnerIds As KeyList,
                                               ByRef rzItems As PublishableItemCollection, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetOwnedPublishableItems(reTypes, rzOwnerIds)
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzItems = CType(zServerRequests(0), ServerRequest_GetOwnedPublishableItems).PublishableItems

            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function CheckItemIntegrity(reChecksRequired As ItemIntegrityCheckFlags, rzValidLinkKeys As KeyList, rzItemTypeKeys As KeyList, rzItemIds As KeyList, ByRef rzErrors As ItemIntegrityErrorsCollection, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_CheckItemIntegrity(reChecksRequired, rzValidLinkKeys, rzItemTypeKeys, rzItemIds)
            ' A Nothing argument leaves the request property as the constructor set it; the others
            ' are assigned again from the arguments.
            If Not rzValidLinkKeys Is Nothing Then zServerRequest.ValidLinkKeys = rzValidLinkKeys
            If Not rzItemTypeKeys Is Nothing Then zServerRequest.ItemTypeKeys = rzItemTypeKeys
            If Not rzItemIds Is Nothing Then zServerRequest.ItemIds = rzItemIds

            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            ' The integrity errors come back on the request after the update-server call.
            rzErrors = CType(zServerRequests(0), ServerRequest_CheckItemIntegrity).Errors

            Return eRC


        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function
#End Region

#Region "Functional Interface to Server - System ----------------------------------------------------------------------------"

    ' SYSTEM  ----------------------------------------------------------------------------

    Public Function GetNextAvailableNumber(rstrKeyName As String, ByRef rintNextAvailableNumber As Integer, ByRef rzErr As ErrorInfo) As Integer

        'NOT USED. LEAVE.

        Try

            Dim eRC As Integer

            ' The request is added to an empty list rather than passed to the constructor; the
            ' result is still read from the first entry.
            Dim zServerRequests As New ServerRequests
            zServerRequests.Add(New ServerRequest_GetNextAvailableNumber(rstrKeyName))
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rintNextAvailableNumber = CType(zServerRequests(0), ServerRequest_GetNextAvailableNumber).NextAvailableNumber

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Collects system details, first from the update server, which must succeed. Then, when
    ''' available and enabled, it asks the indexing and reporting servers. Failures in those two
    ''' parts are recorded on the info object rather than in rzErr, so the method returns RC_OK
    ''' whenever the update-server part worked.
    ''' </summary>
    Public Function GetSystemInfo(ByRef rzSystemInfo As CimeraSystemInfo, ByRef rzErr As ErrorInfo) As Integer

        'Call Server Test Connections.

        Try
            RaiseEvent Busy()
            Dim eRC As Integer

            rzSystemInfo = New CimeraSystemInfo

            'Get an update server...
            Dim zUpdateServer As IUpdateServer = Nothing
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                ' The update server fills the shared CimeraSystemInfo passed ByRef; the later
                ' calls add to the same object.
                eRC = zUpdateServer.GetSystemInfo(mzCimeraDb.DBID, rzSystemInfo, rzErr)
                CloseProxy(zUpdateServer)

            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            'The indexing manager may or may not be up on another server.
            If Me.IndexingServerName = "" AndAlso mzLocalIndexingServer Is Nothing Then
                ' With no indexing server name and no local instance, only a marker text is
                ' recorded and no call is made.
                rzSystemInfo.IndexingManagerError = "<Index Server not available in this session>"

            ElseIf Not Me.mzCimeraDb.IsIndexed Then
                rzSystemInfo.IndexingManagerError = "<Cimera database '" & mzCimeraDb.DBID & "' does not have Indexing enabled>"

            Else
                Dim zIndexingServer As IIndexingServer = Nothing
                eRC = GetIndexingServer(zIndexingServer, rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

                ' A separate ErrorInfo keeps indexing failures out of rzErr; they are copied onto
                ' the info object as text instead.
                Dim zPartErr As New ErrorInfo
                Try
                    eRC = zIndexingServer.GetSystemInfo(mzCimeraDb.DBID, rzSystemInfo, zPartErr)
                    CloseProxy(zIndexingServer)
                Catch ex As Exception
                    AbortProxy(zIndexingServer)
                    If ProcessCommonServerCallExceptions(zIndexingServer, ex, zPartErr) > RC_OK Then
                        rzSystemInfo.IndexingManagerError = "Unable to retrieve Indexing Manager details."
                        rzSystemInfo.IndexingManagerErrorDetails = zPartErr.ToString()
                    Else
                        rzSystemInfo.IndexingManagerError = "Unable to retrieve Indexing Manager details."
                        rzSystemInfo.IndexingManagerErrorDetails = ex.ToString()
                    End If
                End Try

            End If
            'The reporting manager may or may not be up on another server.
            If Me.ReportingServerName = "" AndAlso mzLocalReportingServer Is Nothing Then
                ' Same handling for the reporting server: no name and no local instance gives a
                ' marker text.
                rzSystemInfo.ReportingManagerError = "<Reporting Server not available in this session>"

            ElseIf Not Me.mzCimeraDb.IsReportingDbEnabled Then
                rzSystemInfo.ReportingManagerError = "<Cimera database '" & mzCimeraDb.DBID & "' does not have Reporting enabled>"

            Else
                Dim zReportingServer As IReportingServer = Nothing
                eRC = GetReportingServer(zReportingServer, rzErr)
                If eRC > RC_WARNING Then
                    Return eRC
                End If

                ' Separate ErrorInfo again, so a reporting failure does not affect the returned
                ' code.
                Dim zPartErr As New ErrorInfo
                Try
                    eRC = zReportingServer.GetSystemInfo(mzCimeraDb.DBID, rzSystemInfo, zPartErr)
                    CloseProxy(zReportingServer)
                Catch ex As Exception
                    AbortProxy(zReportingServer)
                    If ProcessCommonServerCallExceptions(zReportingServer, ex, zPartErr) > RC_OK Then
                        rzSystemInfo.ReportingManagerError = "Unable to retrieve Reporting Manager details."
                        rzSystemInfo.ReportingManagerErrorDetails = zPartErr.ToString()
                    Else
                        rzSystemInfo.ReportingManagerError = "Unable to retrieve Reporting Manager details."
                        rzSystemInfo.ReportingManagerErrorDetails = ex.ToString()
                    End If
                End Try

            End If


            Return RC_OK

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try


    End Function

    ''' <summary>
    ''' Reads the reporting manager status straight from the reporting server proxy for the current
    ''' database.
    ''' </summary>
    Public Function GetReportingManagerStatus(ByRef reReportingManagerStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer

        Try
            RaiseEvent Busy()
            Dim eRC As Integer

            Dim zReportingServer As IReportingServer = Nothing
            eRC = GetReportingServer(zReportingServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                eRC = zReportingServer.GetReportingManagerStatus(mzCimeraDb.DBID, reReportingManagerStatus, rzErr)
                CloseProxy(zReportingServer)

            Catch ex As Exception
                AbortProxy(zReportingServer)
                If ProcessCommonServerCallExceptions(zReportingServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Reads the scheduler status straight from the update server proxy; the scheduled-jobs
    ''' overload below also calls this.
    ''' </summary>
    Public Function GetSchedulerStatus(ByRef reSchedulerStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer

        Try
            RaiseEvent Busy()
            Dim eRC As Integer

            Dim zUpdateServer As IUpdateServer = Nothing
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                eRC = zUpdateServer.GetSchedulerStatus(mzCimeraDb.DBID, reSchedulerStatus, rzErr)
                CloseProxy(zUpdateServer)
            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        Finally
            RaiseEvent NotBusy()
        End Try

    End Function

    ''' <summary>
    ''' Starts the scheduler through an update-server request and returns the status it reports
    ''' afterwards.
    ''' </summary>
    Public Function StartScheduler(ByRef reSchedulerStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer
            Dim zServerRequests As New ServerRequests(New ServerRequest_ControlScheduler(ServerRequest_ControlScheduler.Action.Start))

            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            reSchedulerStatus = CType(zServerRequests(0), ServerRequest_ControlScheduler).Status
            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Stops the scheduler in the same way as StartScheduler and returns the status it reports.
    ''' </summary>
    Public Function StopScheduler(ByRef reSchedulerStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer
            Dim zServerRequests As New ServerRequests(New ServerRequest_ControlScheduler(ServerRequest_ControlScheduler.Action.Stop))

            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            reSchedulerStatus = CType(zServerRequests(0), ServerRequest_ControlScheduler).Status
            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' The job list plus the scheduler's queued and running job IDs and its status. Callers pass
    ''' Nothing for what they do not need; the status comes from the update server.
    ''' </summary>
    Public Function GetScheduledJobs(ByRef rzScheduledJobs As ScheduledJobCollection, ByRef rzQueuedJobs As KeyList, ByRef rzRunningJobs As KeyList,
                                     ByRef reSchedulerStatus As CimeraServiceStatus, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetScheduledJobs
            Dim zServerRequests As New ServerRequests(zServerRequest)

            eRC = ProcessQueryServerRequests(zServerRequests, Me.ReadPermittedBucketsAndItemTypes, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            ' The variable is pointed at the request object taken from the list, so all three
            ' outputs are read from that object.
            zServerRequest = CType(zServerRequests(0), ServerRequest_GetScheduledJobs)
            rzScheduledJobs = zServerRequest.ScheduledJobs
            rzQueuedJobs = zServerRequest.QueuedJobs
            rzRunningJobs = zServerRequest.RunningJobs

            ' Math.Max returns the worse of the two codes; for example, an OK job list with a
            ' scheduler-status warning returns RC_WARNING. The status call raises its own Busy and
            ' NotBusy.
            Return Math.Max(eRC, GetSchedulerStatus(reSchedulerStatus, rzErr))

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Runs one job now; only the code is returned.
    ''' </summary>
    Public Function RunScheduledJob(rstrObjID As String, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim zServerRequests As New ServerRequests(New ServerRequest_RunScheduledJob(rstrObjID))
            Return ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ' EXTRACT DATABASE ----------------------------------------------------------------------------

    Public Function ExtractDatabase_Create(rstrTablePrefix As String, ByRef rstrLog As String, ByRef rzErr As ErrorInfo) As Integer
        ' Each wrapper calls ExtractDatabase_Log or ExtractDatabase_Schema with one fixed action.
        Return ExtractDatabase_Log(rstrTablePrefix, ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.CreateExtractDB, rstrLog, rzErr)
    End Function

    Public Function ExtractDatabase_ApplyUpdates(rstrTablePrefix As String, ByRef rstrLog As String, ByRef rzErr As ErrorInfo) As Integer
        Return ExtractDatabase_Log(rstrTablePrefix, ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.ApplyUpdates, rstrLog, rzErr)
    End Function

    Public Function ExtractDatabase_DropAllExtractDBTables(rstrTablePrefix As String, ByRef rstrLog As String, ByRef rzErr As ErrorInfo) As Integer
        Return ExtractDatabase_Log(rstrTablePrefix, ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.DropAllExtractTables, rstrLog, rzErr)
    End Function

    Public Function ExtractDatabase_GetLogData(rstrTablePrefix As String, ByRef rstrLog As String, ByRef rzErr As ErrorInfo) As Integer
        Return ExtractDatabase_Log(rstrTablePrefix, ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.GetLogData, rstrLog, rzErr)
    End Function

    Public Function ExtractDatabase_GetDBSchemaFromExtractDB(rstrTablePrefix As String, ByRef rzDBSchema As DBSchema, ByRef rzErr As ErrorInfo) As Integer
        Return ExtractDatabase_Schema(rstrTablePrefix, ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.GetSchemaFromExtractDatabase, rzDBSchema, rzErr)
    End Function

    Public Function ExtractDatabase_GetDBSchemaFromMetadata(rstrTablePrefix As String, ByRef rzDBSchema As DBSchema, ByRef rzErr As ErrorInfo) As Integer
        Return ExtractDatabase_Schema(rstrTablePrefix, ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction.GetSchemaFromMetaData, rzDBSchema, rzErr)
    End Function

    ''' <summary>
    ''' Runs one extract database action on the update server. The callers pass an ErrorInfo that
    ''' may still be Nothing, so one is created for them.
    ''' </summary>
    Private Function ExtractDatabase_Request(rstrTablePrefix As String, reAction As ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction,
                                             ByRef rzRequest As ServerRequest_ExtractDatabaseMaintenance, ByRef rzErr As ErrorInfo) As Integer
        ' Created before the Try so the catch can always add to it.
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            Dim zServerRequests As New ServerRequests(New ServerRequest_ExtractDatabaseMaintenance(rstrTablePrefix, reAction))
            Dim eRC As Integer = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            ' The request is read back even when the code is an error, so callers can still reach
            ' its log data.
            rzRequest = CType(zServerRequests(0), ServerRequest_ExtractDatabaseMaintenance)
            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Private Function ExtractDatabase_Log(rstrTablePrefix As String, reAction As ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction, ByRef rstrLog As String, ByRef rzErr As ErrorInfo) As Integer
        Dim zRequest As ServerRequest_ExtractDatabaseMaintenance = Nothing
        Dim eRC As Integer = ExtractDatabase_Request(rstrTablePrefix, reAction, zRequest, rzErr)
        ' The log of a failed run is still handed back so that it can be read.
        rstrLog = If(zRequest Is Nothing OrElse zRequest.LogData Is Nothing, "", zRequest.LogData)
        Return eRC
    End Function

    Private Function ExtractDatabase_Schema(rstrTablePrefix As String, reAction As ServerRequest_ExtractDatabaseMaintenance.eExtractDataBaseAction, ByRef rzDBSchema As DBSchema, ByRef rzErr As ErrorInfo) As Integer
        Dim zRequest As ServerRequest_ExtractDatabaseMaintenance = Nothing
        Dim eRC As Integer = ExtractDatabase_Request(rstrTablePrefix, reAction, zRequest, rzErr)
        ' The schema is built only on success, so a failure leaves rzDBSchema as the caller passed
        ' it.
        If eRC > RC_WARNING Then Return eRC
        rzDBSchema = New DBSchema(zRequest.ExtractDBSchema)
        Return eRC
    End Function


#End Region

#Region "Functional Interface to Server - SECURITY ----------------------------------------------------------------------------"
    Public Function SetPassword(rstrUserObjID As String, rstrOldPass As String, rstrNewPass As String, ByRef rzErr As ErrorInfo) As Integer

        'Call SecureCimeraServer ProcessUpdateServerRequests. Set password.

        Try
            ' The current session key goes with the old and new passwords, so this needs a logon
            ' made with Logon or LogonAuthenticatedUser.
            Dim zServerRequest As ServerRequest = New ServerRequest_SetPassword(rstrUserObjID, rstrOldPass, rstrNewPass, mstrSessionKey)
            Dim zServerRequests As ServerRequests = New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function
    Public Function CreateUser(ByRef rzNewUser As User, ByRef rzNewUserPrivs As MemberPrivileges,
                               rstrInitialPswd As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        'Call Server Security Request to modify database. CreateUser.
        Try

            ' The initial password also goes with the session key, as in SetPassword.
            Dim zServerRequest As ServerRequest = New ServerRequest_CreateUser(rzNewUser, rzNewUserPrivs, rstrInitialPswd, mstrSessionKey)
            Dim zServerRequests As ServerRequests = New ServerRequests(zServerRequest)
            Dim eRC As Integer = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If
            ' The server returns the new user as a generic cache object, which is cast to User.
            rzNewUser = CType(CType(zServerRequests(0), ServerRequest_CreateUser).NewCacheObject, User)
            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function UpdateUser(ByRef rzUpdatedUser As User, ByRef rzUpdatedMemberPrivileges As MemberPrivileges,
                               rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Security Request. UpdateUser.
        Try
            ' Updates the user and privileges; the caller's objects are not replaced.
            Dim zServerRequest As ServerRequest = New ServerRequest_UpdateUser(rzUpdatedUser, rzUpdatedMemberPrivileges)
            Dim zServerRequests As ServerRequests = New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function UpdateGroup(ByRef rzUpdatedGroup As Group, ByRef rzUpdatedGroupPrivs As MemberPrivileges,
                                rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Security Request. UpdateGroup.
        Try
            Dim zServerRequest As ServerRequest = New ServerRequest_UpdateGroup(rzUpdatedGroup, rzUpdatedGroupPrivs)
            Dim zServerRequests As ServerRequests = New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function UpdateRole(ByRef rzUpdatedRole As Role,
                               rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Security Request. UpdateRole.
        Try
            Dim zServerRequest As ServerRequest = New ServerRequest_UpdateRole(rzUpdatedRole)
            Dim zServerRequests As ServerRequests = New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function DisableUser(rstrUserObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Security Request. Disable user.
        Try

            Dim zServerRequest As ServerRequest = New ServerRequest_DisableUser(rstrUserObjID)
            Dim zServerRequests As ServerRequests = New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function EnableUser(rstrUserObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Security Request. Enable User.
        Try

            Dim zServerRequest As ServerRequest = New ServerRequest_EnableUser(rstrUserObjID)
            Dim zServerRequests As ServerRequests = New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Privileges are read through the update server for the given member ID.
    ''' </summary>
    Public Function GetMemberPrivileges(rstrMemberObjID As String, ByRef rzMemberPrivileges As MemberPrivileges, ByRef rzErr As ErrorInfo) As Integer
        'Call SecureCimeraServer ProcessedRequests. GetMemberPrivileges.
        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetMemberPrivileges(rstrMemberObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzMemberPrivileges = CType(zServerRequests(0), ServerRequest_GetMemberPrivileges).MemberPrivileges

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads every group together with its user members in one request.
    ''' </summary>
    Public Function GetGroupsAndUserMembers(ByRef rzGroupsAndUserMembers As GroupMemberListCollection, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetGroupsAndUserMembers
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzGroupsAndUserMembers = CType(zServerRequests(0), ServerRequest_GetGroupsAndUserMembers).GroupsAndMembers

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function CreateGroup(ByRef rzNewGroup As Group, ByRef rzNewGroupPrivs As MemberPrivileges,
                                rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Security Request. Create Group.
        Try
            Dim zServerRequest As ServerRequest = New ServerRequest_CreateGroup(rzNewGroup, rzNewGroupPrivs)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Dim eRC As Integer = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If
            ' The new group is returned as a cache object and cast back to Group.
            rzNewGroup = CType(CType(zServerRequests(0), ServerRequest_CreateGroup).NewCacheObject, Group)
            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function CreateRole(ByRef rzNewRole As Role, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server CreateRole Security Request.
        Try
            Dim zServerRequest As ServerRequest = New ServerRequest_CreateRole(rzNewRole)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Dim eRC As Integer = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If
            ' Same cast for a new role.
            rzNewRole = CType(CType(zServerRequests(0), ServerRequest_CreateRole).NewCacheObject, Role)
            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Deletes a security object such as a user, group or role by ID; the update path raises a
    ''' Delete event for it.
    ''' </summary>
    Public Function DeleteSecurityCacheObject(rstrCacheObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        'Call Server DeleteSecurityCacheObject.
        Try

            Dim zServerRequests As New ServerRequests(New ServerRequest_DeleteSecurityCacheObject(rstrCacheObjID))
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads the member and group pairs that use the given role.
    ''' </summary>
    Public Function GetMembersUsingARole(rstrRoleID As String, ByRef rzMemberGroupPairs As MemberGroupPairCollection, ByRef rzErr As ErrorInfo) As Integer

        ' Calls a Server Query. GetMembersUsingARole.

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetMembersUsingARole(rstrRoleID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzMemberGroupPairs = CType(zServerRequests(0), ServerRequest_GetMembersUsingARole).MembersUsingRole

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads the items assigned through the given role.
    ''' </summary>
    Public Function GetItemsAssignedUsingARole(rstrRoleID As String, ByRef rzLOResults As LiveObjects, ByRef rzErr As ErrorInfo) As Integer

        ' Calls a Server Query. GetItemsAssignedUsingARole.

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetItemsAssignedUsingARole(rstrRoleID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzLOResults = CType(zServerRequests(0), ServerRequest_GetItemsAssignedUsingARole).LOResults

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads the users who hold a role on the given group.
    ''' </summary>
    Public Function GetUsersWithRoleOnGroup(rstrGroupObjID As String, ByRef rzUsers As UserCollection, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request. GetUsersWithRoleOnGroup.

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetUsersWithRoleOnGroup(rstrGroupObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzUsers = CType(zServerRequests(0), ServerRequest_GetUsersWithRoleOnGroup).Users

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads the groups on which the given member holds a role.
    ''' </summary>
    Public Function GetGroupsMemberHasRoleOn(rstrMemberID As String, ByRef rzGroups As GroupCollection, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request. GetGroupsMemberHasRoleOn. 
        '
        '2016-05-11 Added to restrict "Remove from" menu to groups the user is a member of.
        '           Returns only the Groups that the member has a membership in.
        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetGroupsMemberHasRoleOn(rstrMemberID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzGroups = CType(zServerRequests(0), ServerRequest_GetGroupsMemberHasRoleOn).Groups

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Reads the member and role pairs for the given group.
    ''' </summary>
    Public Function GetMembersWithRoleOnGroup(rstrGroupID As String, ByRef rzMemberRoles As MemberRolePairCollection, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request. GetMembersWithRoleOnGroup.

        Try
            Dim eRC As Integer

            Dim zServerRequest As New ServerRequest_GetMembersWithRoleOnGroup(rstrGroupID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzMemberRoles = CType(zServerRequests(0), ServerRequest_GetMembersWithRoleOnGroup).GroupRoles

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function
#End Region

#Region "Functional Interface to Server - SECURITY PROFILE ----------------------------------------------------------------------------"

    ''' <summary>
    ''' Security profiles are read through the update server, not the query server.
    ''' </summary>
    Public Function GetSecurityProfiles(ByRef rzProfiles As ResourceAccessProfileCollection, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request.

        Try
            Dim eRC As Integer

            Dim zServerRequest As ServerRequest = New ServerRequest_GetSecProfiles
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzProfiles = CType(zServerRequests(0), ServerRequest_GetSecProfiles).Profiles

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function
    ''' <summary>
    ''' Reads one security profile by its object ID.
    ''' </summary>
    Public Function GetSecurityProfile(rstrProfileObjID As String, ByRef rzProfile As ResourceAccessProfile, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request. GetSecurityProfile.

        Try
            Dim eRC As Integer

            Dim zServerRequest As ServerRequest = New ServerRequest_GetSecProfile(rstrProfileObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            eRC = ProcessUpdateServerRequests(zServerRequests, Nothing, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzProfile = CType(zServerRequests(0), ServerRequest_GetSecProfile).Profile

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' The profile is not replaced by a server copy after creation.
    ''' </summary>
    Public Function CreateSecurityProfile(ByRef rzNewProfile As ResourceAccessProfile, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request.
        Try
            Dim zServerRequest As ServerRequest = New ServerRequest_CreateSecProfile(rzNewProfile)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    Public Function UpdateSecurityProfile(ByRef rzUpdatedProfile As ResourceAccessProfile, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request.
        Try
            Dim zServerRequest As ServerRequest = New ServerRequest_UpdateSecProfile(rzUpdatedProfile)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    Public Function DeleteSecurityProfile(ByRef rstrProfileObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        'Call Server Request.
        Try
            Dim zServerRequest As ServerRequest = New ServerRequest_DeleteSecProfile(rstrProfileObjID)
            Dim zServerRequests As New ServerRequests(zServerRequest)
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

#End Region

    ' Non-CI 'CacheObjects' support.

#Region "Functional Interface to Server - GENERAL CACHE OBJECTS ----------------------------------------------------------------------------"

    ' Used from the User Interface to create/update/delete general CacheObjects. 

    Public Function CreateCacheObject(ByRef rzNewCacheObject As Common.CacheObject, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        ' On success the caller's object is replaced by the new cache object the server returns.
        Try

            Dim eRC As Integer
            Dim zServerRequests As New ServerRequests(New ServerRequest_CreateCacheObject(rzNewCacheObject))
            eRC = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            rzNewCacheObject = CType(zServerRequests(0), ServerRequest_CreateCacheObject).NewCacheObject
            Return eRC
        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Updates any cache object. For an item type it also compares the two object-spec formats
    ''' before and after the update. If either changed, it asks the server to rebuild the object
    ''' specs of that type's items, for only the format that changed.
    ''' </summary>
    Public Function UpdateCacheObject(ByRef rzUpdatedCacheObject As Common.CacheObject, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            Dim strCIObjectSpecFormat As String = ""
            Dim strCIVObjectSpecFormat As String = ""
            ' The old formats must be read before the update, because ProcessUpdateServerRequests
            ' refreshes the cache and replaces the cached type.
            If TypeOf rzUpdatedCacheObject Is ItemType Then
                ' Before the updated object replaces the version in cache,
                '  if it's a Type, get the existing RTFs.
                Dim zOldItemTypeForRTFs As ItemType = Me.Cache.CITypes(rzUpdatedCacheObject.ObjectID)
                strCIObjectSpecFormat = zOldItemTypeForRTFs.CIObjectSpecFormat
                strCIVObjectSpecFormat = zOldItemTypeForRTFs.CIVObjectSpecFormat
            End If

            Dim zServerRequests As New ServerRequests(New ServerRequest_UpdateCacheObject(rzUpdatedCacheObject))
            eRC = ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            ' The caller's reference is replaced by the server's updated object.
            rzUpdatedCacheObject = CType(zServerRequests(0), ServerRequest_UpdateCacheObject).UpdatedCacheObject

            If TypeOf rzUpdatedCacheObject Is ItemType Then
                ' If the object was a Type, check the RTFs and update the ItemTypes.ObjectSpecs if the RTFs have been changed.
                Dim zItemType As ItemType = Me.Cache.CITypes(rzUpdatedCacheObject.ObjectID)
                ' Each flag says which format changed. For example, a changed item format with an
                ' unchanged version format sends True, False.
                If strCIObjectSpecFormat <> zItemType.CIObjectSpecFormat _
                OrElse strCIVObjectSpecFormat <> zItemType.CIVObjectSpecFormat Then

                    ' After updating the cached version of the CIT...
                    ' Update the ObjectSpecs
                    UpdateObjectSpecForItemsOfItemType(zItemType.ObjectID, strCIObjectSpecFormat <> zItemType.CIObjectSpecFormat, strCIVObjectSpecFormat <> zItemType.CIVObjectSpecFormat, rzReason, rzErr)

                End If
            End If

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Asks the update server to rebuild the object specs of all items of one type. If neither flag
    ''' is set, it returns RC_OK without making a call.
    ''' </summary>
    Public Function UpdateObjectSpecForItemsOfItemType(rstrItemTypeId As String,
                                                       rblnUpdateCI As Boolean, rblnUpdateCIV As Boolean,
                                                       rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        Try
            If Not rblnUpdateCI AndAlso Not rblnUpdateCIV Then
                Return RC_OK
            End If

            Dim zServerRequests As New ServerRequests(New ServerRequest_UpdateObjectSpecForItemsOfItemType(rstrItemTypeId,
                                                                                            rblnUpdateCI, rblnUpdateCIV))
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function
    Public Function DeleteCacheObject(rstrCacheObjID As String, rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer

        Try

            ' Deletes any cache object by ID through the update path.
            Dim zServerRequests As New ServerRequests(New ServerRequest_DeleteCacheObject(rstrCacheObjID))
            Return ProcessUpdateServerRequests(zServerRequests, rzReason, rzErr)

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try
    End Function

    ''' <summary>
    ''' Fetches cache changes for a database straight from an update-server proxy, without the
    ''' request-batch path. It returns the changed objects, a list of deleted objects as one string,
    ''' and the new cache level, without Busy events.
    ''' </summary>
    Friend Function GetCacheUpdates(rstrDbId As String, ByRef rzCacheObjects As CacheObjects, ByRef rstrDeletedObjectsList As String, ByRef rintCacheLevel As Integer, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            'Get an update server...
            Dim zUpdateServer As IUpdateServer = Nothing
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                eRC = zUpdateServer.GetCacheUpdates(rstrDbId, rzCacheObjects, rstrDeletedObjectsList, rintCacheLevel, rzErr)
                CloseProxy(zUpdateServer)
            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw
                End If
            End Try

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Fetches the whole cache and its level for a database through the same direct proxy call as
    ''' GetCacheUpdates.
    ''' </summary>
    Friend Function GetEntireCache(rstrDbId As String, ByRef rzCacheObjects As CacheObjects, ByRef rintCacheLevel As Integer, ByRef rzErr As ErrorInfo) As Integer

        Try
            Dim eRC As Integer

            'Get an update server...
            Dim zUpdateServer As IUpdateServer = Nothing
            eRC = GetUpdateServer(zUpdateServer, rzErr)
            If eRC > RC_WARNING Then
                Return eRC
            End If

            Try
                eRC = zUpdateServer.GetEntireCache(rstrDbId, rzCacheObjects, rintCacheLevel, rzErr)
                CloseProxy(zUpdateServer)
            Catch ex As Exception
                AbortProxy(zUpdateServer)
                If ProcessCommonServerCallExceptions(zUpdateServer, ex, rzErr) > RC_OK Then
                    Return rzErr.RC
                Else
                    Throw ex
                End If
            End Try

            Return eRC

        Catch ex As Exception
            Return rzErr.AddError(CimeraUiError.CIU001(ex))
        End Try

    End Function

#End Region

End Class
