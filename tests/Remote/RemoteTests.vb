Imports System.IO
Imports ZalvaRen.Cimera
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

    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraRemoteTests", Guid.NewGuid.ToString("N"))
    Private ReadOnly mintUpdatePort As Integer = PortSharing.FreePort()
    Private ReadOnly mintQueryPort As Integer = PortSharing.FreePort()
    Private ReadOnly mzHost As New ServerHost("127.0.0.1", mintUpdatePort, mintQueryPort, PortSharing.FreePort(), PortSharing.FreePort(), False, Nothing)
    Private ReadOnly mzSession As New Session

    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
        Dim lzErr As New ErrorInfo
        Assert.True(mzHost.Start(lzErr) <= RC_WARNING, lzErr.ToString)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mzSession.Disconnect()
        mzHost.Stop()
        Directory.Delete(mstrDir, True)
    End Sub

    Private Sub ConnectAndLogon()
        Dim lzErr As New ErrorInfo
        Assert.Equal(RC_OK, mzSession.Connect("127.0.0.1", mintUpdatePort, "127.0.0.1", mintQueryPort, "", 0, "", 0, lzErr))
        Assert.True(mzSession.Logon("CIMERA", "admin", "admin", Path.Combine(mstrDir, "Client"), lzErr) <= RC_WARNING, lzErr.ToString)
    End Sub

    <Fact>
    Public Sub LogsOnByPasswordAndQueriesOverNetTcp()
        ConnectAndLogon()
        ' No Windows credentials on this runtime: the probe ended in the userid/password path.
        Assert.False(mzSession.UseWindowsAuthentication)
        Dim lzErr As New ErrorInfo, lzResults As LiveObjects = Nothing
        Assert.True(mzSession.Query(CQLParser.Parse("FIND Server", mzSession.Cache).Query, lzResults, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.NotNull(lzResults)
    End Sub

    <Fact>
    Public Sub FileGoesUpToTheItemLibraryAndComesDown()
        ConnectAndLogon()
        Dim lstrName As String = Guid.NewGuid.ToString & " note.txt"
        Dim lzUpload As IUploadFiles = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, FileUploadServerClient.GetClient(lzUpload, "net.tcp://127.0.0.1:" & mintUpdatePort & "/CimeraServerStream", False, Nothing, lzErr))
        Using lzContent As New MemoryStream(Text.Encoding.UTF8.GetBytes("attached"))
            lzUpload.UploadFile(New Server.NewRemoteFile(Path.Combine(mzSession.CimeraDb.GetItemLibrary, lstrName), lzContent, Date.UtcNow))
        End Using
        CloseProxy(lzUpload)
        Dim lstrTarget As String = Path.Combine(mstrDir, "down.txt")
        Assert.True(mzSession.GetItemLibraryMember("note.txt", "FIL:" & lstrName, lstrTarget, lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.Equal("attached", File.ReadAllText(lstrTarget))
    End Sub

    <Fact>
    Public Sub ServerNotRunningGivesCIU118()
        Dim lzErr As New ErrorInfo
        Assert.True(mzSession.Connect("127.0.0.1", PortSharing.FreePort(), "127.0.0.1", mintQueryPort, "", 0, "", 0, lzErr) > RC_WARNING)
        Assert.Equal("CIU118S", lzErr.Errors(0).MessageID)
    End Sub

End Class
