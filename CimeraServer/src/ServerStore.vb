Imports ZalvaRen.Cimera.Common

''' <summary>
''' The logon data of one user, as the UserSecurity table holds it.
''' </summary>
Public Class UserSecurityRecord
    Public UserObjectID As String
    Public Userid As String
    ''' <summary>
    ''' The key is treated as opaque text. SaveUserSecurity changes it only when a key is given.
    ''' </summary>
    Public PasswordKey As String
    ''' <summary>
    ''' Both flags are stored as the integers 1 and 0. ReadUserSecurity reads any non-zero value as
    ''' True.
    ''' </summary>
    Public IsAdministrator As Boolean
    Public IsEnabled As Boolean
End Class

''' <summary>
''' Reading and writing the objects of a database. Objects are stored in their serialized text
''' form; every statement takes its values as parameters. Callers hold the manager's SyncRoot,
''' and writers run inside the manager's transaction.
''' </summary>
Public NotInheritable Class ServerStore

    ''' <summary>
    ''' Every lookup and delete pairs Kind with ObjectID, so these strings must match exactly what
    ''' was saved.
    ''' </summary>
    Public Const KIND_PUBLISHABLEITEM As String = "PublishableItem"
    Public Const KIND_SCHEDULEDJOB As String = "ScheduledJob"
    Public Const KIND_SECPROFILE As String = "SecProfile"
    Public Const KIND_EXTERNALDATASOURCE As String = "ExternalDataSource"

    ''' <summary>
    ''' A private constructor stops instances from being made outside the class; all members are
    ''' Shared.
    ''' </summary>
    Private Sub New()
    End Sub

#Region " Status "
    Public Shared Function StatusOf(ByVal rzManager As CimeraDBManager, Optional ByVal rzReadPermitted As ReadPermittedBucketsAndItemTypes = Nothing) As CimeraStatus
        ' The status is always OK and carries the manager's current cache level. The
        ' read-permitted set is passed through as given, Nothing when omitted.
        Return New CimeraStatus(CimeraStatus.DBStatus.OK, rzManager.CacheLevel, rzReadPermitted)
    End Function
#End Region

#Region " Users "
    Public Shared Function FindUserSecurity(ByVal rzManager As CimeraDBManager, ByVal rstrUserid As String) As UserSecurityRecord
        ' SaveUserSecurity stores Userid upper-cased, while this query compares it exactly as
        ' given.
        Return ReadUserSecurity(rzManager.ReadRows("SELECT UserObjectID, Userid, PasswordKey, IsAdministrator, IsEnabled FROM UserSecurity WHERE Userid = @p0", rstrUserid))
    End Function

    Public Shared Function GetUserSecurity(ByVal rzManager As CimeraDBManager, ByVal rstrUserObjectID As String) As UserSecurityRecord
        Return ReadUserSecurity(rzManager.ReadRows("SELECT UserObjectID, Userid, PasswordKey, IsAdministrator, IsEnabled FROM UserSecurity WHERE UserObjectID = @p0", rstrUserObjectID))
    End Function

    ''' <summary>
    ''' Only the first row is used, and no rows gives Nothing. Columns are read by position, so both
    ''' SELECTs above must keep the order UserObjectID, Userid, PasswordKey, IsAdministrator,
    ''' IsEnabled.
    ''' </summary>
    Private Shared Function ReadUserSecurity(ByVal rzRows As List(Of Object())) As UserSecurityRecord
        If rzRows.Count = 0 Then Return Nothing
        Dim lzRecord As New UserSecurityRecord
        lzRecord.UserObjectID = CStr(rzRows(0)(0))
        lzRecord.Userid = CStr(rzRows(0)(1))
        lzRecord.PasswordKey = CStr(rzRows(0)(2))
        lzRecord.IsAdministrator = CLng(rzRows(0)(3)) <> 0
        lzRecord.IsEnabled = CLng(rzRows(0)(4)) <> 0
        Return lzRecord
    End Function

    ''' <summary>
    ''' Writes a user's logon data from its User object; a password key is written only when one
    ''' is given.
    ''' </summary>
    Public Shared Sub SaveUserSecurity(ByVal rzManager As CimeraDBManager, ByVal rzUser As User, ByVal rstrPasswordKey As String)
        ' INSERT OR IGNORE creates the row on the first save and leaves an existing row intact.
        ' The UPDATE that follows therefore always finds a row, and a stored PasswordKey survives
        ' a save without a key.
        rzManager.Execute("INSERT OR IGNORE INTO UserSecurity (UserObjectID, Userid) VALUES (@p0, @p1)", rzUser.ObjectID, rzUser.Userid.ToUpper)
        ' Userid and both flags are rewritten on every save, so a changed Userid or flag on the
        ' User object is carried into the logon table.
        rzManager.Execute("UPDATE UserSecurity SET Userid = @p1, IsAdministrator = @p2, IsEnabled = @p3 WHERE UserObjectID = @p0",
                          rzUser.ObjectID, rzUser.Userid.ToUpper, If(rzUser.IsAdministrator, 1, 0), If(rzUser.IsEnabled, 1, 0))
        ' Nothing keeps the stored key. Any other value, an empty string included, is written as
        ' given.
        If rstrPasswordKey IsNot Nothing Then
            rzManager.Execute("UPDATE UserSecurity SET PasswordKey = @p1 WHERE UserObjectID = @p0", rzUser.ObjectID, rstrPasswordKey)
        End If
    End Sub

    Public Shared Function GetUser(ByVal rzManager As CimeraDBManager, ByVal rstrUserObjectID As String) As User
        ' The user comes from the cache objects. TryCast gives Nothing when the ID is absent,
        ' deleted, or names an object of another class.
        Return TryCast(GetCacheObject(rzManager, rstrUserObjectID), User)
    End Function

    ''' <summary>
    ''' The user's (or group's) privileges; none stored gives an empty set.
    ''' </summary>
    Public Shared Function GetMemberPrivileges(ByVal rzManager As CimeraDBManager, ByVal rstrMemberObjectID As String) As MemberPrivileges
        ' Privileges are rows of Kind 'MemberPrivileges' keyed by PrivilegesKey, so those of USR:7
        ' are read from ObjectID "PRV:USR:7".
        Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT Data FROM StoredObjects WHERE ObjectID = @p0 AND Kind = 'MemberPrivileges'", PrivilegesKey(rstrMemberObjectID))
        ' A row whose Data is Nothing is treated like no row and gives an empty set.
        If lzRows.Count = 0 OrElse lzRows(0)(0) Is Nothing Then Return New MemberPrivileges
        Return New MemberPrivileges(New SerializedObject(CStr(lzRows(0)(0))))
    End Function

    Public Shared Sub SaveMemberPrivileges(ByVal rzManager As CimeraDBManager, ByVal rstrMemberObjectID As String, ByVal rzPrivileges As MemberPrivileges)
        ' A Nothing argument leaves the stored privileges untouched rather than clearing them.
        If rzPrivileges Is Nothing Then Return
        ' OwnerObjectID holds the member's own ID, and GetAllMemberPrivileges uses it as the
        ' dictionary key.
        rzManager.Execute("INSERT OR REPLACE INTO StoredObjects (ObjectID, Kind, ClassName, OwnerObjectID, Data) VALUES (@p0, 'MemberPrivileges', @p1, @p2, @p3)",
                          PrivilegesKey(rstrMemberObjectID), GetType(MemberPrivileges).Name, rstrMemberObjectID, rzPrivileges.SerializeObject.ToString)
    End Sub

    ''' <summary>
    ''' The members (users and groups) whose privileges are stored, each with its privileges.
    ''' </summary>
    Public Shared Function GetAllMemberPrivileges(ByVal rzManager As CimeraDBManager) As Dictionary(Of String, MemberPrivileges)
        Dim lzAll As New Dictionary(Of String, MemberPrivileges)
        ' Rows are ordered by member ID, and each assignment overwrites the last, so the
        ' dictionary holds one entry per member.
        For Each lzRow As Object() In rzManager.ReadRows("SELECT OwnerObjectID, Data FROM StoredObjects WHERE Kind = 'MemberPrivileges' ORDER BY OwnerObjectID")
            lzAll(CStr(lzRow(0))) = New MemberPrivileges(New SerializedObject(CStr(lzRow(1))))
        Next
        Return lzAll
    End Function

    Private Shared Function PrivilegesKey(ByVal rstrMemberObjectID As String) As String
        Return "PRV:" & rstrMemberObjectID
    End Function

    ''' <summary>
    ''' The buckets and item types the user may read: all of them for an administrator; for
    ''' others those the security profiles (classes BUCKETS and ITEMS) let the user read.
    ''' </summary>
    Public Shared Function GetReadPermitted(ByVal rzManager As CimeraDBManager, ByVal rstrUserObjectID As String, ByVal rblnIsAdministrator As Boolean, ByVal rzPrivileges As MemberPrivileges) As ReadPermittedBucketsAndItemTypes
        Dim lzBuckets As New KeyList
        Dim lzTypes As New KeyList
        ' Buckets and item types are told apart only by ID. IDs starting "BKT:" are buckets, and
        ' every other ID from these two classes is taken as an item type.
        For Each lzRow As Object() In rzManager.ReadRows("SELECT ObjectID FROM CacheObjects WHERE IsDeleted = 0 AND ClassName IN ('Bucket', 'ItemType') ORDER BY ObjectID")
            Dim lstrID As String = CStr(lzRow(0))
            If lstrID.StartsWith("BKT:", StringComparison.Ordinal) Then lzBuckets.Add(lstrID) Else lzTypes.Add(lstrID)
        Next
        ' Administrators get every live bucket and item type, unfiltered.
        If Not rblnIsAdministrator Then
            ' The profiles are read once and used to filter both classes.
            Dim lzProfiles As List(Of ResourceAccessProfile) = GetProfiles(rzManager)
            lzBuckets = SecurityRules.Readable(lzBuckets, "BUCKETS", lzProfiles, rzPrivileges, rstrUserObjectID)
            lzTypes = SecurityRules.Readable(lzTypes, ResourceAccessProfile.ITEMS, lzProfiles, rzPrivileges, rstrUserObjectID)
        End If
        Return New ReadPermittedBucketsAndItemTypes(lzBuckets, lzTypes)
    End Function
