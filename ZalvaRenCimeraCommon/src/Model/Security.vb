Imports System.Runtime.Serialization

''' <summary>Access levels, each including the ones below it; the values are those the profile and access list screens offer.</summary>
Public Enum ge_AccessLevel
    ''' <summary>
    ''' Values double at each step, one bit each, so a level compares greater than every level below
    ''' it. For example, eUpdate (16) &gt;= eRead (4) holds, but eRead &gt;= eUpdate does not.
    ''' </summary>
    eNone = 1
    eExecute = 2
    eRead = 4
    eUse = 8
    eUpdate = 16
    eCreate = 32
    eDelete = 64
End Enum

''' <summary>A person who may log on (USR:...).</summary>
<Serializable()>
Public Class User
    Inherits CacheObject

    ''' <summary>What the user may do in the client as a whole.</summary>
    Public Enum eAccessLevel
        ''' <summary>
        ''' Numbered in rising order so that &gt;= tests work; CanUpdate accepts Normal (2) and
        ''' FullAccess (3).
        ''' </summary>
        NoAccess = 0
        [ReadOnly] = 1
        Normal = 2
        FullAccess = 3
    End Enum

    ''' <summary>
    ''' The fifteen fields are written in this order after the base record and read back from slots
    ''' 0 to 14. A new field must be appended at the same place in both.
    ''' </summary>
    Private mstrUserid As String
    Private mstrFirstName As String
    Private mstrSurname As String
    Private mstrEmailAddress As String
    Private mstrCompany As String
    Private mstrPhone1 As String
    Private mstrPhone2 As String
    Private mstrPhone3 As String
    Private mstrAddress As String
    Private mstrDepartment As String
    Private mstrJobTitle As String
    Private mstrNotes As String
    Private mblnIsAdministrator As Boolean
    Private mblnIsEnabled As Boolean
    Private meAccessLevel As eAccessLevel

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrUserid As String, ByVal rstrFirstName As String, ByVal rstrSurname As String,
                   ByVal rstrEmailAddress As String, ByVal rstrCompany As String, ByVal rstrPhone1 As String, ByVal rstrPhone2 As String,
                   ByVal rstrPhone3 As String, ByVal rstrAddress As String, ByVal rstrDepartment As String, ByVal rstrJobTitle As String,
                   ByVal rstrNotes As String, ByVal rblnIsAdministrator As Boolean, ByVal rblnIsEnabled As Boolean,
                   ByVal reAccessLevel As eAccessLevel, ByVal rintCacheUpdateLevel As Int32)
        ' The userid doubles as the base name. The description starts as "" and is filled in from
        ' FullName once the name fields are set.
        MyBase.New(rstrObjectID, rstrUserid, "", rintCacheUpdateLevel)
        ' Nothing strings become "", so FullName, DisplayName and the company comparison never
        ' meet Nothing.
        mstrUserid = If(rstrUserid, "")
        mstrFirstName = If(rstrFirstName, "")
        mstrSurname = If(rstrSurname, "")
        mstrEmailAddress = If(rstrEmailAddress, "")
        mstrCompany = If(rstrCompany, "")
        mstrPhone1 = If(rstrPhone1, "")
        mstrPhone2 = If(rstrPhone2, "")
        mstrPhone3 = If(rstrPhone3, "")
        mstrAddress = If(rstrAddress, "")
        mstrDepartment = If(rstrDepartment, "")
        mstrJobTitle = If(rstrJobTitle, "")
        mstrNotes = If(rstrNotes, "")
        mblnIsAdministrator = rblnIsAdministrator
        mblnIsEnabled = rblnIsEnabled
        meAccessLevel = reAccessLevel
        ' Must come after the name fields, because FullName reads them; run any earlier, it would
        ' store "".
        mstrDescription = FullName
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' The description comes from the base record as saved; it is not recomputed from the
        ' names.
        MyBase.New(rzSO.SerializedBaseClass)
        mstrUserid = rzSO.GetString(0)
        mstrFirstName = rzSO.GetString(1)
        mstrSurname = rzSO.GetString(2)
        mstrEmailAddress = rzSO.GetString(3)
        mstrCompany = rzSO.GetString(4)
        mstrPhone1 = rzSO.GetString(5)
        mstrPhone2 = rzSO.GetString(6)
        mstrPhone3 = rzSO.GetString(7)
        mstrAddress = rzSO.GetString(8)
        mstrDepartment = rzSO.GetString(9)
        mstrJobTitle = rzSO.GetString(10)
        mstrNotes = rzSO.GetString(11)
        mblnIsAdministrator = rzSO.GetBoolean(12)
        mblnIsEnabled = rzSO.GetBoolean(13)
        ' The access level is read as an integer and cast back, so eAccessLevel values must not be
        ' renumbered.
        meAccessLevel = CType(rzSO.GetInt(14), eAccessLevel)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

#Region " Accessors "
    Public ReadOnly Property Userid() As String
        Get
            Return mstrUserid
        End Get
    End Property

    Public ReadOnly Property FirstName() As String
        Get
            Return mstrFirstName
        End Get
    End Property

    Public ReadOnly Property Surname() As String
        Get
            Return mstrSurname
        End Get
    End Property

    Public ReadOnly Property FullName() As String
        Get
            ' Trim covers a missing part: first name "X" and surname "" give "X", not "X ".
            Return (mstrFirstName & " " & mstrSurname).Trim
        End Get
    End Property

    ''' <summary>"Full Name (userid)", or the userid alone when no name is held.</summary>
    Public ReadOnly Property DisplayName() As String
        Get
            ' Example: full name "X Y" and userid "xy" give "X Y (xy)". With both name parts
            ' empty, only "xy" is returned.
            Return If(FullName = "", mstrUserid, FullName & " (" & mstrUserid & ")")
        End Get
    End Property

    Public Overrides ReadOnly Property CacheObjectName() As String
        Get
            ' The cache shows users by their display name.
            Return DisplayName
        End Get
    End Property

    Public ReadOnly Property EmailAddress() As String
        Get
            Return mstrEmailAddress
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Return mstrCompany
        End Get
    End Property

    Public ReadOnly Property Phone1() As String
        Get
            Return mstrPhone1
        End Get
    End Property

    Public ReadOnly Property Phone2() As String
        Get
            Return mstrPhone2
        End Get
    End Property

    Public ReadOnly Property Phone3() As String
        Get
            Return mstrPhone3
        End Get
    End Property

    Public ReadOnly Property Address() As String
        Get
            Return mstrAddress
        End Get
    End Property

    Public ReadOnly Property Department() As String
        Get
            Return mstrDepartment
        End Get
    End Property

    Public ReadOnly Property JobTitle() As String
        Get
            Return mstrJobTitle
        End Get
    End Property

    Public ReadOnly Property Notes() As String
        Get
            Return mstrNotes
        End Get
    End Property

    Public ReadOnly Property IsAdministrator() As Boolean
        Get
            Return mblnIsAdministrator
        End Get
    End Property

    ''' <summary>The maker's own staff: users whose company is ZalvaRen.</summary>
    Public ReadOnly Property IsZalvaRen() As Boolean
        Get
            ' Trims the company and ignores case, so padding or capitals in the stored company
            ' still match the fixed name.
            Return String.Equals(mstrCompany.Trim, "ZalvaRen", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>An administrator whose access level is full access may use the administration screens.</summary>
    Public ReadOnly Property IsAdminUser() As Boolean
        Get
            ' Needs both the administrator flag and FullAccess; an administrator at Normal level
            ' does not qualify.
            Return mblnIsAdministrator AndAlso meAccessLevel = eAccessLevel.FullAccess
        End Get
    End Property

    ''' <summary>The product's own users (USR:$...), such as the system user that runs jobs.</summary>
    Public ReadOnly Property IsSystemUser() As Boolean
        Get
            ' Delegates to the inherited IsSystem test.
            Return IsSystem()
        End Get
    End Property

    Public Property IsEnabled() As Boolean
        Get
            Return mblnIsEnabled
        End Get
        Set(ByVal value As Boolean)
            ' This is the only settable field. It is serialized like the rest, so a change goes
            ' out with the next SerializeObject.
            mblnIsEnabled = value
        End Set
    End Property

    Public ReadOnly Property AccessLevel() As eAccessLevel
        Get
            Return meAccessLevel
        End Get
    End Property
