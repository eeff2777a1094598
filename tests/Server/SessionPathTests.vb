Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' The servers as ZalvaRenCimeraUI's Session drives them in LOCAL mode, on a fresh starter database.
''' </summary>
<Collection("CimeraServer")>
Public Class SessionPathTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder under the temp path, named by a fresh GUID in "N"
    ''' format (32 hex digits, no dashes), so every test starts from its own starter database.
    ''' </summary>
    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraServerTests", Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' The shared static server directory must be set before any Session connects. The Collection
    ''' attribute puts these tests in the "CimeraServer" collection, and xUnit does not run tests in
    ''' the same collection in parallel, so tests that change this static do not overlap.
    ''' </summary>
    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
    End Sub

    ''' <summary>
    ''' The setting is cleared before the folder tree is deleted recursively, so nothing later
    ''' points at a directory that no longer exists.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CimeraServerSettings.ServerDir = Nothing
        Directory.Delete(mstrDir, True)
    End Sub

    <Fact>
    Public Sub ItemIsCreatedUpdatedFoundLoggedAndDeletedAndAWrongPasswordIsRefused()
        Dim lzSession As New Session, lzErr As New ErrorInfo
        Try
            ' Connect counts as success at RC_WARNING or below. Anything higher fails the assert,
            ' with the error text as the message.
            Assert.True(lzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
            Dim lzDbs As CimeraDbCollection = Nothing
            Assert.Equal(RC_OK, lzSession.GetDBList(lzDbs, "", lzErr))
            Assert.NotNull(lzDbs.Find("CIMERA"))

            Dim lzWrong As New ErrorInfo
            ' The wrong password goes into a separate ErrorInfo, so lzErr stays free of this
            ' expected failure for the asserts that follow. The refusal is checked on the last
            ' error recorded.
            Assert.True(lzSession.Logon("CIMERA", "ADMIN", "nimda", "INMEMORY", lzWrong) > RC_WARNING)
            Assert.Equal("CIU041E", lzWrong.Errors(lzWrong.Errors.Count - 1).MessageID)
            Assert.True(lzSession.Logon("CIMERA", "ADMIN", "admin", "INMEMORY", lzErr) = RC_OK, lzErr.ToString)

            Dim lzCI As CIObject = Nothing
            Assert.Equal(RC_OK, lzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, "web01")
            Assert.Equal(RC_OK, lzSession.CreateCI(lzCI, Nothing, lzErr))
            Dim lstrID As String = lzCI.ObjectID
            ' The item is read again for update into lzCI before the rename, using the ID read
            ' just after CreateCI.
            Assert.Equal(RC_OK, lzSession.GetCIForUpdate(lstrID, lzCI, lzErr))
            lzCI.Fields.SetValue(CIObject.FLD_NAME, "web02")
            Assert.Equal(RC_OK, lzSession.UpdateCI(lzCI, Nothing, lzErr))

            Dim lzFound As LiveObjects = Nothing
            ' The CQL text is parsed against the session cache, and only the parsed Query is
            ' handed to Query. The item must be found under its new name "web02".
            Assert.Equal(RC_OK, lzSession.Query(CQLParser.Parse("FIND Server WHERE name = 'web02'", lzSession.Cache).Query, lzFound, lzErr))
            Assert.True(lzFound.Exists(lstrID))

            Dim lzHistory As ActivityCollection = Nothing
            Dim lzOfItem As New QueryCondition(Activity.FLD_PRIMARYOBJID, QueryCondition.QueryOperator.Equals, lstrID)
            ' The transaction log is filtered to entries whose primary object ID is this item.
            Assert.Equal(RC_OK, lzSession.QueryTransactionLog(New TransactionLogQuery(True, lzOfItem), lzHistory, lzErr))
            ' The third history entry (index 2) is expected to carry the rename, with "web02" as
            ' the new value of its first field action.
            Assert.Equal("web02", lzHistory(2).Actions(0).FieldActions(0).NewValue)

            Assert.Equal(RC_OK, lzSession.DeleteCI(lstrID, Nothing, lzErr))
            Dim lzGone As New ErrorInfo
            ' After the delete, reading the same ID must fail above RC_WARNING.
            Assert.True(lzSession.GetCI(lstrID, lzCI, lzGone) > RC_WARNING)
        Finally
            ' Disconnect sits in Finally, so the session is released even when an assert throws.
            lzSession.Disconnect()
        End Try
    End Sub

End Class