#End Region

#Region " Cache objects "
    Public Shared Function GetCacheObject(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String) As CacheObject
        ' Rows marked deleted are excluded, so a deleted object gives Nothing just as an absent
        ' one does.
        Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT Data FROM CacheObjects WHERE ObjectID = @p0 AND IsDeleted = 0", rstrObjectID)
        If lzRows.Count = 0 Then Return Nothing
        Return CacheObject.GetCacheObject(New SerializedObject(CStr(lzRows(0)(0))))
    End Function

    ''' <summary>
    ''' The cache objects changed above rintFromLevel (-1 for all of them).
    ''' </summary>
    Public Shared Function GetCacheObjects(ByVal rzManager As CimeraDBManager, ByVal rintFromLevel As Integer) As CacheObjects
        Dim lzObjects As New CacheObjects
        ' The comparison is strictly greater, so a client at level 12 receives objects saved at
        ' level 13 and later. Ordering by CacheLevel returns them in the order they were saved.
        For Each lzRow As Object() In rzManager.ReadRows("SELECT Data FROM CacheObjects WHERE IsDeleted = 0 AND CacheLevel > @p0 ORDER BY CacheLevel, ObjectID", rintFromLevel)
            lzObjects.Add(CacheObject.GetCacheObject(New SerializedObject(CStr(lzRow(0)))))
        Next
        Return lzObjects
    End Function

    Public Shared Function GetDeletedCacheObjectIDs(ByVal rzManager As CimeraDBManager, ByVal rintFromLevel As Integer) As KeyList
        Dim lzIDs As New KeyList
        ' The same level filter applies to deletion markers, so a client can apply the deletions
        ' made since its last level.
        For Each lzRow As Object() In rzManager.ReadRows("SELECT ObjectID FROM CacheObjects WHERE IsDeleted = 1 AND CacheLevel > @p0 ORDER BY ObjectID", rintFromLevel)
            lzIDs.Add(CStr(lzRow(0)))
        Next
        Return lzIDs
    End Function

    Public Shared Function CacheObjectExists(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String) As Boolean
        Return rzManager.ReadRows("SELECT 1 FROM CacheObjects WHERE ObjectID = @p0 AND IsDeleted = 0", rstrObjectID).Count > 0
    End Function

    ''' <summary>
    ''' Stores a cache object at a new cache level, which it is stamped with.
    ''' </summary>
    Public Shared Sub SaveCacheObject(ByVal rzManager As CimeraDBManager, ByVal rzObject As CacheObject)
        ' The level is drawn before the write and stored both on the object and in the row. The
        ' serialized Data and the CacheLevel column therefore carry the same number.
        rzObject.CacheUpdateLevel = rzManager.NextCacheLevel()
        rzManager.Execute("INSERT OR REPLACE INTO CacheObjects (ObjectID, ClassName, Name, CacheLevel, IsDeleted, Data) VALUES (@p0, @p1, @p2, @p3, 0, @p4)",
                          rzObject.ObjectID, rzObject.GetType.Name, rzObject.Name, rzObject.CacheUpdateLevel, rzObject.SerializeObject.ToString)
    End Sub

    Public Shared Sub DeleteCacheObject(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String)
        ' Deletion keeps the row as a marker: Data is cleared, IsDeleted is set to 1 and a new
        ' level is stamped. GetDeletedCacheObjectIDs then reports it to clients whose last level
        ' is below that one.
        rzManager.Execute("UPDATE CacheObjects SET IsDeleted = 1, Data = NULL, CacheLevel = @p1 WHERE ObjectID = @p0", rstrObjectID, rzManager.NextCacheLevel())
    End Sub

    ''' <summary>
    ''' The live cache objects of one class.
    ''' </summary>
    Public Shared Function GetCacheObjectsOfClass(Of T As CacheObject)(ByVal rzManager As CimeraDBManager) As List(Of T)
        Dim lzList As New List(Of T)
        ' The filter uses GetType(T).Name, and SaveCacheObject stores each object's runtime class
        ' name. Objects of a subclass of T are therefore stored under their own name and not
        ' returned here.
        For Each lzRow As Object() In rzManager.ReadRows("SELECT Data FROM CacheObjects WHERE IsDeleted = 0 AND ClassName = @p0 ORDER BY ObjectID", GetType(T).Name)
            lzList.Add(CType(CacheObject.GetCacheObject(New SerializedObject(CStr(lzRow(0)))), T))
        Next
        Return lzList
    End Function

    ''' <summary>
    ''' A new object ID: the prefix and the next number of the prefix's sequence.
    ''' </summary>
    Public Shared Function NewObjectID(ByVal rzManager As CimeraDBManager, ByVal rstrPrefix As String) As String
        ' Each prefix has its own counter, keyed "OBJID:" plus the prefix. If NextNumber returns
        ' 41 for "JOB", the ID is "JOB:41".
        Return rstrPrefix & ":" & rzManager.NextNumber("OBJID:" & rstrPrefix).ToString
    End Function