#End Region

    ''' <summary>True when the user's overall level lets them change items.</summary>
    Public Function CanUpdate() As Boolean
        ' A disabled user cannot update at any level; an enabled user needs Normal or FullAccess.
        Return mblnIsEnabled AndAlso meAccessLevel >= eAccessLevel.Normal
    End Function

    Public Overrides Function CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByRef rzErr As ErrorInfo) As Int32
        ' Runs the inherited checks first and starts from their return code.
        Dim lintRC As Int32 = MyBase.CacheValidation(rzCache, rzUser, rzErr)
        ' Only a non-empty address is checked, and only for an "@": "" passes, "a@" passes, and
        ' "abc" fails. Math.Max keeps the larger of the running code and the code AddError
        ' returns.
        If mstrEmailAddress <> "" AndAlso Not mstrEmailAddress.Contains("@") Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("'" & mstrEmailAddress & "' is not an e-mail address.")))
        Return lintRC
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        ' The order must match the slots the record constructor reads, from the userid at 0 to the
        ' access level at 14.
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mstrUserid, mstrFirstName, mstrSurname, mstrEmailAddress,
                                    mstrCompany, mstrPhone1, mstrPhone2, mstrPhone3, mstrAddress, mstrDepartment, mstrJobTitle, mstrNotes,
                                    mblnIsAdministrator, mblnIsEnabled, meAccessLevel)
    End Function

End Class

<Serializable()>
Public Class UserCollection
    Inherits ModelCollection(Of User)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As User) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As User
        Return New User(rzSO)
    End Function

    Public Function GetDisplayNames() As KeyList
        Dim lzNames As New KeyList
        ' Gives one name per user, in collection order.
        For Each lzUser As User In mzList
            lzNames.Add(lzUser.DisplayName)
        Next
        Return lzNames
    End Function

    Public Function FindByUserid(ByVal rstrUserid As String) As User
        For Each lzUser As User In mzList
            ' Matches the userid ordinally, ignoring case, and returns the first user found;
            ' Nothing when none match.
            If String.Equals(lzUser.Userid, rstrUserid, StringComparison.OrdinalIgnoreCase) Then Return lzUser
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' The users each value names, by object ID, userid or full name (case ignored); with
    ''' rblnMatchPartialNames a value also matches the users whose full name holds it. Values that
    ''' name no user are returned in NotMatched.
    ''' </summary>
    Public Function GetUsersFromUserNameOrIDs(ByVal rzValues As Strings, ByVal rblnMatchPartialNames As Boolean) As UserMatchResults
        Dim lzResult As New UserMatchResults
        ' Each value is tried against every user, so one value can match several users and one
        ' user can be added under several values.
        For Each lstrValue As String In rzValues
            Dim lblnFound As Boolean = False
            For Each lzUser As User In mzList
                ' The partial test skips "" because String.IndexOf with an empty string returns 0,
                ' which would match every user. Example: with partial matching, "smi" finds a user
                ' whose full name is "X Smith"; without it, only "x smith" would.
                If String.Equals(lzUser.ObjectID, lstrValue, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(lzUser.Userid, lstrValue, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(lzUser.FullName, lstrValue, StringComparison.OrdinalIgnoreCase) OrElse
                   (rblnMatchPartialNames AndAlso lstrValue <> "" AndAlso lzUser.FullName.IndexOf(lstrValue, StringComparison.OrdinalIgnoreCase) >= 0) Then
                    lzResult.Matched.Add(lzUser)
                    lblnFound = True
                End If
            Next
            ' A value that matched no user is recorded exactly as given.
            If Not lblnFound Then lzResult.NotMatched.Add(lstrValue)
        Next
        Return lzResult
    End Function

End Class

''' <summary>A group of users (GRP:...). Workflow groups receive work; notifyees get its mail.</summary>
<Serializable()>
Public Class Group
    Inherits CacheObject

    Private mblnIsWorkflow As Boolean
    Private mzNotifyees As KeyList

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal rblnIsWorkflow As Boolean, ByVal rzNotifyees As IEnumerable, ByVal rintCacheUpdateLevel As Int32)
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
        mblnIsWorkflow = rblnIsWorkflow
        ' Notifyees are copied into a new KeyList from any enumerable.
        mzNotifyees = New KeyList(rzNotifyees)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        mblnIsWorkflow = rzSO.GetBoolean(0)
        ' Slots follow SerializeObject: slot 0 is the workflow flag and slot 1 the notifyee list
        ' record.
        mzNotifyees = New KeyList(rzSO.GetSO(1))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property IsWorkflow() As Boolean
        Get
            Return mblnIsWorkflow
        End Get
    End Property

    ''' <summary>The e-mail addresses told of the group's work.</summary>
    Public ReadOnly Property Notifyees() As KeyList
        Get
            Return mzNotifyees
        End Get
    End Property

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mblnIsWorkflow, mzNotifyees)
    End Function

End Class

<Serializable()>
Public Class GroupCollection
    Inherits ModelCollection(Of Group)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As Group) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As Group
        Return New Group(rzSO)
    End Function

    Public ReadOnly Property Keys() As KeyList
        Get
            ' Exposes the base class's key list, which holds the group object IDs.
            Return Me.KeyList
        End Get
    End Property

    Public Function GetWorkflowGroups() As GroupCollection
        Dim lzResult As New GroupCollection
        ' The result holds the same Group instances, not copies.
        For Each lzGroup As Group In mzList
            If lzGroup.IsWorkflow Then lzResult.Add(lzGroup)
        Next
        Return lzResult
    End Function

    Public Function GetGroupNames() As KeyList
        Dim lzNames As New KeyList
        For Each lzGroup As Group In mzList
            ' Gives one entry per group, in collection order, so groups with equal names each add
            ' an entry.
            lzNames.Add(lzGroup.Name)
        Next
        Return lzNames
    End Function


    Public Function FindByName(ByVal rstrName As String) As Group
        ' Delegates to the inherited FindFirstNamed, with the group's name as the value compared.
        Return FindFirstNamed(rstrName, Function(lzGroup) lzGroup.Name)
    End Function

    ''' <summary>The group with the ID, else the group with the name, or Nothing.</summary>
    Public Function FindByNameOrId(ByVal rstrNameOrID As String) As Group
        ' Because the ID is tried first, a value that is one group's ID and another group's name
        ' returns the group with that ID.
        If Exists(rstrNameOrID) Then Return Me.Item(rstrNameOrID)
        Return FindByName(rstrNameOrID)
    End Function

End Class

''' <summary>A role a member can hold on a group (ROL:...); profiles grant access to group members.</summary>
<Serializable()>
Public Class Role
    Inherits CacheObject

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String, ByVal rintCacheUpdateLevel As Int32)
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Role has no fields of its own; everything it holds is in the base record.
        MyBase.New(rzSO.SerializedBaseClass)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        ' Writes only the nested base record.
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject)
    End Function

