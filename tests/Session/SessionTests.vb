Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' ZalvaRenCimeraUI's Session in LOCAL mode against a fresh starter database in a folder of its own.
''' </summary>
<Collection("CimeraServer")>
Public Class SessionTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraSessionTests", Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Each test gets its own instance and so its own folder, which is set here before the test
    ''' body runs. ServerDir is set through the class name, so the setting is shared by the whole
    ''' process. That is why the tests sit in the "CimeraServer" collection, which xUnit runs one
    ''' test at a time.
    ''' </summary>
    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CimeraServerSettings.ServerDir = Nothing
        ' The recursive delete removes the starter database, the cache and every file the test
        ' wrote. The setting is cleared first so that no later code is left pointing at the
        ' deleted folder.
        Directory.Delete(mstrDir, True)
    End Sub

    <Fact>
    Public Sub CacheFolderGivesAPersistentCacheKeptBetweenLogons()
        ' Passing a folder path as Logon's cache argument is what selects the persistent cache.
        ' The in-memory keyword used by the other tests selects a memory cache instead.
        Dim lstrCacheDir As String = Path.Combine(mstrDir, "Cache")
        Dim lzSession As New Session, lzErr As New ErrorInfo
        ' The two full connect, logon and disconnect cycles reuse one Session. The second pass
        ' shows that the same cache folder can be opened again after a disconnect.
        For lintLogon As Integer = 1 To 2
            ' Connect may return anything up to RC_WARNING, while Logon must return exactly RC_OK.
            Assert.True(lzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
            Assert.True(lzSession.Logon("CIMERA", "ADMIN", "admin", lstrCacheDir, lzErr) = RC_OK, lzErr.ToString)
            Assert.IsType(Of LocalCachePersistent)(lzSession.Cache)
            Assert.True(lzSession.Cache.Exists("TYP:SERVER"))
            lzSession.Disconnect()
        Next

        ' The cache objects and the level stay in the folder's cache file.
        Dim lzDb As New DBAccessor(New DbInfo("Cache", DbInfo.DBSystemType.SQLite, DbInfo.DBConnectionType.Native, False,
                                              "Data Source=" & Path.Combine(lstrCacheDir, "LocalCache.db"), "", "", "", "", "", "", ""), DBAccessor.ConnectionMode.Singleton)
        Dim lzReader As IDataReader = Nothing
        Assert.Equal(RC_OK, lzDb.Connect(lzErr))
        ' The reader is filled through the ByRef argument.
        Assert.Equal(RC_OK, lzDb.ExecuteQuery("SELECT COUNT(*) FROM LCA WHERE LCAObjID='TYP:SERVER'", lzReader, False, "", lzErr))
        Assert.True(lzReader.Read())
        ' A count of exactly 1 after two logons means the second logon did not add a duplicate row
        ' for the key. Convert.ToInt64 accepts whatever numeric type the provider returns for
        ' COUNT.
        Assert.Equal(1L, Convert.ToInt64(lzReader(0)))
        lzReader.Close()
        lzDb.Disconnect(lzErr)
    End Sub

    <Fact>
    Public Sub RemoteFileClassesCopyAFileDownAndUp()
        ' This test never logs on, so it creates the folder itself.
        Directory.CreateDirectory(mstrDir)
        Dim lstrServerFile As String = Path.Combine(mstrDir, "server.bin"), lstrLocal As String = Path.Combine(mstrDir, "local.bin")
        ' A VB array bound of 70000 gives 70001 bytes. The fixed seed makes the data the same on
        ' every run.
        Dim lbytData(70000) As Byte
        Dim lzRandom As New Random(1)
        lzRandom.NextBytes(lbytData)
        File.WriteAllBytes(lstrServerFile, lbytData)
        ' A fixed UTC time lets the download be checked for carrying the server file's timestamp
        ' to the local copy.
        File.SetLastWriteTimeUtc(lstrServerFile, New Date(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc))

        ' Down in chunks, keeping the server file's time.
        Using lzDown As New ZalvaRen.Cimera.UI.ReadOnlyRemoteFile(New ZalvaRen.Cimera.Server.ReadOnlyRemoteFile(lstrServerFile))
            lzDown.Save(lstrLocal)
        End Using
        Assert.Equal(lbytData, File.ReadAllBytes(lstrLocal))
        Assert.Equal(New Date(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc), File.GetLastWriteTimeUtc(lstrLocal))

        ' Up in chunks to a new server file.
        Dim lstrUploaded As String = Path.Combine(mstrDir, "Item Library", "up.bin")
        ' The "Item Library" subfolder does not exist yet, so the save path is expected to create
        ' it. Both resources are disposed at End Using.
        Using lzStream As New FileStream(lstrLocal, FileMode.Open, FileAccess.Read), lzUp As New ZalvaRen.Cimera.UI.NewRemoteFile(New NewRemoteFileWriter(lstrUploaded))
            lzUp.Save(lzStream, lstrLocal)
        End Using
        Assert.Equal(lbytData, File.ReadAllBytes(lstrUploaded))
    End Sub

    <Fact>
    Public Sub JobsAndExtractDatabaseThroughTheSession()
        Dim lzSession As New Session, lzErr As New ErrorInfo
        Assert.True(lzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(lzSession.Logon("CIMERA", "ADMIN", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) = RC_OK, lzErr.ToString)
        Try
            ' The job is created with an empty ID. The test later reads lzJob.ObjectID, so
            ' creation is expected to set the ID on the object passed in.
            Dim lzJob As New ScheduledJob("", "Extract", "", JobScheduler.JOB_REPORTING, "", ScheduledJob.JobStatus.Enabled, Nothing, 0)
            Assert.True(lzSession.CreateScheduledJob(lzJob, Nothing, lzErr) <= RC_WARNING, lzErr.ToString)
            Assert.Equal(RC_OK, lzSession.RunScheduledJob(lzJob.ObjectID, lzErr))
            ' The run is done when its log is there.
            Dim lzLogs As Strings = Nothing
            ' The run finishes in the background. Polling 100 times at 100 ms gives it about ten
            ' seconds before Assert.Single checks for exactly one log.
            For lintTry As Integer = 1 To 100
                lzSession.GetScheduledJobLogsList(lzJob.ObjectID, lzLogs, lzErr)
                If lzLogs IsNot Nothing AndAlso lzLogs.Count > 0 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Single(lzLogs)
            Dim lzJobs As ScheduledJobCollection = Nothing, lzQueued As KeyList = Nothing, lzRunning As KeyList = Nothing
            Dim leStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown
            Assert.True(lzSession.GetScheduledJobs(lzJobs, lzQueued, lzRunning, leStatus, lzErr) <= RC_WARNING, lzErr.ToString)
            Assert.Equal(1, lzJobs.Count)
            Assert.NotNull(lzQueued)
            ' Unknown is the starting value, so any other value shows that GetScheduledJobs set
            ' the status.
            Assert.NotEqual(CimeraServiceStatus.Unknown, leStatus)

            ' The extract calls take an ErrorInfo that is still Nothing, as the admin form passes it.
            Dim lstrLog As String = Nothing, lzNoErr As ErrorInfo = Nothing, lzSchema As DBSchema = Nothing
            Assert.Equal(RC_OK, lzSession.ExtractDatabase_ApplyUpdates("", lstrLog, lzNoErr))
            Assert.Contains("items written", lstrLog)
            Assert.Equal(RC_OK, lzSession.ExtractDatabase_GetDBSchemaFromExtractDB("", lzSchema, lzNoErr))
            Assert.NotEmpty(lzSchema.Tables)
        Finally
            ' Disconnecting in Finally releases the session even when an assertion has thrown.
            lzSession.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub ItemLibraryMemberGoesUpOnceAndComesDown()
        Dim lzSession As New Session, lzErr As New ErrorInfo
        Assert.True(lzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(lzSession.Logon("CIMERA", "ADMIN", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) = RC_OK, lzErr.ToString)
        Try
            Dim lstrFile As String = Path.Combine(mstrDir, "note.txt"), lstrCopy As String = Path.Combine(mstrDir, "copy.txt")
            File.WriteAllText(lstrFile, "hello")
            Dim lzILM As New LocalILMManager(lzSession), lstrMember As String = "", lstrAgain As String = ""
            Assert.Equal(RC_OK, lzILM.CreateItemLibraryMember(lstrFile, lstrMember, lzErr))
            ' The member name must end with a space and the file's name.
            Assert.EndsWith(" note.txt", lstrMember)
            ' An unchanged file is not sent again.
            Assert.Equal(RC_OK, lzILM.CreateItemLibraryMember(lstrFile, lstrAgain, lzErr))
            ' The same name from the second call shows the unchanged file was recognised rather
            ' than stored again.
            Assert.Equal(lstrMember, lstrAgain)
            ' The member is fetched by the "FIL:" prefix plus the name returned above and written
            ' to a separate copy, so the content comparison is against fresh data.
            Assert.Equal(RC_OK, lzSession.GetItemLibraryMember("note.txt", "FIL:" & lstrMember, lstrCopy, lzErr))
            Assert.Equal("hello", File.ReadAllText(lstrCopy))
        Finally
            lzSession.Disconnect()
        End Try
    End Sub

End Class