#End Region

#Region " Items and links "
    Public Shared Function GetItem(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String) As CIObject
        Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT Data FROM Items WHERE ObjectID = @p0", rstrObjectID)
        If lzRows.Count = 0 Then Return Nothing
        ' The row's serialized form is rebuilt through LiveObject.FromSO and cast to CIObject.
        Return CType(LiveObject.FromSO(New SerializedObject(CStr(lzRows(0)(0)))), CIObject)
    End Function

    ''' <summary>
    ''' The items, optionally only those of the given item types.
    ''' </summary>
    Public Shared Function GetItems(ByVal rzManager As CimeraDBManager, ByVal rzItemTypes As KeyList) As List(Of CIObject)
        Dim lzItems As New List(Of CIObject)
        ' Every row is read and filtered in code by ItemType. Nothing keeps all items, and an
        ' empty list keeps none.
        For Each lzRow As Object() In rzManager.ReadRows("SELECT ItemType, Data FROM Items ORDER BY ObjectID")
            If rzItemTypes Is Nothing OrElse rzItemTypes.Contains(CStr(lzRow(0))) Then
                lzItems.Add(CType(LiveObject.FromSO(New SerializedObject(CStr(lzRow(1)))), CIObject))
            End If
        Next
        Return lzItems
    End Function

    Public Shared Sub SaveItem(ByVal rzManager As CimeraDBManager, ByVal rzCI As CIObject)
        Dim lstrStem As String = Nothing
        ' Only versions record a stem, which GetVersionIDs queries. Other items store Nothing in
        ' StemObjectID.
        If TypeOf rzCI Is CIVersion Then lstrStem = CType(rzCI, CIVersion).CIStem
        ' INSERT OR REPLACE rewrites the whole row, so the ItemType, Bucket and stem columns
        ' always follow the serialized item.
        rzManager.Execute("INSERT OR REPLACE INTO Items (ObjectID, ClassName, ItemType, Bucket, StemObjectID, Data) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                          rzCI.ObjectID, rzCI.GetType.Name, rzCI.CIType, rzCI.CIBucket, lstrStem, rzCI.SerializeObject.ToString)
    End Sub

    Public Shared Sub DeleteItem(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String)
        rzManager.Execute("DELETE FROM Items WHERE ObjectID = @p0", rstrObjectID)
        ' Any lock on the item is removed along with it, so a later item with the same ID starts
        ' unlocked.
        rzManager.Execute("DELETE FROM ItemLocks WHERE ObjectID = @p0", rstrObjectID)
    End Sub

    Public Shared Function GetVersionIDs(ByVal rzManager As CimeraDBManager, ByVal rstrStemObjectID As String) As KeyList
        Dim lzIDs As New KeyList
        For Each lzRow As Object() In rzManager.ReadRows("SELECT ObjectID FROM Items WHERE StemObjectID = @p0 ORDER BY ObjectID", rstrStemObjectID)
            lzIDs.Add(CStr(lzRow(0)))
        Next
        Return lzIDs
    End Function

    Public Shared Function GetLink(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String) As CILink
        Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT Data FROM ItemLinks WHERE ObjectID = @p0", rstrObjectID)
        If lzRows.Count = 0 Then Return Nothing
        Return New CILink(New SerializedObject(CStr(lzRows(0)(0))))
    End Function

    ''' <summary>
    ''' The links from or to an item; Nothing for every link.
    ''' </summary>
    Public Shared Function GetLinks(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String) As List(Of CILink)
        Dim lzLinks As New List(Of CILink)
        Dim lzRows As List(Of Object())
        ' Nothing selects every link. Otherwise a link matches when the item is at either end, and
        ' a link from an item to itself is returned once.
        If rstrObjectID Is Nothing Then
            lzRows = rzManager.ReadRows("SELECT Data FROM ItemLinks ORDER BY ObjectID")
        Else
            lzRows = rzManager.ReadRows("SELECT Data FROM ItemLinks WHERE SourceObjectID = @p0 OR TargetObjectID = @p0 ORDER BY ObjectID", rstrObjectID)
        End If
        For Each lzRow As Object() In lzRows
            lzLinks.Add(New CILink(New SerializedObject(CStr(lzRow(0)))))
        Next
        Return lzLinks
    End Function

    Public Shared Sub SaveLink(ByVal rzManager As CimeraDBManager, ByVal rzLink As CILink)
        rzManager.Execute("INSERT OR REPLACE INTO ItemLinks (ObjectID, SourceObjectID, TargetObjectID, ValidLinkKey, Data) VALUES (@p0, @p1, @p2, @p3, @p4)",
                          rzLink.ObjectID, rzLink.SourceObjectID, rzLink.TargetObjectID, rzLink.ValidLinkKey, rzLink.SerializeObject.ToString)
    End Sub

    Public Shared Sub DeleteLink(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String)
        rzManager.Execute("DELETE FROM ItemLinks WHERE ObjectID = @p0", rstrObjectID)
    End Sub