End Class

<Serializable()>
Public Class RoleCollection
    Inherits ModelCollection(Of Role)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As Role) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As Role
        Return New Role(rzSO)
    End Function


    Public Function FindByName(ByVal rstrName As String) As Role
        ' Delegates to the inherited FindFirstNamed, with the role's name as the value compared.
        Return FindFirstNamed(rstrName, Function(lzRole) lzRole.Name)
    End Function

End Class

''' <summary>A member's roles on one group.</summary>
<Serializable()>
Public Class GroupMembership
    Implements ICimeraSerializable

    Private mstrGroupObjectID As String
    ''' <summary>
    ''' Starts empty, so a membership built from a group ID alone holds no roles until Add fills it.
    ''' </summary>
    Private mzRoles As New KeyList

    Public Sub New(ByVal rstrGroupObjectID As String)
        mstrGroupObjectID = rstrGroupObjectID
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        mstrGroupObjectID = rzSO.GetString(0)
        ' Slot 1 replaces the empty starting list with the saved roles.
        mzRoles = New KeyList(rzSO.GetSO(1))
    End Sub

    Public ReadOnly Property GroupObjectID() As String
        Get
            Return mstrGroupObjectID
        End Get
    End Property

    Public ReadOnly Property Roles() As KeyList
        Get
            Return mzRoles
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrGroupObjectID, mzRoles)
    End Function

