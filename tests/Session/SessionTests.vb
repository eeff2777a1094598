Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' 005: Session in LOCAL mode against a fresh starter database in a folder of its own.
''' </summary>
<Collection("CimeraServer")>
Public Class SessionTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraSessionTests", Guid.NewGuid.ToString("N"))

    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CimeraServerSettings.ServerDir = Nothing
        Directory.Delete(mstrDir, True)
    End Sub

    <Fact>
    Public Sub CacheFolderGivesAPersistentCacheKeptBetweenLogons()
        Dim lstrCacheDir As String = Path.Combine(mstrDir, "Cache")
        Dim lzSession As New Session, lzErr As New ErrorInfo
        For lintLogon As Integer = 1 To 2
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
        Assert.Equal(RC_OK, lzDb.ExecuteQuery("SELECT COUNT(*) FROM LCA WHERE LCAObjID='TYP:SERVER'", lzReader, False, "", lzErr))
        Assert.True(lzReader.Read())
        Assert.Equal(1L, Convert.ToInt64(lzReader(0)))
        lzReader.Close()
        lzDb.Disconnect(lzErr)
    End Sub

End Class