#End Region

#Region " Locks "
    ''' <summary>
    ''' A hold on an item for update lapses after this time, as no request ends it when its holder
    ''' leaves without saving: as long as the bindings' ReceiveTimeout lets a connection be idle.
    ''' </summary>
    Public Shared ReadOnly LockLifetime As TimeSpan = TimeSpan.FromMinutes(10)

    ''' <summary>
    ''' The session that holds the item for update, or Nothing (as when the hold has lapsed).
    ''' </summary>
    Public Shared Function GetLockHolder(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String, ByRef rstrUserObjectID As String) As String
        ' LockedAt is compared as text. UTC times in the round-trip "o" format sort in time order,
        ' so the string comparison acts as a time comparison. A lock taken at 10:00 is still held
        ' at 10:09 (cutoff 09:59) and has lapsed at 10:11 (cutoff 10:01). Lapsed rows are ignored,
        ' not deleted.
        Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT SessionID, UserObjectID FROM ItemLocks WHERE ObjectID = @p0 AND LockedAt > @p1", rstrObjectID, (Date.UtcNow - LockLifetime).ToString("o"))
        If lzRows.Count = 0 Then Return Nothing
        ' The ByRef user is set only when a live lock is found; otherwise it keeps whatever the
        ' caller passed in.
        rstrUserObjectID = CStr(lzRows(0)(1))
        Return CStr(lzRows(0)(0))
    End Function

    Public Shared Sub LockItem(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String, ByVal rzSession As ServerSession)
        ' There is one lock row per item. Locking again replaces the holder and restarts the
        ' lifetime from now.
        rzManager.Execute("INSERT OR REPLACE INTO ItemLocks (ObjectID, SessionID, UserObjectID, LockedAt) VALUES (@p0, @p1, @p2, @p3)",
                          rstrObjectID, rzSession.SessionID, rzSession.UserObjectID, Date.UtcNow.ToString("o"))
    End Sub

    Public Shared Sub UnlockItem(ByVal rzManager As CimeraDBManager, ByVal rstrObjectID As String)
        rzManager.Execute("DELETE FROM ItemLocks WHERE ObjectID = @p0", rstrObjectID)
    End Sub
#End Region

#Region " Stored objects "
    Public Shared Function GetStoredObject(ByVal rzManager As CimeraDBManager, ByVal rstrKind As String, ByVal rstrObjectID As String) As SerializedObject
        Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT Data FROM StoredObjects WHERE Kind = @p0 AND ObjectID = @p1", rstrKind, rstrObjectID)
        ' The serialized form is returned without deserializing; no row gives Nothing.
        If lzRows.Count = 0 Then Return Nothing
        Return New SerializedObject(CStr(lzRows(0)(0)))
    End Function

    Public Shared Function GetStoredObjects(ByVal rzManager As CimeraDBManager, ByVal rstrKind As String) As List(Of SerializedObject)
        Dim lzList As New List(Of SerializedObject)
        For Each lzRow As Object() In rzManager.ReadRows("SELECT Data FROM StoredObjects WHERE Kind = @p0 ORDER BY ObjectID", rstrKind)
            lzList.Add(New SerializedObject(CStr(lzRow(0))))
        Next
        Return lzList
    End Function

    Public Shared Function GetStoredObjectOwner(ByVal rzManager As CimeraDBManager, ByVal rstrKind As String, ByVal rstrObjectID As String) As String
        Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT OwnerObjectID FROM StoredObjects WHERE Kind = @p0 AND ObjectID = @p1", rstrKind, rstrObjectID)
        ' No row gives Nothing, which the publishable-item code treats as "not stored".
        If lzRows.Count = 0 Then Return Nothing
        Return CStr(lzRows(0)(0))
    End Function

    Public Shared Sub SaveStoredObject(ByVal rzManager As CimeraDBManager, ByVal rstrKind As String, ByVal rstrObjectID As String, ByVal rstrOwnerObjectID As String, ByVal rzObject As ICimeraSerializable)
        ' The row records the object's runtime class name along with its serialized text. A save
        ' under an existing Kind and ObjectID replaces that row.
        rzManager.Execute("INSERT OR REPLACE INTO StoredObjects (ObjectID, Kind, ClassName, OwnerObjectID, Data) VALUES (@p0, @p1, @p2, @p3, @p4)",
                          rstrObjectID, rstrKind, rzObject.GetType.Name, rstrOwnerObjectID, rzObject.SerializeObject.ToString)
    End Sub

    Public Shared Function DeleteStoredObject(ByVal rzManager As CimeraDBManager, ByVal rstrKind As String, ByVal rstrObjectID As String) As Boolean
        ' Execute's result is taken as the count of rows removed, so True means something was
        ' deleted.
        Return rzManager.Execute("DELETE FROM StoredObjects WHERE Kind = @p0 AND ObjectID = @p1", rstrKind, rstrObjectID) > 0
    End Function

    Public Shared Function GetProfiles(ByVal rzManager As CimeraDBManager) As List(Of ResourceAccessProfile)
        Dim lzProfiles As New List(Of ResourceAccessProfile)
        ' Every call reads and deserializes all stored profiles.
        For Each lzSO As SerializedObject In GetStoredObjects(rzManager, KIND_SECPROFILE)
            lzProfiles.Add(New ResourceAccessProfile(lzSO))
        Next
        Return lzProfiles
    End Function
#End Region

#Region " Transaction log "
    ''' <summary>
    ''' Writes one activity with a single action on its primary object.
    ''' </summary>
    Public Shared Function LogActivity(ByVal rzManager As CimeraDBManager, ByVal rzSession As ServerSession, ByVal reType As Activity.ActivityType, ByVal rstrObjectID As String, ByVal rstrObjectSpec As String, ByVal rzReason As ReasonInfo) As Activity
        ' The activity is stamped with local Date.Now, whereas item locks use UTC.
        Dim lzActivity As New Activity(NewActivityID(rzManager), Date.Now, rzSession.SessionID, rzSession.UserObjectID, reType, rstrObjectID, rstrObjectSpec)
        ' The single action copies the activity's ID, time, object and spec. Its four remaining
        ' text values are left empty.
        lzActivity.Actions.Add(New Action(lzActivity.ID, lzActivity.DateTime, ActionTypeOf(reType), rstrObjectID, rstrObjectSpec, "", "", "", ""))
        If rzReason IsNot Nothing Then lzActivity.ReasonInfo = rzReason
        WriteActivity(rzManager, lzActivity)
        Return lzActivity
    End Function

    Public Shared Function NewActivityID(ByVal rzManager As CimeraDBManager) As String
        ' Activity IDs use the same NextNumber counter scheme, under the key "OBJID:ACV".
        Return "ACV:" & rzManager.NextNumber("OBJID:ACV").ToString
    End Function

    Public Shared Sub WriteActivity(ByVal rzManager As CimeraDBManager, ByVal rzActivity As Activity)
        ' LoggedAt is written as "yyyy-MM-dd HH:mm:ss" text, which drops fractions of a second.
        ' The ID column is not written here, and GetActivities orders by it.
        rzManager.Execute("INSERT INTO TransactionLog (LoggedAt, UserObjectID, SessionID, ActivityType, PrimaryObjectID, Data) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                          rzActivity.DateTime.ToString("yyyy-MM-dd HH:mm:ss"), rzActivity.UserObjectID, rzActivity.SessionID,
                          Activity.ActivityTypeToInteger(rzActivity.Type), rzActivity.PrimaryObjectID, rzActivity.SerializeObject.ToString)
    End Sub

    ''' <summary>
    ''' Every activity of the log, oldest first.
    ''' </summary>
    Public Shared Function GetActivities(ByVal rzManager As CimeraDBManager) As List(Of Activity)
        Dim lzActivities As New List(Of Activity)
        ' Rows are ordered by the ID column, which WriteActivity never sets itself.
        For Each lzRow As Object() In rzManager.ReadRows("SELECT Data FROM TransactionLog ORDER BY ID")
            lzActivities.Add(New Activity(New SerializedObject(CStr(lzRow(0)))))
        Next
        Return lzActivities
    End Function

    Private Shared Function ActionTypeOf(ByVal reType As Activity.ActivityType) As Action.ActionType
        ' Create, Delete, PromoteCI and LoggedOn map to their own action types. Every other
        ' activity type falls through to Update.
        Select Case reType
            Case Activity.ActivityType.Create : Return Action.ActionType.Create
            Case Activity.ActivityType.Delete : Return Action.ActionType.Delete
            Case Activity.ActivityType.PromoteCI : Return Action.ActionType.Promote
            Case Activity.ActivityType.LoggedOn : Return Action.ActionType.LogOn
        End Select
        Return Action.ActionType.Update
    End Function
#End Region

End Class