End Class

<Serializable()>
Public Class GroupMembershipCollection
    Inherits ModelCollection(Of GroupMembership)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As GroupMembership) As String
        ' Keyed by group ID, so there is one membership per group, and Item and Exists take a
        ' group ID.
        Return rzItem.GroupObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As GroupMembership
        Return New GroupMembership(rzSO)
    End Function

    ''' <summary>Gives the member a role on a group (once).</summary>
    Public Overloads Sub Add(ByVal rstrGroupObjectID As String, ByVal rstrRoleObjectID As String)
        ' Creates the membership on the group's first role, so the Item call below always finds
        ' it.
        If Not Exists(rstrGroupObjectID) Then Add(New GroupMembership(rstrGroupObjectID))
        ' AddIfNotPresent stops a role given twice on the same group from being listed twice.
        Me.Item(rstrGroupObjectID).Roles.AddIfNotPresent(rstrRoleObjectID)
    End Sub

    Public Function GetGroups() As KeyList
        Return Me.KeyList
    End Function

    Public Function HasRole(ByVal rstrGroupObjectID As String, ByVal rstrRoleObjectID As String) As Boolean
        ' Exists is tested first, so Item is never asked for a group the member does not hold; a
        ' missing group gives False.
        Return Exists(rstrGroupObjectID) AndAlso Me.Item(rstrGroupObjectID).Roles.Contains(rstrRoleObjectID)
    End Function


    ''' <summary>Each group and role held, as a pair (group, role).</summary>
    Public Function ToMemberRolePairs() As MemberRolePairCollection
        Dim lzPairs As New MemberRolePairCollection
        For Each lzMembership As GroupMembership In mzList
            For Each lstrRoleID As String In lzMembership.Roles
                ' The group ID goes into the pair's member slot, so the keys read "group/role".
                ' For example, GRP:a with ROL:b gives "GRP:a/ROL:b".
                lzPairs.Add(lzMembership.GroupObjectID, lstrRoleID)
            Next
        Next
        Return lzPairs
    End Function

    ''' <summary>The group/role pairs the other memberships add and drop compared with these.</summary>
    Public Function GetChanges(ByVal rzOther As GroupMembershipCollection) As StringsListComparisonResults
        ' Both sides are flattened to pair keys first, so a role moved from one group to another
        ' shows up as one pair dropped and one pair added.
        Return Strings.Compare(ToMemberRolePairs.KeyList, rzOther.ToMemberRolePairs.KeyList)
    End Function

End Class

''' <summary>What a user or group holds: its roles on groups.</summary>
<Serializable()>
Public Class MemberPrivileges
    Implements ICimeraSerializable, ISerializable

    ''' <summary>
    ''' Starts as an empty collection, so a new instance is a member of no group.
    ''' </summary>
    Private mzGroupMemberships As New GroupMembershipCollection

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slot 0 is the memberships record.
        mzGroupMemberships = New GroupMembershipCollection(rzSO.GetSO(0))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Pairs with GetObjectData below: the serialized text stored under "BASE" is parsed back
        ' and handed to the record constructor.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property GroupMemberships() As GroupMembershipCollection
        Get
            Return mzGroupMemberships
        End Get
    End Property

    Public Function IsMemberOf(ByVal rstrGroupObjectID As String) As Boolean
        ' Counts as a member as soon as an entry for the group exists, whatever roles that entry
        ' lists.
        Return mzGroupMemberships.Exists(rstrGroupObjectID)
    End Function

    Public Function IsChanged(ByVal rzOther As MemberPrivileges) As Boolean
        ' Compares the serialized texts, so any added or removed group or role counts as a change;
        ' Nothing counts as changed.
        Return rzOther Is Nothing OrElse rzOther.SerializeObject.ToString <> Me.SerializeObject.ToString
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mzGroupMemberships)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' Stores the whole object as its serialized text under the single key "BASE", which the
        ' protected constructor reads back.
        info.AddValue("BASE", Me.SerializeObject.ToString, GetType(String))
    End Sub

End Class

''' <summary>A member (user or group) holding a role; keyed "member/role".</summary>
<Serializable()>
Public Class MemberRolePair
    Implements ICimeraSerializable

    Private mstrMemberID As String
    Private mstrRoleID As String

    Public Sub New(ByVal rstrMemberID As String, ByVal rstrRoleID As String)
        mstrMemberID = rstrMemberID
        mstrRoleID = rstrRoleID
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1))
    End Sub

    Public ReadOnly Property MemberID() As String
        Get
            Return mstrMemberID
        End Get
    End Property

    Public ReadOnly Property RoleID() As String
        Get
            Return mstrRoleID
        End Get
    End Property

    Public ReadOnly Property MemberIDRoleID() As String
        Get
            ' Builds the "member/role" key that MemberRolePairCollection uses to key its members.
            Return mstrMemberID & "/" & mstrRoleID
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrMemberID, mstrRoleID)
    End Function

