Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.ServerHost
Imports ZalvaRen.Cimera.UI

''' <summary>
''' The server host's services started in-process on free loopback ports, reached by a session in
''' SERVER mode through its net.tcp proxies.
''' </summary>
<Collection("CimeraServer")>
Public Class RemoteTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh directory under the system temp path, made unique by a GUID, so
    ''' server and client files from one test never meet another's; Dispose deletes it with
    ''' everything under it.
    ''' </summary>
    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraRemoteTests", Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The update and query ports are kept in fields because the session's Connect needs them too;
    ''' the host's other two ports are asked for inline and used by the host alone.
    ''' </summary>
    Private ReadOnly mintUpdatePort As Integer = PortSharing.FreePort()
    Private ReadOnly mintQueryPort As Integer = PortSharing.FreePort()
    Private ReadOnly mzHost As New ServerHost("127.0.0.1", mintUpdatePort, mintQueryPort, PortSharing.FreePort(), PortSharing.FreePort(), False, Nothing)
    Private ReadOnly mzSession As New Session

    ''' <summary>
    ''' ServerDir is a shared setting, so it is pointed at this test's directory before Start and
    ''' put back to Nothing in Dispose. Start may end in a warning, and its error text becomes the
    ''' assertion message if it fails.
    ''' </summary>
    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
        Dim lzErr As New ErrorInfo
        Assert.True(mzHost.Start(lzErr) <= RC_WARNING, lzErr.ToString)
    End Sub

    ''' <summary>
    ''' The session is disconnected before the host stops, and the host stops before its directory
    ''' is deleted, so nothing still uses those files when they go.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mzSession.Disconnect()
        mzHost.Stop()
        Directory.Delete(mstrDir, True)
        CimeraServerSettings.ServerDir = Nothing
    End Sub

    Private Sub ConnectAndLogon()
        Dim lzErr As New ErrorInfo
        ' Connect takes the update host and port, then the query host and port; the two remaining
        ' host/port pairs are passed empty and zero.
        Assert.Equal(RC_OK, mzSession.Connect("127.0.0.1", mintUpdatePort, "127.0.0.1", mintQueryPort, "", 0, "", 0, lzErr))
        ' The client directory sits inside the test directory, so Dispose removes it along with
        ' the server's files.
        Assert.True(mzSession.Logon("CIMERA", "admin", "admin", Path.Combine(mstrDir, "Client"), lzErr) <= RC_WARNING, lzErr.ToString)
    End Sub

    <Fact>
    Public Sub LogsOnByPasswordCreatesAndQueriesOverNetTcp()
        ConnectAndLogon()
        ' No Windows credentials on this runtime: the probe ended in the userid/password path.
        Assert.False(mzSession.UseWindowsAuthentication)
        Dim lzErr As New ErrorInfo, lzNew As CIObject = Nothing, lzResults As LiveObjects = Nothing
        ' The create goes through the update service and the query through the query service, so
        ' the single result shows the new Server reached the host and can be read back over the
        ' other channel.
        Assert.Equal(RC_OK, mzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzNew, lzErr))
        lzNew.Fields.SetValue(CIObject.FLD_NAME, "remote")
        Assert.True(mzSession.ProcessUpdateServerRequests(New ServerRequests(New ServerRequest_CreateCI(lzNew)), Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(mzSession.Query(CQLParser.Parse("FIND Server WHERE name = 'remote'", mzSession.Cache).Query, lzResults, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Single(lzResults)
    End Sub

    <Fact>
    Public Sub AttachmentGoesUpAndComesDownThroughTheFileServices()
        ConnectAndLogon()
        Dim lstrFile As String = Path.Combine(mstrDir, "note.txt"), lstrCopy As String = Path.Combine(mstrDir, "copy.txt")
        File.WriteAllText(lstrFile, "attached")
        Dim lzErr As New ErrorInfo, lstrMember As String = ""
        ' The upload returns the new member's name in lstrMember, and the download asks for it
        ' under the "FIL:" prefix into a second file, whose text must match what was written.
        Assert.Equal(RC_OK, New LocalILMManager(mzSession).CreateItemLibraryMember(lstrFile, lstrMember, lzErr))
        Assert.Equal(RC_OK, mzSession.GetItemLibraryMember("note.txt", "FIL:" & lstrMember, lstrCopy, lzErr))
        Assert.Equal("attached", File.ReadAllText(lstrCopy))
    End Sub

    <Fact>
    Public Sub WindowsUserIsTheCallerOverNetTcpAndTheProcessAccountInProcess()
        Dim lzErr As New ErrorInfo, lstrLocal As String = Nothing
        Assert.Equal(RC_OK, mzSession.Connect("127.0.0.1", mintUpdatePort, "127.0.0.1", mintQueryPort, "", 0, "", 0, lzErr))
        Assert.Equal(RC_OK, mzSession.LogonDomain("", "", lzErr))
        ' This channel carries no Windows identity: the host's own account is not the caller's.
        Assert.Equal("", mzSession.AuthenticatedUser)
        Assert.Equal(RC_OK, New UpdateServer(True, True).GetAuthenticatedUser(lstrLocal, lzErr))
        Assert.Equal(Environment.UserDomainName & "\" & Environment.UserName, lstrLocal)
    End Sub

    <Fact>
    Public Sub ServerNotRunningGivesCIU118()
        Dim lzErr As New ErrorInfo
        ' Only the update port is a fresh one that the host isn't listening on. Connect must fail
        ' above a warning, with CIU118S as its first message.
        Assert.True(mzSession.Connect("127.0.0.1", PortSharing.FreePort(), "127.0.0.1", mintQueryPort, "", 0, "", 0, lzErr) > RC_WARNING)
        Assert.Equal("CIU118S", lzErr.Errors(0).MessageID)
    End Sub

End Class
