Imports ZalvaRen.Cimera.Common

''' <summary>
''' Metadata and security cache objects, members' privileges, passwords and membership look-ups.
''' </summary>
Partial Public Class RequestProcessor

    ''' <summary>
    ''' The request's runtime type picks the case. Select Case True runs the first TypeOf that
    ''' matches, and TypeOf also matches subclasses, so a request class that derives from one listed
    ''' earlier would be taken by the earlier case. The result is False only for kinds not handled
    ''' here. A request that fails still returns True, with its errors in rzErr.
    ''' </summary>
    Private Function ProcessCacheRequest(ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo) As Boolean
        Select Case True
            Case TypeOf rzRequest Is ServerRequest_CreateCacheObject
                Dim lzRequest As ServerRequest_CreateCacheObject = CType(rzRequest, ServerRequest_CreateCacheObject)
                ' Plain cache objects are created with no privileges and no password key.
                CreateCacheObject(lzRequest.NewCacheObject, Nothing, Nothing, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateCacheObject
                UpdateCacheObject(CType(rzRequest, ServerRequest_UpdateCacheObject).UpdatedCacheObject, Nothing, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DeleteCacheObject
                DeleteCacheObject(CType(rzRequest, ServerRequest_DeleteCacheObject).CacheObjectID, rzErr)
            Case TypeOf rzRequest Is ServerRequest_CreateUser
                Dim lzRequest As ServerRequest_CreateUser = CType(rzRequest, ServerRequest_CreateUser)
                ' The password arrives encrypted and is decrypted with this session's key. Only
                ' the key that GetKeyFromPassword derives from it is passed on for storage.
                CreateCacheObject(lzRequest.NewCacheObject, lzRequest.NewUserPrivs, SecurityServices.GetKeyFromPassword(lzRequest.Password(mzSession.SessionKey)), rzErr)
            Case TypeOf rzRequest Is ServerRequest_CreateGroup
                Dim lzRequest As ServerRequest_CreateGroup = CType(rzRequest, ServerRequest_CreateGroup)
                CreateCacheObject(lzRequest.NewCacheObject, lzRequest.NewGroupPrivs, Nothing, rzErr)
            Case TypeOf rzRequest Is ServerRequest_CreateSecurityCacheObject
                CreateCacheObject(CType(rzRequest, ServerRequest_CreateSecurityCacheObject).NewCacheObject, Nothing, Nothing, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateUser
                Dim lzRequest As ServerRequest_UpdateUser = CType(rzRequest, ServerRequest_UpdateUser)
                ' A user may change his own contact details (File > User Details > Edit).
                If Not mzSession.IsAdministrator AndAlso TypeOf lzRequest.UpdatedCacheObject Is User AndAlso lzRequest.UpdatedCacheObject.ObjectID = mzSession.UserObjectID Then
                    UpdateOwnUserDetails(CType(lzRequest.UpdatedCacheObject, User))
                Else
                    UpdateCacheObject(lzRequest.UpdatedCacheObject, lzRequest.UpdatedUserPrivs, rzErr)
                End If
            Case TypeOf rzRequest Is ServerRequest_UpdateGroup
                Dim lzRequest As ServerRequest_UpdateGroup = CType(rzRequest, ServerRequest_UpdateGroup)
                UpdateCacheObject(lzRequest.UpdatedCacheObject, lzRequest.UpdatedGroupPrivs, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateSecurityCacheObject
                UpdateCacheObject(CType(rzRequest, ServerRequest_UpdateSecurityCacheObject).UpdatedCacheObject, Nothing, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DeleteSecurityCacheObject
                DeleteCacheObject(CType(rzRequest, ServerRequest_DeleteSecurityCacheObject).CacheObjectID, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DisableUser
                SetUserEnabled(CType(rzRequest, ServerRequest_DisableUser).UserObjectID, False, rzErr)
            Case TypeOf rzRequest Is ServerRequest_EnableUser
                SetUserEnabled(CType(rzRequest, ServerRequest_EnableUser).UserObjectID, True, rzErr)
            Case TypeOf rzRequest Is ServerRequest_SetPassword
                SetPassword(CType(rzRequest, ServerRequest_SetPassword), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetMemberPrivileges
                ' A user reads their own privileges; an administrator anyone's.
                Dim lzRequest As ServerRequest_GetMemberPrivileges = CType(rzRequest, ServerRequest_GetMemberPrivileges)
                ' OrElse short-circuits, so CheckAdministrator runs, and may record an error, only
                ' when the member asked about is someone else.
                If lzRequest.UserObjID = mzSession.UserObjectID OrElse CheckAdministrator("read another member's privileges", lzRequest.UserObjID, rzErr) Then
                    lzRequest.MemberPrivileges = ServerStore.GetMemberPrivileges(mzManager, lzRequest.UserObjID)
                End If
            Case TypeOf rzRequest Is ServerRequest_GetGroupsAndUserMembers
                CType(rzRequest, ServerRequest_GetGroupsAndUserMembers).GroupsAndMembers = GroupsAndMembers()
            Case TypeOf rzRequest Is ServerRequest_GetGroupsMemberHasRoleOn
                Dim lzRequest As ServerRequest_GetGroupsMemberHasRoleOn = CType(rzRequest, ServerRequest_GetGroupsMemberHasRoleOn)
                lzRequest.Groups = New GroupCollection
                ' A group counts only when it is still stored as a Group and the membership holds
                ' at least one role. TryCast yields Nothing for a missing or non-group object, so
                ' such memberships are skipped.
                For Each lzMembership As GroupMembership In ServerStore.GetMemberPrivileges(mzManager, lzRequest.MemberObjID).GroupMemberships
                    Dim lzGroup As Group = TryCast(ServerStore.GetCacheObject(mzManager, lzMembership.GroupObjectID), Group)
                    If lzGroup IsNot Nothing AndAlso lzMembership.Roles.Count > 0 Then lzRequest.Groups.Add(lzGroup)
                Next
            Case TypeOf rzRequest Is ServerRequest_GetMembersWithRoleOnGroup
                Dim lzRequest As ServerRequest_GetMembersWithRoleOnGroup = CType(rzRequest, ServerRequest_GetMembersWithRoleOnGroup)
                lzRequest.GroupRoles = New MemberRolePairCollection
                ' Every member's privileges are scanned, and one pair is added per role. A member
                ' holding two roles on the group gives two pairs.
                For Each lzMember As KeyValuePair(Of String, MemberPrivileges) In ServerStore.GetAllMemberPrivileges(mzManager)
                    For Each lzMembership As GroupMembership In lzMember.Value.GroupMemberships
                        If lzMembership.GroupObjectID = lzRequest.GroupID Then
                            For Each lstrRole As String In lzMembership.Roles
                                lzRequest.GroupRoles.Add(New MemberRolePair(lzMember.Key, lstrRole))
                            Next
                        End If
                    Next
                Next
            Case TypeOf rzRequest Is ServerRequest_GetMembersUsingARole
                Dim lzRequest As ServerRequest_GetMembersUsingARole = CType(rzRequest, ServerRequest_GetMembersUsingARole)
                lzRequest.MembersUsingRole = New MemberGroupPairCollection
                ' One pair is added per membership that holds the role, so a member holding it on
                ' three groups appears three times.
                For Each lzMember As KeyValuePair(Of String, MemberPrivileges) In ServerStore.GetAllMemberPrivileges(mzManager)
                    For Each lzMembership As GroupMembership In lzMember.Value.GroupMemberships
                        If lzMembership.Roles.Contains(lzRequest.RoleID) Then lzRequest.MembersUsingRole.Add(New MemberGroupPair(lzMember.Key, lzMembership.GroupObjectID))
                    Next
                Next
            Case TypeOf rzRequest Is ServerRequest_GetUsersWithRoleOnGroup
                Dim lzRequest As ServerRequest_GetUsersWithRoleOnGroup = CType(rzRequest, ServerRequest_GetUsersWithRoleOnGroup)
                lzRequest.Users = New UserCollection
                For Each lzMember As KeyValuePair(Of String, MemberPrivileges) In ServerStore.GetAllMemberPrivileges(mzManager)
                    ' Exists is checked before the indexer is used. A member is kept only when
                    ' they hold at least one role on the group and GetUser returns a User for
                    ' them.
                    If lzMember.Value.GroupMemberships.Exists(lzRequest.GroupObjID) AndAlso lzMember.Value.GroupMemberships(lzRequest.GroupObjID).Roles.Count > 0 Then
                        Dim lzUser As User = ServerStore.GetUser(mzManager, lzMember.Key)
                        If lzUser IsNot Nothing Then lzRequest.Users.Add(lzUser)
                    End If
                Next
            Case TypeOf rzRequest Is ServerRequest_GetItemsAssignedUsingARole
                ' An item is assigned through a role when one of its fields names the role.
                Dim lzRequest As ServerRequest_GetItemsAssignedUsingARole = CType(rzRequest, ServerRequest_GetItemsAssignedUsingARole)
                lzRequest.LOResults = New LiveObjects
                ' Every item is scanned and only those CanRead allows are kept. Field values are
                ' compared with the role ID ignoring case, and Exit For stops at the first match
                ' so an item is added once.
                For Each lzCI As CIObject In ServerStore.GetItems(mzManager, Nothing)
                    If CanRead(lzCI) Then
                        For Each lzField As FieldData In lzCI.Fields
                            If String.Equals(lzField.Value, lzRequest.RoleID, StringComparison.OrdinalIgnoreCase) Then
                                lzRequest.LOResults.Add(lzCI)
                                Exit For
                            End If
                        Next
                    End If
                Next
            Case Else
                Return False
        End Select
        Return True
    End Function

#Region " Cache objects "
    ''' <summary>
    ''' The ID prefix of each kind of cache object.
    ''' </summary>
    Private Shared Function PrefixOf(ByVal rzObject As CacheObject) As String
        ' The first matching type wins. Any kind not listed gets "OBJ".
        Select Case True
            Case TypeOf rzObject Is Bucket : Return "BKT"
            Case TypeOf rzObject Is ItemType : Return "TYP"
            Case TypeOf rzObject Is LifeCycle : Return "LCY"
            Case TypeOf rzObject Is Link : Return "LNK"
            Case TypeOf rzObject Is Status : Return "STA"
            Case TypeOf rzObject Is ValidLink : Return "VLK"
            Case TypeOf rzObject Is Group : Return "GRP"
            Case TypeOf rzObject Is User : Return "USR"
            Case TypeOf rzObject Is Role : Return "ROL"
        End Select
        Return "OBJ"
    End Function

    ''' <summary>
    ''' Stores a new cache object (an administrator's job). An object sent without an ID gets a
    ''' new one that no stored object has (imported objects keep their own IDs), which it keeps
    ''' only when stored (the caller's own object in LOCAL mode); an ID or userid already in use
    ''' is refused (CIS047). A user's password key and a member's privileges
    ''' are stored with it.
    ''' </summary>
    Private Sub CreateCacheObject(ByVal rzObject As CacheObject, ByVal rzPrivileges As MemberPrivileges, ByVal rstrPasswordKey As String, ByVal rzErr As ErrorInfo)
        ' A missing object is reported as not found with an empty ID.
        If rzObject Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(""))
            Return
        End If
        If Not CheckAdministrator("create " & rzObject.Name, rzObject.ObjectID, rzErr) Then Return
        ' The caller's ID is kept so that every refusal below can put it back, undoing a generated
        ' ID on the caller's object.
        Dim lstrOwnID As String = rzObject.ObjectID
        If String.IsNullOrEmpty(rzObject.ObjectID) Then
            ' IDs are drawn until one matches no stored object, so a clash with an imported ID
            ' only costs another draw.
            Do
                rzObject.SetObjectID(ServerStore.NewObjectID(mzManager, PrefixOf(rzObject)))
            Loop While ServerStore.CacheObjectExists(mzManager, rzObject.ObjectID)
        End If
        ' After the loop a generated ID is free, so this refuses only an ID the caller supplied.
        If ServerStore.CacheObjectExists(mzManager, rzObject.ObjectID) Then
            rzErr.AddError(CimeraServerError.CIS047(rzObject.ObjectID))
            rzObject.SetObjectID(lstrOwnID)
            Return
        End If
        ' Validation runs before anything is written, so a refused object leaves no rows behind.
        If Not IsValidInCache(rzObject, rzErr) Then
            rzObject.SetObjectID(lstrOwnID)
            Return
        End If
        If TypeOf rzObject Is User Then
            ' The lookup uses the upper-cased userid, so "abc" and "ABC" count as the same userid.
            If ServerStore.FindUserSecurity(mzManager, CType(rzObject, User).Userid.ToUpper) IsNot Nothing Then
                rzErr.AddError(CimeraServerError.CIS047(CType(rzObject, User).Userid))
                rzObject.SetObjectID(lstrOwnID)
                Return
            End If
            ServerStore.SaveUserSecurity(mzManager, CType(rzObject, User), rstrPasswordKey)
        End If
        ServerStore.SaveCacheObject(mzManager, rzObject)
        ' mzItemTypes is cleared after each create, update and delete of a cache object, since any
        ' of these can change the stored metadata.
        mzItemTypes = Nothing
        ' rzPrivileges is Nothing for kinds other than users and groups, and is passed on as it
        ' is.
        ServerStore.SaveMemberPrivileges(mzManager, rzObject.ObjectID, rzPrivileges)
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Create, rzObject.ObjectID, rzObject.Name, mzReason)
    End Sub

    ''' <summary>
    ''' Unlike a create, an update never generates an ID. The object must already be stored under
    ''' the ID it carries.
    ''' </summary>
    Private Sub UpdateCacheObject(ByVal rzObject As CacheObject, ByVal rzPrivileges As MemberPrivileges, ByVal rzErr As ErrorInfo)
        If rzObject Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(""))
            Return
        End If
        If Not CheckAdministrator("change " & rzObject.Name, rzObject.ObjectID, rzErr) Then Return
        If Not ServerStore.CacheObjectExists(mzManager, rzObject.ObjectID) Then
            rzErr.AddError(CimeraServerError.CIS060(rzObject.ObjectID))
            Return
        End If
        If Not IsValidInCache(rzObject, rzErr) Then Return
        If TypeOf rzObject Is User Then
            ' A userid already in use is allowed only when the record belongs to this same user.
            ' Keeping your own userid passes, while taking another user's userid is refused.
            Dim lzOther As UserSecurityRecord = ServerStore.FindUserSecurity(mzManager, CType(rzObject, User).Userid.ToUpper)
            If lzOther IsNot Nothing AndAlso lzOther.UserObjectID <> rzObject.ObjectID Then
                rzErr.AddError(CimeraServerError.CIS047(CType(rzObject, User).Userid))
                Return
            End If
            ' Nothing is passed as the password key, as SetUserEnabled also does. In this class,
            ' password keys are written only by CreateCacheObject and SetPassword.
            ServerStore.SaveUserSecurity(mzManager, CType(rzObject, User), Nothing)
        End If
        ServerStore.SaveCacheObject(mzManager, rzObject)
        mzItemTypes = Nothing
        ServerStore.SaveMemberPrivileges(mzManager, rzObject.ObjectID, rzPrivileges)
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Update, rzObject.ObjectID, rzObject.Name, mzReason)
    End Sub

    ''' <summary>
    ''' Stores a user's own contact details; his userid, names, company, flags and memberships stay
    ''' as stored, since only an administrator changes those.
    ''' </summary>
    Private Sub UpdateOwnUserDetails(ByVal rzUser As User)
        Dim lzStored As User = ServerStore.GetUser(mzManager, rzUser.ObjectID)
        ' The user is rebuilt from the stored copy, taking only the email, phones, address,
        ' department, job title and notes from the request. A request that sets IsAdministrator to
        ' True still stores the old value, and since the userid cannot change here the security
        ' record is not touched.
        Dim lzUser As New User(lzStored.ObjectID, lzStored.Userid, lzStored.FirstName, lzStored.Surname, rzUser.EmailAddress, lzStored.Company,
                               rzUser.Phone1, rzUser.Phone2, rzUser.Phone3, rzUser.Address, rzUser.Department, rzUser.JobTitle, rzUser.Notes,
                               lzStored.IsAdministrator, lzStored.IsEnabled, lzStored.AccessLevel, lzStored.CacheUpdateLevel)
        ServerStore.SaveCacheObject(mzManager, lzUser)
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Update, lzUser.ObjectID, lzUser.Name, mzReason)
    End Sub

    ''' <summary>
    ''' Checks a new or changed object against the stored metadata as the model defines it (its own
    ''' rules, a name its kind already uses, what it refers to); False, with the model's messages,
    ''' when it may not be stored. Kinds the cache does not hold are checked on their own.
    ''' </summary>
    Private Function IsValidInCache(ByVal rzObject As CacheObject, ByVal rzErr As ErrorInfo) As Boolean
        ' A fresh cache is built from every stored object of a held kind except the stored copy
        ' with this ID, and the new version is added in its place. An update is therefore checked
        ' as its new state, not beside its old one.
        Dim lzCache As New CacheBase(Nothing)
        For Each lzObject As CacheObject In ServerStore.GetCacheObjects(mzManager, -1)
            If lzObject.ObjectID <> rzObject.ObjectID AndAlso IsHeldInCache(lzObject) Then lzCache.AddCacheObject(lzObject)
        Next
        If IsHeldInCache(rzObject) Then lzCache.AddCacheObject(rzObject)
        ' Warnings still let the object be stored. Only a level above RC_WARNING refuses it.
        Return rzObject.CacheValidation(lzCache, Nothing, rzErr) <= RC_WARNING
    End Function

    Private Shared Function IsHeldInCache(ByVal rzObject As CacheObject) As Boolean
        ' Objects of any other kind are never put in the validation caches, so they are validated
        ' without themselves or their own kind present.
        Return TypeOf rzObject Is Bucket OrElse TypeOf rzObject Is ItemType OrElse TypeOf rzObject Is Link OrElse TypeOf rzObject Is ValidLink OrElse
               TypeOf rzObject Is LifeCycle OrElse TypeOf rzObject Is Status OrElse TypeOf rzObject Is User OrElse TypeOf rzObject Is Group OrElse
               TypeOf rzObject Is Role
    End Function

    ''' <summary>
    ''' Deletes a cache object; the system's own objects, the user's own account, an item type or
    ''' bucket that items use and an object that another cache object of the model uses stay.
    ''' </summary>
    Private Sub DeleteCacheObject(ByVal rstrObjectID As String, ByVal rzErr As ErrorInfo)
        ' The checks run in this order: administrator, existence, system object, own account,
        ' items using it, other objects using it. The first failure is reported and nothing is
        ' deleted.
        If Not CheckAdministrator("delete this object", rstrObjectID, rzErr) Then Return
        Dim lzObject As CacheObject = ServerStore.GetCacheObject(mzManager, rstrObjectID)
        If lzObject Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rstrObjectID))
            Return
        End If
        If lzObject.IsSystem Then
            rzErr.AddError(CimeraServerError.CIS061(rstrObjectID, "it is part of the system"))
            Return
        End If
        If rstrObjectID = mzSession.UserObjectID Then
            rzErr.AddError(CimeraServerError.CIS061(rstrObjectID, "it is your own account"))
            Return
        End If
        ' The query yields one row with one column. @p0 appears twice but is bound once, so the
        ' same ID is matched against both ItemType and Bucket.
        Dim lintUses As Integer = CInt(mzManager.ReadRows("SELECT COUNT(*) FROM Items WHERE ItemType = @p0 OR Bucket = @p0", rstrObjectID)(0)(0))
        If lintUses > 0 Then
            rzErr.AddError(CimeraServerError.CIS061(rstrObjectID, lintUses & " items use it"))
            Return
        End If
        Dim lstrUser As String = CacheObjectUsing(rstrObjectID)
        If lstrUser <> "" Then
            rzErr.AddError(CimeraServerError.CIS061(rstrObjectID, lstrUser & " uses it"))
            Return
        End If
        ServerStore.DeleteCacheObject(mzManager, rstrObjectID)
        mzItemTypes = Nothing
        ' The security and privilege rows are keyed by the same object ID. For an object that is
        ' neither a user nor a group, these deletes match no rows.
        mzManager.Execute("DELETE FROM UserSecurity WHERE UserObjectID = @p0", rstrObjectID)
        mzManager.Execute("DELETE FROM StoredObjects WHERE Kind = 'MemberPrivileges' AND OwnerObjectID = @p0", rstrObjectID)
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Delete, rstrObjectID, lzObject.Name, mzReason)
    End Sub

    ''' <summary>
    ''' A member whose group memberships name this object (as the group or a role held on it), or
    ''' the name and ID of the first other cache object that passes the model's checks with this
    ''' object and fails them without it (a lifecycle using a status, a valid link using a link),
    ''' or "" when none does.
    ''' </summary>
    Private Function CacheObjectUsing(ByVal rstrObjectID As String) As String
        ' Memberships are checked first, and the first member found is reported by their key.
        For Each lzMember As KeyValuePair(Of String, MemberPrivileges) In ServerStore.GetAllMemberPrivileges(mzManager)
            For Each lzMembership As GroupMembership In lzMember.Value.GroupMemberships
                If lzMembership.GroupObjectID = rstrObjectID OrElse lzMembership.Roles.Contains(rstrObjectID) Then Return "a group membership of " & lzMember.Key
            Next
        Next
        ' lzWith holds every stored object of a held kind, and lzWithout holds the same minus the
        ' candidate. An object that passes with the candidate but fails without it depends on it.
        ' For example, a lifecycle using status S passes in lzWith and fails in lzWithout, so it
        ' is reported.
        Dim lzWith As New CacheBase(Nothing), lzWithout As New CacheBase(Nothing)
        Dim lzObjects As New List(Of CacheObject)
        For Each lzObject As CacheObject In ServerStore.GetCacheObjects(mzManager, -1)
            If Not IsHeldInCache(lzObject) Then Continue For
            lzWith.AddCacheObject(lzObject)
            ' Both statements after Then belong to the single-line If, so the candidate itself is
            ' never among the objects tested.
            If lzObject.ObjectID <> rstrObjectID Then lzWithout.AddCacheObject(lzObject) : lzObjects.Add(lzObject)
        Next
        For Each lzObject As CacheObject In lzObjects
            ' Each validation gets a throwaway ErrorInfo, so its messages never reach the caller.
            ' An object that already fails with the candidate present is not counted as using it.
            If lzObject.CacheValidation(lzWith, Nothing, New ErrorInfo) <= RC_WARNING AndAlso lzObject.CacheValidation(lzWithout, Nothing, New ErrorInfo) > RC_WARNING Then
                Return "'" & lzObject.Name & "' (" & lzObject.ObjectID & ")"
            End If
        Next
        Return ""
    End Function

    Private Sub SetUserEnabled(ByVal rstrUserObjectID As String, ByVal rblnEnabled As Boolean, ByVal rzErr As ErrorInfo)
        ' The action text becomes "enable users" or "disable users".
        If Not CheckAdministrator(If(rblnEnabled, "enable", "disable") & " users", rstrUserObjectID, rzErr) Then Return
        Dim lzUser As User = ServerStore.GetUser(mzManager, rstrUserObjectID)
        If lzUser Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rstrUserObjectID))
            Return
        End If
        ' Administrators cannot disable their own account, but enabling it is allowed.
        If Not rblnEnabled AndAlso rstrUserObjectID = mzSession.UserObjectID Then
            rzErr.AddError(CimeraServerError.CIS061(rstrUserObjectID, "it is your own account"))
            Return
        End If
        lzUser.IsEnabled = rblnEnabled
        ' The flag is saved in both the security record and the cache object, so the two agree on
        ' IsEnabled.
        ServerStore.SaveUserSecurity(mzManager, lzUser, Nothing)
        ServerStore.SaveCacheObject(mzManager, lzUser)
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Update, lzUser.ObjectID, lzUser.Name, mzReason)
    End Sub

    ''' <summary>
    ''' A user changes their own password by giving the old one; an administrator sets any user's
    ''' password. The passwords travel encrypted with the session key.
    ''' </summary>
    Private Sub SetPassword(ByVal rzRequest As ServerRequest_SetPassword, ByVal rzErr As ErrorInfo)
        Dim lstrUserObjID As String = Nothing, lstrOld As String = Nothing, lstrNew As String = Nothing
        ' The three strings are filled in ByRef, decrypted with this session's key.
        rzRequest.GetDecryptedData(lstrUserObjID, lstrOld, lstrNew, mzSession.SessionKey)
        Dim lzUserSec As UserSecurityRecord = ServerStore.GetUserSecurity(mzManager, lstrUserObjID)
        If lzUserSec Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(lstrUserObjID))
            Return
        End If
        ' For their own password a user must give the correct old one, even if they are an
        ' administrator. For anyone else's, administrator rights are needed and the old password
        ' is not checked.
        If lstrUserObjID = mzSession.UserObjectID Then
            If lzUserSec.PasswordKey <> SecurityServices.GetKeyFromPassword(lstrOld) Then
                rzErr.AddError(CimeraServerError.CIS080())
                Return
            End If
        ElseIf Not CheckAdministrator("set the password of another user", lstrUserObjID, rzErr) Then
            Return
        End If
        ' NewCommand names parameters @p0, @p1 in the order the values are passed. Here that is
        ' the user object ID and then the new key, whatever order they appear in the SQL.
        mzManager.Execute("UPDATE UserSecurity SET PasswordKey = @p1 WHERE UserObjectID = @p0", lstrUserObjID, SecurityServices.GetKeyFromPassword(lstrNew))
        ' The userid is logged as the name, and no password or key is logged.
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Update, lstrUserObjID, lzUserSec.Userid, mzReason)
    End Sub

    ''' <summary>
    ''' Each group with the users and groups that are members of it.
    ''' </summary>
    Private Function GroupsAndMembers() As GroupMemberListCollection
        ' All member privileges are read once. Each group then tests every member, so the work
        ' grows with groups times members.
        Dim lzAll As Dictionary(Of String, MemberPrivileges) = ServerStore.GetAllMemberPrivileges(mzManager)
        Dim lzResult As New GroupMemberListCollection
        For Each lzGroup As Group In ServerStore.GetCacheObjectsOfClass(Of Group)(mzManager)
            Dim lzMembers As New KeyList
            For Each lzMember As KeyValuePair(Of String, MemberPrivileges) In lzAll
                If lzMember.Value.IsMemberOf(lzGroup.ObjectID) Then lzMembers.Add(lzMember.Key)
            Next
            ' A group with no members is still listed, with an empty KeyList.
            lzResult.Add(New GroupMemberList(lzGroup.ObjectID, lzMembers))
        Next
        Return lzResult
    End Function
#End Region

End Class