End Class

<Serializable()>
Public Class MemberRolePairCollection
    Inherits ModelCollection(Of MemberRolePair)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As MemberRolePair) As String
        ' The key is the "member/role" text, so the same member and role always give the same key.
        Return rzItem.MemberIDRoleID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As MemberRolePair
        Return New MemberRolePair(rzSO)
    End Function


    Public Overloads Sub Add(ByVal rstrMemberID As String, ByVal rstrRoleID As String)
        ' Wraps the two IDs in a new pair and adds it through the inherited Add.
        Add(New MemberRolePair(rstrMemberID, rstrRoleID))
    End Sub

End Class

''' <summary>A member (user or group) on a group; keyed "member/group".</summary>
<Serializable()>
Public Class MemberGroupPair
    Implements ICimeraSerializable

    Private mstrMemberID As String
    Private mstrGroupID As String

    Public Sub New(ByVal rstrMemberID As String, ByVal rstrGroupID As String)
        mstrMemberID = rstrMemberID
        mstrGroupID = rstrGroupID
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1))
    End Sub

    Public ReadOnly Property MemberID() As String
        Get
            Return mstrMemberID
        End Get
    End Property

    Public ReadOnly Property GroupID() As String
        Get
            Return mstrGroupID
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrMemberID, mstrGroupID)
    End Function

End Class

<Serializable()>
Public Class MemberGroupPairCollection
    Inherits ModelCollection(Of MemberGroupPair)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As MemberGroupPair) As String
        ' Built inline in the same "member/group" form that MemberRolePair uses for roles.
        Return rzItem.MemberID & "/" & rzItem.GroupID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As MemberGroupPair
        Return New MemberGroupPair(rzSO)
    End Function

End Class

''' <summary>The members (users and groups) of one group.</summary>
<Serializable()>
Public Class GroupMemberList
    Implements ICimeraSerializable

    Private mstrGroupID As String
    Private mzMemberIDs As KeyList

    Public Sub New(ByVal rstrGroupID As String, ByVal rzMemberIDs As KeyList)
        mstrGroupID = rstrGroupID
        ' A missing list becomes an empty one; a given list is kept as the same instance.
        mzMemberIDs = If(rzMemberIDs, New KeyList)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slot 0 is the group ID and slot 1 the member list record.
        Me.New(rzSO.GetString(0), New KeyList(rzSO.GetSO(1)))
    End Sub

    Public ReadOnly Property GroupID() As String
        Get
            Return mstrGroupID
        End Get
    End Property

    Public ReadOnly Property MemberIDs() As KeyList
        Get
            Return mzMemberIDs
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrGroupID, mzMemberIDs)
    End Function

