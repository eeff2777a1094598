Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Server

''' <summary>
''' The in-process servers on a fresh starter database in a folder of their own: logon by
''' challenge and response, the life of an item through the update and query servers, and the
''' checks that refuse what a user may not do.
''' </summary>
<Collection("CimeraServer")>
Public Class ServerTests
    Implements IDisposable

    ''' <summary>
    ''' The update server under test. xUnit builds a new instance of this class for every test, so
    ''' each test gets a server of its own in a folder of its own.
    ''' </summary>
    Private ReadOnly mzServer As UpdateServer
    ''' <summary>
    ''' The folder this instance's server works in. A new GUID in its name ("N" gives 32 hex digits
    ''' with no hyphens) keeps every test's database apart from every other test and run.
    ''' </summary>
    Private ReadOnly mstrDir As String

    ''' <summary>
    ''' ServerDir is set before the server is built and started, because Start reads its databases
    ''' from the config file under that folder. The database-warning test shows this by writing its
    ''' own CimeraDB.config there before starting. The assertion carries lzErr's text, so a failed
    ''' start shows its errors.
    ''' </summary>
    Public Sub New()
        mstrDir = Path.Combine(Path.GetTempPath, "CimeraServerTests", Guid.NewGuid.ToString("N"))
        CimeraServerSettings.ServerDir = mstrDir
        mzServer = New UpdateServer(True, False)
        Dim lzErr As New ErrorInfo
        Assert.True(mzServer.Start(lzErr) = RC_OK, lzErr.ToString)
    End Sub

    ''' <summary>
    ''' Undoes the constructor in reverse order. The server is stopped before the folder holding its
    ''' database is deleted, and the shared ServerDir setting is cleared so no later test reads this
    ''' folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mzServer.Stop(New ErrorInfo)
        CimeraServerSettings.ServerDir = Nothing
        ' True makes the delete recursive. It takes the database, the item library and any
        ' subfolder a test made, such as the "second" folder of the database-warning test.
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>
    ''' Logs on as Session.Logon does; returns the security token, or Nothing with rzErr filled.
    ''' </summary>
    Private Function Logon(ByVal rstrUserid As String, ByVal rstrPassword As String, ByVal rzErr As ErrorInfo) As SecurityToken
        ' Both are filled through the ByRef arguments of Security_RequestLogon and read back
        ' below. They start empty only so they are assigned.
        Dim lstrChallenge As String = "", lstrAuthentication As String = ""
        ' A warning still lets the logon go on; only a result above RC_WARNING stops it. An
        ' unknown userid stops here, with CIS041E as the first error.
        If mzServer.Security_RequestLogon("CIMERA", rstrUserid, lstrChallenge, lstrAuthentication, rzErr) > RC_WARNING Then Return Nothing
        Dim lstrDecrypted() As String
        Try
            ' The authentication string is decrypted with a key derived from the password and
            ' split on "|". The first part is the value to answer with, and the second is the
            ' session key. A wrong password surfaces as a CryptographicException from the decrypt.
            lstrDecrypted = SecurityServices.Decrypt(lstrAuthentication, SecurityServices.GetKeyFromPassword(rstrPassword)).Split("|"c)
        Catch ex As Security.Cryptography.CryptographicException
            ' This is added as the last entry of rzErr, which is why the wrong-password check
            ' reads the last error rather than the first.
            rzErr.AddError(New CimeraError("CIU041E", "Invalid password specified", "", RC_ERROR, 0))
            Return Nothing
        End Try
        Dim lzDb As CimeraDb = Nothing, lzUser As User = Nothing, lzPrivs As MemberPrivileges = Nothing
        Dim lzRead As ReadPermittedBucketsAndItemTypes = Nothing, lzStatus As CimeraStatus = Nothing
        ' The answer is the first decrypted part encrypted under the second, so it can only be
        ' formed by a caller whose password decrypted the authentication string.
        Dim lstrAnswer As String = SecurityServices.Encrypt(lstrDecrypted(0), lstrDecrypted(1))
        ' The database, user, privileges, readable buckets and status handed back are not used
        ' here; only the return code decides.
        If mzServer.Security_AuthenticateLogon("CIMERA", lstrChallenge, lstrAnswer, lzDb, lzUser, lzPrivs, lzRead, lzStatus, rzErr) > RC_WARNING Then Return Nothing
        ' The challenge doubles as the token's session ID, and the second decrypted part is its
        ' key. Update and Query pass this token to the servers, and NewUser hands its SessionKey
        ' on with a new password.
        Return New SecurityToken(lstrChallenge, lstrDecrypted(1))
    End Function

    ''' <summary>
    ''' Sends one request to the update server in a batch of its own. Results come back in the
    ''' request object itself (NewCI, CICreated, CI), which callers read after the call. The object
    ''' bucket and status are discarded, and only the return code is given back.
    ''' </summary>
    Private Function Update(ByVal rzToken As SecurityToken, ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo) As Integer
        Dim lzBucket As LiveObjects = Nothing, lzStatus As CimeraStatus = Nothing
        Return mzServer.ProcessRequests(rzToken, "CIMERA", New ServerRequests(rzRequest), Nothing, lzBucket, lzStatus, rzErr)
    End Function

    ''' <summary>
    ''' Finds the database object through the update server's list and runs one request on a new
    ''' QueryServer. rzBucket is ByRef so a caller can read the objects the query sends back for the
    ''' client's cache, as the link test does.
    ''' </summary>
    Private Function Query(ByVal rzToken As SecurityToken, ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo, Optional ByRef rzBucket As LiveObjects = Nothing) As Integer
        Dim lzStatus As CimeraStatus = Nothing
        Dim lzDbs As CimeraDbCollection = Nothing
        ' The return code of GetDBList is not checked; the database is then looked up by its ID on
        ' the next line.
        mzServer.GetDBList(lzDbs, "", rzErr)
        Return New QueryServer().ProcessRequests(rzToken, lzDbs.Find("CIMERA"), New ServerRequests(rzRequest), Nothing, rzBucket, lzStatus, rzErr)
    End Function

    ''' <summary>
    ''' Creates an item of the starter type Server in the starter bucket under the given name.
    ''' </summary>
    Private Function NewItem(ByVal rzToken As SecurityToken, ByVal rstrName As String, ByVal rzErr As ErrorInfo, Optional ByVal rstrTypeID As String = "TYP:SERVER") As CIObject
        ' The server fills NewCI with a blank item of the type in the bucket. It is named and then
        ' sent back in a second batch to be stored.
        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", rstrTypeID)
        ' Neither return code in this helper is checked. A failure shows only in rzErr, which
        ' callers assert on when they need to.
        Update(rzToken, lzNew, rzErr)
        lzNew.NewCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        Dim lzCreate As New ServerRequest_CreateCI(lzNew.NewCI)
        Update(rzToken, lzCreate, rzErr)
        ' The item as stored, with the ObjectID the server gave it.
        Return lzCreate.CICreated
    End Function

    ''' <summary>
    ''' Creates the user JOE (password pw, no administration) and logs him on.
    ''' </summary>
    Private Function NewUser(ByVal rzAdmin As SecurityToken, ByVal rzErr As ErrorInfo) As SecurityToken
        ' The userid is stored as JOE in capitals, while the logon below types "joe". The logon
        ' succeeding shows that userids match without regard to case, as "admin" and "ADMIN" do
        ' for the starter administrator.
        Dim lzUser As New User("", "JOE", "Joe", "Bloggs", "", "", "", "", "", "", "", "", "", False, True, User.eAccessLevel.FullAccess, 0)
        ' The request carries the administrator's session key along with the password "pw". Its
        ' return code is not checked, so a failed create shows up as a failed logon.
        Update(rzAdmin, New ServerRequest_CreateUser(lzUser, New MemberPrivileges, "pw", rzAdmin.SessionKey), rzErr)
        Return Logon("joe", "pw", rzErr)
    End Function

    ''' <summary>
    ''' Creates the item lk-a and opens it for update under the given logon, which then holds it;
    ''' gives the update that renames it lk-b.
    ''' </summary>
    Private Function HeldItemRenamed(ByVal rzToken As SecurityToken, ByVal rzErr As ErrorInfo) As ServerRequest_UpdateCI
        ' GetCIForUpdate with FullForUpdate is what places the hold, and here the item is both
        ' created and opened under the same logon.
        Dim lzForUpdate As New ServerRequest_GetCIForUpdate(NewItem(rzToken, "lk-a", rzErr).ObjectID, ge_CIDetail.FullForUpdate)
        Assert.Equal(RC_OK, Update(rzToken, lzForUpdate, rzErr))
        ' Only the local copy is renamed. The update is returned unsent, so each caller can send
        ' it under another logon and see whether the hold lets it through.
        lzForUpdate.CI.Fields.SetValue(CIObject.FLD_NAME, "lk-b")
        Return New ServerRequest_UpdateCI(lzForUpdate.CI)
    End Function

    ''' <summary>
    ''' A wrong password and an unknown userid fail at different steps. The unknown userid fails at
    ''' RequestLogon with CIS041E; the wrong password fails when the authentication is decrypted,
    ''' with CIU041E.
    ''' </summary>
    <Fact>
    Public Sub StarterAdministratorLogsOnAndWrongPasswordIsRefused()
        Dim lzErr As New ErrorInfo
        Assert.NotNull(Logon("admin", "admin", lzErr))
        ' lzErr is shared with the later logons in this test, so its RC must be clean at this
        ' point.
        Assert.Equal(RC_OK, lzErr.RC)

        Dim lzWrong As New ErrorInfo
        ' The userid is in capitals and the password is wrong, so the logon fails and Logon's own
        ' CIU041E is the last entry.
        Assert.Null(Logon("ADMIN", "nimda", lzWrong))
        Assert.Equal("CIU041E", lzWrong.Errors(lzWrong.Errors.Count - 1).MessageID)

        Dim lzUnknown As New ErrorInfo
        Assert.Null(Logon("NOBODY", "admin", lzUnknown))
        Assert.Equal("CIS041E", lzUnknown.Errors(0).MessageID)

        ' The Windows account logs on as the Cimera user of the same userid, with the key SSPI.
        Dim lzAdmin As SecurityToken = Logon("ADMIN", "admin", lzErr)
        ' The process's account name, in capitals, is made a Cimera user first. "unused" is its
        ' password, since the logon below sends none.
        Dim lzWindowsUser As New User("", Environment.UserName.ToUpper, "", "", "", "", "", "", "", "", "", "", "", False, True, User.eAccessLevel.FullAccess, 0)
        Update(lzAdmin, New ServerRequest_CreateUser(lzWindowsUser, New MemberPrivileges, "unused", lzAdmin.SessionKey), lzErr)
        Dim lstrSessionID As String = "", lzDb As CimeraDb = Nothing, lzUser As User = Nothing, lzPrivs As MemberPrivileges = Nothing
        Dim lzRead As ReadPermittedBucketsAndItemTypes = Nothing, lzStatus As CimeraStatus = Nothing
        ' No challenge and no password are sent: the server hands back a session ID and the user
        ' it found, which must be the account the process runs as.
        Assert.Equal(RC_OK, mzServer.Security_LogonAuthenticatedUser("CIMERA", lstrSessionID, lzDb, lzUser, lzPrivs, lzRead, lzStatus, lzErr))
        Assert.Equal(Environment.UserName.ToUpper, lzUser.Userid)
        ' A token made from that session ID with the key "SSPI", instead of a decrypted session
        ' key, must be accepted for a query.
        Assert.Equal(RC_OK, Query(New SecurityToken(lstrSessionID, "SSPI"), New ServerRequest_GetSecProfiles, lzErr))
    End Sub

    ''' <summary>
    ''' One type and one item are taken end to end. The item is created, renamed, refused a status
    ''' change, found by CQL and in the transaction log, and then removed, the item before its type.
    ''' </summary>
    <Fact>
    Public Sub ItemIsCreatedUpdatedFoundLoggedAndDeleted()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        ' A creatable type named Disk with the single-state lifecycle. Its fifth argument,
        ' TYP:$NONVER, is its parent; the container test passes its own container type in that
        ' place.
        Dim lzType As New ServerRequest_CreateCacheObject(New ItemType("", "Disk", "", ItemType.CategoryType.Creatable, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0))
        Assert.Equal(RC_OK, Update(lzToken, lzType, lzErr))
        Dim lzCache As CacheObjects = Nothing, lintLevel As Integer
        mzServer.GetEntireCache("CIMERA", lzCache, lintLevel, lzErr)
        ' Both the new type and the root type must be in the server's cache after the create.
        Assert.Contains(lzCache.OfType(Of ItemType), Function(rzType) rzType.Name = "Disk")
        Assert.Contains(lzCache.OfType(Of ItemType), Function(rzType) rzType.ObjectID = ItemType.ROOT)

        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", lzType.NewCacheObject.ObjectID)
        Assert.Equal(RC_OK, Update(lzToken, lzNew, lzErr))
        ' A new item of this type starts in status STA:$EXISTS.
        Assert.Equal("STA:$EXISTS", lzNew.NewCI.CIStatus)
        lzNew.NewCI.Fields.SetValue(CIObject.FLD_NAME, "alpha")
        Dim lzCreate As New ServerRequest_CreateCI(lzNew.NewCI)
        Assert.Equal(RC_OK, Update(lzToken, lzCreate, lzErr))
        Dim lstrID As String = lzCreate.CICreated.ObjectID

        Dim lzForUpdate As New ServerRequest_GetCIForUpdate(lstrID, ge_CIDetail.FullForUpdate)
        Assert.Equal(RC_OK, Update(lzToken, lzForUpdate, lzErr))
        lzForUpdate.CI.Fields.SetValue(CIObject.FLD_NAME, "beta")
        ' Saves the rename under the hold taken by GetCIForUpdate.
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateCI(lzForUpdate.CI), lzErr))
        Dim lzBadStatus As New ErrorInfo
        ' The same copy, already saved as beta, is sent again with a changed status. The server
        ' refuses it with CIS061E, so the stored item keeps the name beta that the query below
        ' finds.
        lzForUpdate.CI.Fields.SetValue(CIObject.FLD_STATUS, "STA:RETIRED")
        Update(lzToken, New ServerRequest_UpdateCI(lzForUpdate.CI), lzBadStatus)
        Assert.Equal("CIS061E", lzBadStatus.Errors(0).MessageID)

        ' The parser needs a client-side cache to resolve the type Disk and the field name, so one
        ' is filled from the server's entire cache.
        Dim lzClientCache As New CacheBase(Nothing)
        For Each lzObject As CacheObject In lzCache
            lzClientCache.AddCacheObject(lzObject)
        Next
        Dim lzQuery As New ServerRequest_Query(CQLParser.Parse("FIND Disk WHERE name = 'beta'", lzClientCache).Query, Nothing)
        Assert.Equal(RC_OK, Query(lzToken, lzQuery, lzErr))
        ' Results count from 1: only one item is named beta, and GetCIObject(1) returns it.
        Assert.Equal(lstrID, lzQuery.Results.GetCIObject(1).ObjectID)

        Dim lzHistory As New ServerRequest_TransactionQuery(New TransactionLogQuery(True, New QueryCondition(Activity.FLD_PRIMARYOBJID, QueryCondition.QueryOperator.Equals, lstrID)))
        Assert.Equal(RC_OK, Query(lzToken, lzHistory, lzErr))
        ' There are two entries, the create and the rename; the refused status change left none.
        ' Results(2) is therefore the rename, and its first field action holds the old and new
        ' name.
        Assert.Equal(2, lzHistory.Results.Count)
        Dim lzChange As FieldAction = lzHistory.Results(2).Actions(0).FieldActions(0)
        Assert.Equal("Name", lzChange.FieldName)
        Assert.Equal("alpha", lzChange.OldValue)
        Assert.Equal("beta", lzChange.NewValue)

        Dim lzInUse As New ErrorInfo
        ' The type cannot be deleted while an item of it exists (CIS061E). Once the item is
        ' deleted, the same request succeeds.
        Update(lzToken, New ServerRequest_DeleteCacheObject(lzType.NewCacheObject.ObjectID), lzInUse)
        Assert.Equal("CIS061E", lzInUse.Errors(0).MessageID)
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_DeleteCI(lstrID), lzErr))
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_DeleteCacheObject(lzType.NewCacheObject.ObjectID), lzErr))
        Dim lzChanged As CacheObjects = Nothing, lstrDeleted As String = Nothing
        ' The deleted IDs come back as one string, which KeyList parses so the type's ID can be
        ' found in it.
        mzServer.GetCacheUpdates("CIMERA", lzChanged, lstrDeleted, lintLevel, lzErr)
        Assert.Contains(lzType.NewCacheObject.ObjectID, New KeyList(lstrDeleted))
        Dim lzGone As New ErrorInfo
        ' Reading the deleted item fails worse than a warning, with CIS060E first.
        Assert.True(Query(lzToken, New ServerRequest_GetReadOnlyCI(lstrID, ge_CIDetail.Summary), lzGone) > RC_WARNING)
        Assert.Equal("CIS060E", lzGone.Errors(0).MessageID)
    End Sub

    <Fact>
    Public Sub UserWithoutAdministrationIsRefusedMetadataAndLockedItemIsRefused()
        Dim lzErr As New ErrorInfo
        Dim lzAdmin As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzItem As CIObject = NewItem(lzAdmin, "gamma", lzErr)
        Dim lzJoe As SecurityToken = NewUser(lzAdmin, lzErr)
        ' Checks in one step that the admin logon, the item, and JOE's creation and logon all went
        ' through, since they all shared lzErr.
        Assert.Equal(RC_OK, lzErr.RC)

        Dim lzRefused As New ErrorInfo
        ' Creating a bucket is a metadata change, and the user without administration is refused
        ' it with CIS050E.
        Update(lzJoe, New ServerRequest_CreateCacheObject(New Bucket("", "Joe's", "", Nothing, 0)), lzRefused)
        Assert.Equal("CIS050E", lzRefused.Errors(0).MessageID)

        ' The administrator opens the item for update and so holds it. JOE then sends the
        ' administrator's copy renamed, and the hold refuses him with CIS020E.
        Dim lzForUpdate As New ServerRequest_GetCIForUpdate(lzItem.ObjectID, ge_CIDetail.FullForUpdate)
        Assert.Equal(RC_OK, Update(lzAdmin, lzForUpdate, lzErr))
        Dim lzLocked As New ErrorInfo
        lzForUpdate.CI.Fields.SetValue(CIObject.FLD_NAME, "delta")
        Update(lzJoe, New ServerRequest_UpdateCI(lzForUpdate.CI), lzLocked)
        Assert.Equal("CIS020E", lzLocked.Errors(0).MessageID)
    End Sub

    ''' <summary>
    ''' The hold is taken under one logon and the save is sent under a second logon of the same
    ''' userid. The save succeeds, so the hold goes with the user rather than with the session.
    ''' </summary>
    <Fact>
    Public Sub ItemLeftOpenForUpdateIsSavedByItsUserAfterANewLogon()
        Dim lzErr As New ErrorInfo
        Dim lzRename As ServerRequest_UpdateCI = HeldItemRenamed(Logon("ADMIN", "admin", lzErr), lzErr)
        Assert.True(Update(Logon("ADMIN", "admin", lzErr), lzRename, lzErr) = RC_OK, lzErr.ToString)
    End Sub

    <Fact>
    Public Sub ItemLeftOpenForUpdateIsFreeForAnotherUserOnceTheHoldLapses()
        Dim lzErr As New ErrorInfo
        Dim lzAdmin As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzRename As ServerRequest_UpdateCI = HeldItemRenamed(lzAdmin, lzErr)
        ' Writes straight into the server's SQLite database file, moving every hold's LockedAt ten
        ' minutes back in round-trip ("o") form. The save by the newly created user then succeeds,
        ' so a hold of that age has lapsed.
        ServerServicesTests.Sqlite(Path.Combine(mstrDir, "CIMERA", "CIMERA.db"), "UPDATE ItemLocks SET LockedAt = @p0", Date.UtcNow.AddMinutes(-10).ToString("o"))
        Assert.True(Update(NewUser(lzAdmin, lzErr), lzRename, lzErr) = RC_OK, lzErr.ToString)
    End Sub

    <Fact>
    Public Sub LinkAddedByAnUpdateIsStoredAndInTheHistoryOfItsTarget()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        ' Both ends are Server items, and VLK:1 forward is the valid link between them.
        Dim lzHost As CIObject = NewItem(lzToken, "host", lzErr)
        Dim lzDisk As CIObject = NewItem(lzToken, "disk", lzErr)
        Dim lzKey As New ValidLinkKey("VLK:1", ValidLink.Direction.Forward)
        lzHost.LinkSets.Add(New LinkSet(lzKey, ge_AccessLevel.eDelete, False))
        ' The link runs from host to disk and is added to the host object that CICreated returned.
        ' The whole host is then sent as an update without first being opened for update.
        lzHost.LinkSets(lzKey).CILinks.Add(New CILink("", ge_CILinkDetail.Standard, lzKey, lzHost.ObjectID, lzDisk.ObjectID, "", ""))
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateCI(lzHost), lzErr))

        ' Reads the far end, the disk, in full.
        Dim lzRead As New ServerRequest_GetReadOnlyCI(lzDisk.ObjectID, ge_CIDetail.Full, True)
        Dim lzBucket As LiveObjects = Nothing
        Assert.Equal(RC_OK, Query(lzToken, lzRead, lzErr, lzBucket))
        ' The disk shows the link under the reverse of the key, with the host as its target;
        ' CILinks counts from 1.
        Assert.Equal(lzHost.ObjectID, lzRead.CI.LinkSets(lzKey.ToReverseKey).CILinks(1).CILink.TargetObjectID)
        Assert.True(lzRead.LinkedItems.Exists(lzHost.ObjectID))
        ' The far end goes back in the object bucket for the client's cache (its link fields read it there).
        Assert.True(lzBucket.Exists(lzHost.ObjectID))

        ' Selects the history entries whose second secondary object is the disk. The first of them
        ' is the host's update, which names the host as primary.
        Dim lzHistory As New ServerRequest_TransactionQuery(New TransactionLogQuery(True, New QueryCondition(Activity.FLD_SECONDARYOBJID2, QueryCondition.QueryOperator.Equals, lzDisk.ObjectID)))
        Assert.Equal(RC_OK, Query(lzToken, lzHistory, lzErr))
        Assert.Equal(lzHost.ObjectID, lzHistory.Results(1).PrimaryObjectID)
    End Sub

    <Fact>
    Public Sub LinkSavedWithANewItemNamesBothEndsInItsHistory()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzHost As CIObject = NewItem(lzToken, "host", lzErr)
        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", "TYP:SERVER")
        Update(lzToken, lzNew, lzErr)
        lzNew.NewCI.Fields.SetValue(CIObject.FLD_NAME, "disk")
        Dim lzKey As New ValidLinkKey("VLK:1", ValidLink.Direction.Forward)
        lzNew.NewCI.LinkSets.Add(New LinkSet(lzKey, ge_AccessLevel.eDelete, False))
        ' The source ID is left empty because the new item has no ID yet. The history below names
        ' the created item as that end.
        lzNew.NewCI.LinkSets(lzKey).CILinks.Add(New CILink("", ge_CILinkDetail.Standard, lzKey, "", lzHost.ObjectID, "", ""))
        Dim lzCreate As New ServerRequest_CreateCI(lzNew.NewCI)
        Assert.Equal(RC_OK, Update(lzToken, lzCreate, lzErr))

        Dim lzHistory As New ServerRequest_TransactionQuery(New TransactionLogQuery(True, New QueryCondition(Activity.FLD_PRIMARYOBJID, QueryCondition.QueryOperator.Equals, lzCreate.CICreated.ObjectID)))
        Assert.Equal(RC_OK, Query(lzToken, lzHistory, lzErr))
        ' The entry's primary spec is the created item's, as its ToString gives it.
        Assert.Equal(lzCreate.CICreated.ToString, lzHistory.Results(1).PrimaryObjectSpec)
        ' Actions counts from 0, so this is the entry's second action, the link. Its two secondary
        ' specs are the new item and the host, in that order.
        Dim lzLinkAction As Action = lzHistory.Results(1).Actions(1)
        Assert.Equal({lzCreate.CICreated.ToString, lzHost.ToString}, {lzLinkAction.SecondaryObjectSpec1, lzLinkAction.SecondaryObjectSpec2})
    End Sub

    ''' <summary>
    ''' A history field's value sent is the entries typed in this edit: the server adds them after
    ''' the stored ones, stamped with the user; an update without an entry leaves them.
    ''' </summary>
    <Fact>
    Public Sub HistoryEntriesAreAddedToTheStoredOnesOnCreateAndUpdate()
        ' Three passes: "First" goes in with the create, "Second" with an update, and the third
        ' sends an entry with empty text. The stored field ends with two entries, so the empty
        ' entry adds nothing and the earlier entries are kept.
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", "TYP:SERVER")
        Update(lzToken, lzNew, lzErr)
        Dim lstrID As String = ""
        For Each lstrText As String In {"First", "Second", ""}
            Dim lzTyped As New HistoryEntryListChanges
            ' Each pass sends a change list holding only the one entry typed in that pass, never
            ' the stored ones.
            lzTyped.Add(New HistoryEntry("UTC") With {.Text = lstrText})
            ' lstrID is empty only on the first pass, which creates the item; the later passes
            ' open it for update.
            If lstrID = "" Then
                lzNew.NewCI.Fields.SetValue("FLD:H_NOTES", lzTyped.SerializeData.ToString)
                Dim lzCreate As New ServerRequest_CreateCI(lzNew.NewCI)
                Assert.Equal(RC_OK, Update(lzToken, lzCreate, lzErr))
                lstrID = lzCreate.CICreated.ObjectID
            Else
                Dim lzForUpdate As New ServerRequest_GetCIForUpdate(lstrID, ge_CIDetail.FullForUpdate)
                ' This return code is not checked; the save below is asserted.
                Update(lzToken, lzForUpdate, lzErr)
                lzForUpdate.CI.Fields.SetValue("FLD:H_NOTES", lzTyped.SerializeData.ToString)
                Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateCI(lzForUpdate.CI), lzErr))
            End If
        Next
        Dim lzRead As New ServerRequest_GetReadOnlyCI(lstrID, ge_CIDetail.Full)
        Assert.Equal(RC_OK, Query(lzToken, lzRead, lzErr))
        Dim lzHistory As New HistoryEntryList(lzRead.CI.Fields.GetValue("FLD:H_NOTES"))
        Assert.Equal(2, lzHistory.Count)
        Assert.Equal({"First", "Second"}, {lzHistory(0).Text, lzHistory(1).Text})
        Assert.Contains("ADMIN", lzHistory(1).OriginalUserName)
        Assert.True(lzHistory(1).OriginalTimestamp.IsNotNull)
    End Sub

    ''' <summary>
    ''' A copy leaves out a history field and a field whose definition says not to copy it on
    ''' clone; the other fields are copied.
    ''' </summary>
    <Fact>
    Public Sub CopyLeavesOutTheFieldsNotCopiedOnClone()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzType As New ItemType("", "Rack", "", ItemType.CategoryType.Creatable, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0)
        ' The new type gets three fields: a history field, a serial not copied on clone, and a
        ' model copied as usual.
        lzType.CIFields.Add(New FieldDef("FLD:H_LOG", FieldDef.FieldType.History, "Log"))
        lzType.CIFields.Add(New FieldDef("FLD:ASERIAL", FieldDef.FieldType.AlphaNumeric, "Serial") With {.CopyOnClone = False})
        lzType.CIFields.Add(New FieldDef("FLD:AMODEL", FieldDef.FieldType.AlphaNumeric, "Model"))
        Dim lzCreateType As New ServerRequest_CreateCacheObject(lzType)
        ' The return codes for the type and the blank item are not checked; the create below is.
        Update(lzToken, lzCreateType, lzErr)
        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", lzCreateType.NewCacheObject.ObjectID)
        Update(lzToken, lzNew, lzErr)
        Dim lzTyped As New HistoryEntryListChanges
        lzTyped.Add(New HistoryEntry("UTC") With {.Text = "Racked"})
        lzNew.NewCI.Fields.SetValue("FLD:H_LOG", lzTyped.SerializeData.ToString)
        lzNew.NewCI.Fields.SetValue("FLD:ASERIAL", "S-1")
        lzNew.NewCI.Fields.SetValue("FLD:AMODEL", "R-42")
        lzNew.NewCI.Fields.SetValue(CIObject.FLD_NAME, "rack")
        Dim lzCreate As New ServerRequest_CreateCI(lzNew.NewCI)
        Assert.Equal(RC_OK, Update(lzToken, lzCreate, lzErr))
        Dim lzCopy As New ServerRequest_GetNewCopiedCI(lzCreate.CICreated)
        Assert.Equal(RC_OK, Update(lzToken, lzCopy, lzErr))
        Dim lzFields As FieldDataCollection = lzCopy.CopiedCI.Fields
        ' Expected in order: the history and the serial are empty, while the model and the name
        ' are copied as stored.
        Assert.Equal({"", "", "R-42", "rack"}, {lzFields.GetValue("FLD:H_LOG"), lzFields.GetValue("FLD:ASERIAL"), lzFields.GetValue("FLD:AMODEL"), lzFields.GetValue(CIObject.FLD_NAME)})
    End Sub

    ''' <summary>
    ''' A post-processing exit that finds, through ExitClasses, an item named "veto" refuses the
    ''' batch, so nothing of it is stored.
    ''' </summary>
    <Fact>
    Public Sub CustomerExitRefusalRollsTheBatchBack()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        ' This item is created before the exits are installed, so it goes through without them.
        NewItem(lzToken, "first", lzErr)
        ' The exits are a shared setting. Finally removes them even if NewItem throws, so no other
        ' test runs with them.
        CustomerExits.Exits = New VetoExits
        Dim lzRefused As New ErrorInfo
        Try
            NewItem(lzToken, "veto", lzRefused)
        Finally
            CustomerExits.Exits = Nothing
        End Try
        ' CIS075E is the last error of the refused batch.
        Assert.Equal("CIS075E", lzRefused.Errors(lzRefused.Errors.Count - 1).MessageID)
        Dim lzQuery As New ServerRequest_Query(VetoExits.NamedVeto, Nothing)
        Assert.Equal(RC_OK, Query(lzToken, lzQuery, lzErr))
        ' Nothing named veto is stored: the item the exit found within the batch was rolled back
        ' with it.
        Assert.Equal(0, lzQuery.Results.Count)
    End Sub

    <Fact>
    Public Sub NewVersionIsCreatedUnderItsStemAndADuplicateVersionNameIsRefused()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        ' The parent is TYP:$VER, and a True stands where the Disk type had False. The blank item
        ' for this type is a CIStem.
        Dim lzType As New ServerRequest_CreateCacheObject(New ItemType("", "Application", "", ItemType.CategoryType.Creatable, "TYP:$VER", Nothing, True, "LCY:$SINGLESTATE", 0))
        Update(lzToken, lzType, lzErr)
        Dim lzNew As New ServerRequest_GetNewCI("BKT:GENERAL", lzType.NewCacheObject.ObjectID)
        Update(lzToken, lzNew, lzErr)
        Assert.IsType(Of CIStem)(lzNew.NewCI)
        Dim lzStem As New ServerRequest_CreateCI(lzNew.NewCI)
        Assert.Equal(RC_OK, Update(lzToken, lzStem, lzErr))

        ' Each version name is taken once under the stem, the empty one too.
        Dim lzTaken As New List(Of String)
        ' Pass by pass: 1.0 is stored, 1.0 again is refused with CIS045E, the empty name is
        ' stored, and the empty name again is refused. lzTaken holds the names already stored,
        ' which tells each pass which outcome to expect.
        For Each lstrName As String In {"1.0", "1.0", "", ""}
            ' Each pass asks the stem for a fresh blank version.
            Dim lzNewVersion As New ServerRequest_GetNewCIVersion(lzStem.CICreated.ObjectID, False)
            Assert.Equal(RC_OK, Update(lzToken, lzNewVersion, lzErr))
            lzNewVersion.NewCIVersion.CIVersionName = lstrName
            Dim lzVersionErr As New ErrorInfo
            Dim lzVersion As New ServerRequest_CreateCI(lzNewVersion.NewCIVersion)
            Update(lzToken, lzVersion, lzVersionErr)
            If Not lzTaken.Contains(lstrName) Then
                ' A stored version names the stem as its CIStem.
                Assert.Equal(lzStem.CICreated.ObjectID, CType(lzVersion.CICreated, CIVersion).CIStem)
                lzTaken.Add(lstrName)
            Else
                Assert.Equal("CIS045E", lzVersionErr.Errors(0).MessageID)
            End If
        Next
    End Sub

    <Fact>
    Public Sub ObjectSpecsFollowTheFormatOfTheirTypeWhenRefreshed()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzItem As CIObject = NewItem(lzToken, "web01", lzErr)
        Dim lzCache As CacheObjects = Nothing
        ' The cache level goes in as a literal because its value is not needed. The type is then
        ' changed on the cached copy and sent back.
        mzServer.GetEntireCache("CIMERA", lzCache, 0, lzErr)
        Dim lzType As ItemType = lzCache.OfType(Of ItemType).First(Function(rzType) rzType.ObjectID = "TYP:SERVER")
        ' The bracketed field ID stands for that field's value, so the item web01 becomes "Server
        ' web01".
        lzType.CIObjectSpecFormat = "Server [FLD:A$CINAME]"
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateCacheObject(lzType), lzErr))
        ' Asks the server to reform the stored specs of the type's items; the spec read below is
        ' the reformed one.
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateObjectSpecForItemsOfItemType("TYP:SERVER", True, True), lzErr))

        Dim lzSpec As New ServerRequest_GetObjectSpec(lzItem.ObjectID)
        Assert.Equal(RC_OK, Query(lzToken, lzSpec, lzErr))
        Assert.Equal("Server web01", lzSpec.ObjectSpec.ToString)
    End Sub

    <Fact>
    Public Sub RefreshOfAContainerTypeReformsTheItemsOfTheTypesInheritingItsFormat()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzContainer As New ItemType("", "Device", "", ItemType.CategoryType.Container, "TYP:$NONVER", Nothing, False, "LCY:$SINGLESTATE", 0)
        Dim lzCreateContainer As New ServerRequest_CreateCacheObject(lzContainer)
        Update(lzToken, lzCreateContainer, lzErr)
        Dim lzChild As New ServerRequest_CreateCacheObject(New ItemType("", "Switch", "", ItemType.CategoryType.Creatable, lzCreateContainer.NewCacheObject.ObjectID, Nothing, False, "LCY:$SINGLESTATE", 0))
        Update(lzToken, lzChild, lzErr)
        Dim lzSwitch As CIObject = NewItem(lzToken, "sw1", lzErr, lzChild.NewCacheObject.ObjectID)
        ' Reassigned to the type as stored, which carries the ID the server gave it; the local
        ' object was built with an empty ID.
        lzContainer = CType(lzCreateContainer.NewCacheObject, ItemType)
        lzContainer.CIObjectSpecFormat = "Device [FLD:A$CINAME]"
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateCacheObject(lzContainer), lzErr))
        ' Only the container is named in the request. The Switch item sw1 is reformed as well
        ' because Switch takes its format from Device.
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateObjectSpecForItemsOfItemType(lzContainer.ObjectID, True, False), lzErr))

        Dim lzSpec As New ServerRequest_GetObjectSpec(lzSwitch.ObjectID)
        Assert.Equal(RC_OK, Query(lzToken, lzSpec, lzErr))
        Assert.Equal("Device sw1", lzSpec.ObjectSpec.ToString)
    End Sub

    <Fact>
    Public Sub RefreshOfTheItemFormatReformsTheVersionsThatBeginWithTheStemsSpec()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzType As New ServerRequest_CreateCacheObject(New ItemType("", "Firmware", "", ItemType.CategoryType.Creatable, "TYP:$VER", Nothing, True, "LCY:$SINGLESTATE", 0))
        Update(lzToken, lzType, lzErr)
        ' A stem fw1 of the versioned type, given one version named 1.0.
        Dim lzStem As CIObject = NewItem(lzToken, "fw1", lzErr, lzType.NewCacheObject.ObjectID)
        Dim lzNewVersion As New ServerRequest_GetNewCIVersion(lzStem.ObjectID, False)
        Update(lzToken, lzNewVersion, lzErr)
        lzNewVersion.NewCIVersion.CIVersionName = "1.0"
        Dim lzVersion As New ServerRequest_CreateCI(lzNewVersion.NewCIVersion)
        Update(lzToken, lzVersion, lzErr)
        Dim lzItemType As ItemType = CType(lzType.NewCacheObject, ItemType)
        lzItemType.CIObjectSpecFormat = "FW [FLD:A$CINAME]"
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateCacheObject(lzItemType), lzErr))
        ' As Session.UpdateCacheObject asks when only the item format has changed.
        Assert.Equal(RC_OK, Update(lzToken, New ServerRequest_UpdateObjectSpecForItemsOfItemType(lzItemType.ObjectID, True, False), lzErr))

        Dim lzSpec As New ServerRequest_GetObjectSpec(lzVersion.CICreated.ObjectID)
        Assert.Equal(RC_OK, Query(lzToken, lzSpec, lzErr))
        ' Only the start is checked: the version's spec begins with the stem's reformed spec
        ' followed by "-".
        Assert.StartsWith("FW fw1-", lzSpec.ObjectSpec.ToString)
    End Sub

    ''' <summary>
    ''' A server that needs at least one "runs on" link finds one server without it, but not
    ''' through a valid link key of the other end.
    ''' </summary>
    <Fact>
    Public Sub ItemBelowAValidLinksMinimumIsReported()
        Dim lzErr As New ErrorInfo
        Dim lzToken As SecurityToken = Logon("ADMIN", "admin", lzErr)
        ' LNK:T is a peer-to-peer link type.
        Update(lzToken, New ServerRequest_CreateCacheObject(New Link("LNK:T", "Runs on", "", "runs on", "runs", Link.LinkType.PeerPeer, 0)), lzErr)
        ' The first part's 1 matches the minimum in the message checked below; the second part has
        ' 0 there.
        Dim lzPart1 As New ValidLinkPart(ge_AccessLevel.eUpdate, 1, 0, False, False)
        lzPart1.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.None, "TYP:SERVER", Nothing))
        Dim lzPart2 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False)
        lzPart2.ValidLinkTypes.Add(New ValidTypeCriteria(CIObject.CIObjectType.None, "TYP:SERVER", Nothing))
        Update(lzToken, New ServerRequest_CreateCacheObject(New ValidLink("VLK:T", "Server runs on", "", "LNK:T", ValidLink.LinkType.Normal, False, CIObject.CIObjectType.None, "", lzPart1, lzPart2, 0)), lzErr)
        Dim lzItem As CIObject = NewItem(lzToken, "alone", lzErr)
        ' Checks links through VLK:T:F, the forward key. The item alone has no link, so it gets
        ' exactly one error.
        Dim lzCheck As New ServerRequest_CheckItemIntegrity(ItemIntegrityCheckFlags.Links, New KeyList("VLK:T:F"))
        Assert.Equal(RC_OK, Query(lzToken, lzCheck, lzErr))
        Assert.Contains("At least 1 link(s) are required", lzCheck.Errors(lzItem.ObjectID).Errors.Single)
        ' Through the reverse key, the same item is not reported.
        lzCheck = New ServerRequest_CheckItemIntegrity(ItemIntegrityCheckFlags.Links, New KeyList("VLK:T:R"))
        Assert.Equal(RC_OK, Query(lzToken, lzCheck, lzErr))
        Assert.Equal(0, lzCheck.Errors.Count)
    End Sub

    <Fact>
    Public Sub QueryOfAnotherUserIsHiddenAndMustBeSavedAsNew()
        Dim lzErr As New ErrorInfo
        Dim lzAdmin As SecurityToken = Logon("ADMIN", "admin", lzErr)
        Dim lzJoe As SecurityToken = NewUser(lzAdmin, lzErr)
        ' A grid query in CQL, published as "Mine" with owner USR:ADMIN.
        Dim lzQuery As New UserQuery(New PublishingOptions("Mine", "", "", "USR:ADMIN", Nothing), UserQuery.QueryType.cql, "FIND Server", "", "", UserQuery.ViewType.Grid, Nothing)
        Dim lzCreate As New ServerRequest_CreatePublishableItem(lzQuery)
        Assert.Equal(RC_OK, Update(lzAdmin, lzCreate, lzErr))

        Dim lzSaveAs As New ErrorInfo
        ' JOE may not update the administrator's query (CIS003E), so he must save it as new.
        Update(lzJoe, New ServerRequest_UpdatePublishableItem(lzCreate.PublishableItem), lzSaveAs)
        Assert.Equal("CIS003E", lzSaveAs.Errors(0).MessageID)
        ' The query also does not appear among the items visible to JOE.
        Dim lzVisible As New ServerRequest_GetVisiblePublishableItems(PublishableItemTypeFlags.All, "USR:JOE", New KeyList)
        Assert.Equal(RC_OK, Query(lzJoe, lzVisible, lzErr))
        Assert.Equal(0, lzVisible.PublishableItems.Count)
    End Sub

    <Fact>
    Public Sub FileUploadedToTheItemLibraryDownloadsAndOtherPathsAreRefused()
        Dim lzDbs As CimeraDbCollection = Nothing
        mzServer.GetDBList(lzDbs, "", New ErrorInfo)
        ' A file path inside the database's item library.
        Dim lstrPath As String = Path.Combine(lzDbs.Find("CIMERA").GetItemLibrary(), "note.txt")
        Using lzContent As New MemoryStream(Text.Encoding.UTF8.GetBytes("hello"))
            ' VB needs Call to invoke a method on an expression that begins with New.
            Call New FileUploadServer().UploadFile(New NewRemoteFile(lstrPath, lzContent, Date.UtcNow))
        End Using
        ' Using disposes the returned file and its stream when done.
        Using lzFile As RemoteFile = New FileDownloadServer().DownloadFile(New DownloadRequest(lstrPath))
            Assert.Equal("hello", New StreamReader(lzFile.FileByteStream).ReadToEnd)
        End Using
        ' A path outside the item library, here the server folder's own config file, throws
        ' UnauthorizedAccessException.
        Assert.Throws(Of UnauthorizedAccessException)(Function() New FileDownloadServer().DownloadFile(New DownloadRequest(Path.Combine(mstrDir, "CimeraDB.config"))))
    End Sub

    ''' <summary>
    ''' A database of CimeraDB.config that cannot be served (here the installer's Access form) is
    ''' a warning; the others are served.
    ''' </summary>
    <Fact>
    Public Sub DatabaseThatCannotStartIsLeftOutWithAWarning()
        ' The fixture's server is stopped first and ServerDir is moved to a subfolder of mstrDir,
        ' so the new server reads a config file written only for it. Dispose still deletes the
        ' subfolder along with mstrDir.
        mzServer.Stop(New ErrorInfo)
        CimeraServerSettings.ServerDir = Path.Combine(mstrDir, "second")
        Directory.CreateDirectory(CimeraServerSettings.ServerDir)
        ' Two databases: OLD, with DBType JET over OLEDB, and NEW on SQLite.
        File.WriteAllText(CimeraServerSettings.ConfigFilePath, "<Databases>" &
            "<Database ID=""OLD"" DBType=""JET"" ConnectionType=""OLEDB"" ConnectionString=""Provider=Microsoft.Jet.OLEDB.4.0; Data Source=old.mdb"" ItemLibrary=""old"" />" &
            "<Database ID=""NEW"" DBType=""SQLite"" ConnectionString=""Data Source=new.db"" ItemLibrary=""library"" /></Databases>")
        Dim lzServer As New UpdateServer(True, False)
        Dim lzErr As New ErrorInfo
        Try
            ' Start returns RC_WARNING rather than an error, with CIS010W first.
            Assert.Equal(RC_WARNING, lzServer.Start(lzErr))
            Assert.Equal("CIS010W", lzErr.Errors(0).MessageID)
            Dim lzDbs As CimeraDbCollection = Nothing
            lzServer.GetDBList(lzDbs, "", lzErr)
            ' Only NEW is served.
            Assert.Equal(1, lzDbs.Count)
            Assert.NotNull(lzDbs.Find("NEW"))
        Finally
            ' Stops the second server whatever the asserts did.
            lzServer.Stop(lzErr)
        End Try
    End Sub

    ''' <summary>
    ''' Only the post-processing exit acts; the other three return 0 without looking at their
    ''' arguments.
    ''' </summary>
    Private Class VetoExits
        Implements ICustomerExits

        ''' <summary>
        ''' A query over all object types for items named veto, at summary detail. The exit runs it
        ''' inside the batch, and the test runs it again afterwards.
        ''' </summary>
        Public Shared Function NamedVeto() As CIQuery
            Return New CIQuery(CIObject.CIObjectType.All, ge_CIDetail.Summary, ge_CIDetail.Summary, ge_CIDetail.Summary,
                               New QueryCondition(CIObject.FLD_NAME, QueryCondition.QueryOperator.Equals, "veto"), False, False, Nothing, False)
        End Function

        Public Function UpdateServerPostProcExit(ByVal rzArgs As UpdateServerPostProcExitArgs) As Integer Implements ICustomerExits.UpdateServerPostProcExit
            Dim lzFound As LiveObjects = Nothing
            ' Runs the query within the batch through ExitClasses. If that returns above 4 or
            ' finds nothing, the exit returns 0 and lets the batch go. For "veto", the GetNewCI
            ' batch finds nothing because the item is not named yet, while the CreateCI batch
            ' finds it.
            If ExitClasses.Exit_ProcessRequest_Query(rzArgs, NamedVeto(), lzFound) > 4 OrElse lzFound.Count = 0 Then Return 0
            rzArgs.ExitMessage.Text = "veto"
            ' Returns 8 with the message text set. The server then refuses the batch with CIS075E
            ' and stores none of it, as the test shows.
            Return 8
        End Function

        Public Function UpdateServerPreProcExit(ByVal rzArgs As UpdateServerPreProcExitArgs) As Integer Implements ICustomerExits.UpdateServerPreProcExit
            Return 0
        End Function

        Public Function UpdateServerPostCommitExit(ByVal rzArgs As UpdateServerPostCommitExitArgs) As Integer Implements ICustomerExits.UpdateServerPostCommitExit
            Return 0
        End Function

        Public Function QueryServerPreProcExit(ByVal rzArgs As QueryServerPreProcExitArgs) As Integer Implements ICustomerExits.QueryServerPreProcExit
            Return 0
        End Function
    End Class

End Class

''' <summary>
''' Tests that start the in-process servers share their settings and databases, so they run one
''' at a time and apart from the other tests. Such tests carry Collection("CimeraServer"), and
''' see the machine that TestMachine makes.
''' </summary>
<CollectionDefinition("CimeraServer", DisableParallelization:=True)>
Public Class CimeraServerCollection
    Implements ICollectionFixture(Of TestMachine)
End Class

''' <summary>
''' The same machine for every run, whatever it holds: the desktop opener (xdg-open) and the print
''' command (lp) are scripts first on PATH that note each file they are given in xdg-open.txt and
''' lp.txt, and Mono's printing asks a print server (CUPS_SERVER) that is not there, so it finds
''' no printer. A test may still put its own opener before them.
''' </summary>
Public Class TestMachine
    Implements IDisposable

    ''' <summary>
    ''' Chosen once per process, when the class is first used. The scripts write their xdg-open.txt
    ''' and lp.txt here, where tests can read them through Bin.
    ''' </summary>
    Public Shared ReadOnly Bin As String = Path.Combine(Path.GetTempPath, "CimeraTestMachine", Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' PATH as it was when this fixture was built, restored in Dispose.
    ''' </summary>
    Private ReadOnly mstrPath As String = Environment.GetEnvironmentVariable("PATH")

    ''' <summary>
    ''' As the collection fixture, this is built once for the CimeraServer collection, before its
    ''' first test runs.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Bin)
        For Each lstrCommand As String In {"xdg-open", "lp"}
            ' The script appends its first argument to "$0.txt", which is the script's own path
            ' with .txt added, e.g. Bin/xdg-open.txt. vbLf keeps carriage returns out of the
            ' lines, which sh would read as part of the command.
            File.WriteAllText(Path.Combine(Bin, lstrCommand), "#!/bin/sh" & vbLf & "echo ""$1"" >> ""$0.txt""" & vbLf)
            ' Waited on so the script is executable before PATH points at it.
            Process.Start("chmod", "+x """ & Path.Combine(Bin, lstrCommand) & """").WaitForExit()
        Next
        ' ":" is the Unix PATH separator. Putting Bin first makes these scripts win over the
        ' system commands of the same name.
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & mstrPath)
        ' Points at a socket path in Bin that nothing creates.
        Environment.SetEnvironmentVariable("CUPS_SERVER", Path.Combine(Bin, "cups.sock"))
    End Sub

    ''' <summary>
    ''' Restores PATH, unsets CUPS_SERVER, and removes Bin with its scripts and notes.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", mstrPath)
        Environment.SetEnvironmentVariable("CUPS_SERVER", Nothing)
        Directory.Delete(Bin, True)
    End Sub
End Class