End Class

<Serializable()>
Public Class GroupMemberListCollection
    Inherits ModelCollection(Of GroupMemberList)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As GroupMemberList) As String
        ' Keyed by group ID, so there is one member list per group.
        Return rzItem.GroupID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As GroupMemberList
        Return New GroupMemberList(rzSO)
    End Function

End Class

''' <summary>
''' The buckets and item types a user may read at all, worked out from the security profiles at
''' logon and again with each request batch's status, and sent with every query so that the server
''' leaves the rest out.
''' </summary>
<Serializable()>
Public Class ReadPermittedBucketsAndItemTypes
    Implements ICimeraSerializable, ISerializable

    Private mzBucketsUserCanRead As KeyList
    Private mzItemTypesUserCanRead As KeyList

    Public Sub New(ByVal rzBucketsUserCanRead As KeyList, ByVal rzItemTypesUserCanRead As KeyList)
        ' Nothing lists become empty ones, and an empty list denies every bucket or item type.
        mzBucketsUserCanRead = If(rzBucketsUserCanRead, New KeyList)
        mzItemTypesUserCanRead = If(rzItemTypesUserCanRead, New KeyList)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slot 0 holds the bucket list and slot 1 the item type list.
        Me.New(New KeyList(rzSO.GetSO(0)), New KeyList(rzSO.GetSO(1)))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Parses the serialized text stored under "BASE" by GetObjectData and hands it to the
        ' record constructor.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property BucketsUserCanRead() As KeyList
        Get
            Return mzBucketsUserCanRead
        End Get
    End Property

    Public ReadOnly Property ItemTypesUserCanRead() As KeyList
        Get
            Return mzItemTypesUserCanRead
        End Get
    End Property

    Public Function IsUserAllowedToViewBucket(ByVal rstrBucketObjectID As String) As Boolean
        ' Checks whether the bucket ID is in the readable list; a bucket that is not listed is
        ' denied.
        Return mzBucketsUserCanRead.Contains(rstrBucketObjectID)
    End Function

    Public Function IsUserAllowedToViewItemType(ByVal rstrItemTypeObjectID As String) As Boolean
        ' Checks whether the item type ID is in the readable list; an item type that is not listed
        ' is denied.
        Return mzItemTypesUserCanRead.Contains(rstrItemTypeObjectID)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mzBucketsUserCanRead, mzItemTypesUserCanRead)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' Writes the serialized text under "BASE" for the protected constructor to read back.
        info.AddValue("BASE", Me.SerializeObject.ToString, GetType(String))
    End Sub

End Class

''' <summary>What UserCollection.GetUsersFromUserNameOrIDs found: the users, and the values that named none.</summary>
Public Class UserMatchResults
    ''' <summary>
    ''' Filled by GetUsersFromUserNameOrIDs. The field is read-only, but the collection it holds is
    ''' still added to.
    ''' </summary>
    Public ReadOnly Matched As New UserCollection
    ''' <summary>
    ''' Holds the input values that named no user, exactly as given.
    ''' </summary>
    Public ReadOnly NotMatched As New Strings
End Class
