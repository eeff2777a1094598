' Defines serializable request messages that a caller builds with input IDs and flags and that the
' server answers by filling in result fields. Each class follows the same pattern. The public
' constructor upper-cases incoming IDs, and DBAccessRequired declares the database access level
' the request needs: Read, SharedUpdate or ExclusiveUpdate. SerializeObject packs the fields by
' position into a SerializedObject labelled with the runtime type name. The SerializedObject
' constructor reads them back by the same positions, and the runtime serialization constructor
' reads a string under "BASE" and hands it to that constructor. Any change to a class's field
' order must therefore be made in SerializeObject and in the SerializedObject constructor
' together.
Imports System.Runtime.Serialization
Imports ZalvaRen.Cimera.Common


''' <summary>
''' Carries a single user ID, needs exclusive update access and has no result field, so its packed
''' form is just the ID at slot 0.
''' </summary>
<Serializable>
Public Class ServerRequest_DisableUser
  Inherits ServerRequest

  Public UserObjectID As String

  Public Sub New(rstrUserObjID As String)
    ' Stored upper-cased; a Nothing argument raises a NullReferenceException here before the
    ' request exists.
    UserObjectID = rstrUserObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.ExclusiveUpdate
  End Function

  '*** Constructor/Serialisation routines *** 

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    ' Runtime deserialization path: the packed text stored under "BASE" is wrapped in a
    ' SerializedObject and decoded by the constructor below, so both paths share one decoder.
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ' Slot 0 matches the only value written by SerializeObject; the ID is taken as stored, without
    ' being upper-cased again.
    UserObjectID = rzSO.GetString(0)
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    ' The type name labels the packed object and the values follow in slot order, here just the
    ' user ID at slot 0.
    Return New SerializedObject(Me.GetType.Name, Nothing, UserObjectID)
  End Function

  '*** Constructor/Serialisation routines *** 

End Class

''' <summary>
''' Same layout and access level as the disable request; only the type name written into the packed
''' object tells the two apart.
''' </summary>
<Serializable>
Public Class ServerRequest_EnableUser
  Inherits ServerRequest

  Public UserObjectID As String

  Public Sub New(rstrUserObjID As String)
    UserObjectID = rstrUserObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.ExclusiveUpdate
  End Function

  '*** Constructor/Serialisation routines *** 

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    UserObjectID = rzSO.GetString(0)
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, UserObjectID)
  End Function

  '*** Constructor/Serialisation routines *** 

End Class

''' <summary>
''' Wraps one mail message and needs shared rather than exclusive update access.
''' </summary>
<Serializable>
Public Class ServerRequest_EmailCustomRequest
  Inherits ServerRequest

  Public CimeraMailMessage As CimeraMailMessage

  Public Sub New(rzCimeraMailMessage As CimeraMailMessage)
    CimeraMailMessage = rzCimeraMailMessage
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.SharedUpdate
  End Function

  '*** Constructor/Serialisation routines *** 

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ' Slot 0 is rebuilt through CimeraMailMessage's own SerializedObject constructor; unlike the
    ' optional result fields elsewhere in this file, there is no IsNull check first.
    CimeraMailMessage = New CimeraMailMessage(rzSO.GetSO(0))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, CimeraMailMessage)
  End Function

  '*** Constructor/Serialisation routines *** 

End Class

''' <summary>
''' Read-level request: the caller supplies a CI ID, a detail level and two linked-item flags, and
''' the server fills CI and LinkedItems.
''' </summary>
<Serializable>
Public Class ServerRequest_GetCIForUpdate
  Inherits ServerRequest

  ''' <summary>
  ''' Private behind a read-only property, so the ID can be set only by the constructors.
  ''' </summary>
  Private mstrCIObjID As String
  Public RequiredDetail As ge_CIDetail
  Public CI As CIObject   'Set by the Server
  Public LinkedItemsRequired As Boolean
  Public IgnoreLinkedItemsInFinalState As Boolean
  Public LinkedItems As LiveObjects 'Set by the Server

  ''' <summary>
  ''' The optional flags default to False for LinkedItemsRequired and True for
  ''' IgnoreLinkedItemsInFinalState.
  ''' </summary>
  Public Sub New(rstrObjID As String, reRequiredDetail As ge_CIDetail, Optional rblnLinkedItemsRequired As Boolean = False, Optional rblnIgnoreLinkedItemsInFinalState As Boolean = True)
    mstrCIObjID = rstrObjID.ToUpper
    RequiredDetail = reRequiredDetail
    LinkedItemsRequired = rblnLinkedItemsRequired
    IgnoreLinkedItemsInFinalState = rblnIgnoreLinkedItemsInFinalState
  End Sub

  Public ReadOnly Property CIObjectID As String
    Get
      Return mstrCIObjID
    End Get
  End Property

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    Dim zCISO As SerializedObject

    ' Slots 0 to 5 follow the argument order in SerializeObject: ID, detail level, the two flags,
    ' CI, then linked items.
    mstrCIObjID = rzSO.GetString(0)
    ' The detail level comes back as text, is converted with CInt and is assigned to the
    ' ge_CIDetail field through an implicit Integer-to-enum conversion.
    RequiredDetail = CInt(rzSO.GetString(1))
    ' CBool turns the stored text back into a Boolean; text it cannot convert raises an
    ' InvalidCastException.
    LinkedItemsRequired = CBool(rzSO.GetString(2))
    IgnoreLinkedItemsInFinalState = CBool(rzSO.GetString(3))
    If Not rzSO.IsNull(4) Then
      zCISO = rzSO.GetSO(4)
      ' The packed ClassName picks the concrete CIObject subtype. For example, a slot 4 object
      ' whose ClassName is "CIVersion" becomes New CIVersion(zCISO). A name that matches none of
      ' the three cases leaves CI as Nothing with no error.
      Select Case zCISO.ClassName
        Case GetType(Common.CIStem).Name
          CI = New CIStem(zCISO)
        Case GetType(Common.CIVersion).Name
          CI = New CIVersion(zCISO)
        Case GetType(Common.NonVersionableCI).Name
          CI = New NonVersionableCI(zCISO)
      End Select
    End If
    ' LinkedItems stays Nothing when slot 5 is null.
    If Not rzSO.IsNull(5) Then LinkedItems = New LiveObjects(rzSO.GetSO(5))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    ' CI and LinkedItems are passed whether or not the server has set them; the decoder checks
    ' slots 4 and 5 with IsNull before reading them.
    Return New SerializedObject(Me.GetType.Name, Nothing, mstrCIObjID, RequiredDetail, LinkedItemsRequired, IgnoreLinkedItemsInFinalState, CI, LinkedItems)
  End Function

End Class

''' <summary>
''' Derives from QueryServerRequest rather than ServerRequest; it sends a link ID and receives the
''' CILink at slot 1.
''' </summary>
<Serializable>
Public Class ServerRequest_GetCILink
  Inherits QueryServerRequest

  Public CILinkObjID As String
  Public CILink As CILink 'Set by Server

  Public Sub New(rstrCILinkObjID As String)
    CILinkObjID = rstrCILinkObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    CILinkObjID = rzSO.GetString(0)
    ' Slot 1 holds the server's answer and is rebuilt only when present, so a request that has not
    ' been answered decodes with CILink as Nothing.
    If Not rzSO.IsNull(1) Then CILink = New CILink(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, CILinkObjID, CILink)
  End Function

End Class

''' <summary>
''' Asks for the link keys valid for one CI; the server's KeyList travels at slot 1.
''' </summary>
<Serializable>
Public Class ServerRequest_GetCILinkValidLinkKeys
  Inherits QueryServerRequest

  Public CIObjID As String
  Public ValidLinkKeys As KeyList 'Set by Server

  Public Sub New(rstrCIObjID As String)
    CIObjID = rstrCIObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    CIObjID = rzSO.GetString(0)
    If Not rzSO.IsNull(1) Then ValidLinkKeys = New KeyList(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, CIObjID, ValidLinkKeys)
  End Function

End Class

''' <summary>
''' KnownType registers the three CIObject subtypes so a data-contract serializer can accept any of
''' them where the declared type CIObject appears in NewCI.
''' </summary>
<Serializable>
<KnownType(GetType(CIStem))>
<KnownType(GetType(CIVersion))>
<KnownType(GetType(NonVersionableCI))>
Public Class ServerRequest_GetNewCI
  Inherits ServerRequest

  ''' <summary>
  ''' Bucket and type IDs are both upper-cased in the constructor and travel at slots 0 and 1.
  ''' </summary>
  Public BucketObjID As String
  Public TypeObjID As String
  Public NewCI As CIObject  'Set by the Server

  Public Sub New(rstrBucketObjID As String, rstrTypeObjID As String)
    BucketObjID = rstrBucketObjID.ToUpper
    TypeObjID = rstrTypeObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  '*** Constructor/Serialisation routines *** 

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    Dim zCISO As SerializedObject

    BucketObjID = rzSO.GetString(0)
    TypeObjID = rzSO.GetString(1)
    If Not rzSO.IsNull(2) Then
      zCISO = rzSO.GetSO(2)
      ' Same ClassName dispatch as in the CI-for-update request: an unrecognised name leaves NewCI
      ' as Nothing.
      Select Case zCISO.ClassName
        Case GetType(Common.CIStem).Name
          NewCI = New CIStem(zCISO)
        Case GetType(Common.CIVersion).Name
          NewCI = New CIVersion(zCISO)
        Case GetType(Common.NonVersionableCI).Name
          NewCI = New NonVersionableCI(zCISO)
      End Select
    End If
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, BucketObjID, TypeObjID, NewCI)
  End Function

  '*** Constructor/Serialisation routines *** 

End Class

''' <summary>
''' From an existing CI ID, the server returns NewCIVersion and, when LinkedItemsRequired is set,
''' LinkedItems.
''' </summary>
<Serializable>
Public Class ServerRequest_GetNewCIVersion
  Inherits ServerRequest

  Public FromCIObjID As String
  Public NewCIVersion As CIVersion  'Set by the Server
  Public LinkedItemsRequired As Boolean
  Public LinkedItems As LiveObjects

  Public Sub New(rstrFromCIObjID As String, rblnLinkedItemsRequired As Boolean)
    FromCIObjID = rstrFromCIObjID.ToUpper
    LinkedItemsRequired = rblnLinkedItemsRequired
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  '*** Constructor/Serialisation routines *** 

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ' The slot order is ID, version, flag, linked items, so the Boolean sits between the two
    ' optional objects; SerializeObject must keep exactly that order.
    FromCIObjID = rzSO.GetString(0)
    ' Unlike the CI decoders above, slot 1 is always rebuilt as a CIVersion without checking its
    ' ClassName.
    If Not rzSO.IsNull(1) Then NewCIVersion = New CIVersion(rzSO.GetSO(1))
    ' The flag at slot 2 is read with no IsNull check, so it must always be present in the packed
    ' form.
    LinkedItemsRequired = CBool(rzSO.GetString(2))
    If Not rzSO.IsNull(3) Then LinkedItems = New LiveObjects(rzSO.GetSO(3))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, FromCIObjID, NewCIVersion, LinkedItemsRequired, LinkedItems)
  End Function

  '*** Constructor/Serialisation routines *** 

End Class

''' <summary>
''' Sends one data source ID and receives the matching ExternalDataSource at slot 1 when the server
''' has set it.
''' </summary>
<Serializable>
Public Class ServerRequest_GetExternalDataSource
  Inherits QueryServerRequest

  Public ObjectID As String
  Public ExternalDataSource As ExternalDataSource 'Set by Way Server

  Public Sub New(rstrObjID As String)
    ObjectID = rstrObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ObjectID = rzSO.GetString(0)
    If Not rzSO.IsNull(1) Then ExternalDataSource = New ExternalDataSource(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID, ExternalDataSource)
  End Function

End Class

''' <summary>
''' Has no input values: slot 0 carries only the collection the server fills in.
''' </summary>
<Serializable>
Public Class ServerRequest_GetExternalDataSources
  Inherits QueryServerRequest

  Public ExternalDataSources As ExternalDataSourceCollection  'Set by Way Server

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ' When slot 0 is null the collection stays Nothing rather than becoming an empty collection.
    If Not rzSO.IsNull(0) Then ExternalDataSources = New ExternalDataSourceCollection(rzSO.GetSO(0))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, ExternalDataSources)
  End Function

End Class

''' <summary>
''' Implementing IServerRequestDelete exposes the target ID through DeletedObjectID, so code that
''' handles deletes can read it without knowing the concrete request type.
''' </summary>
<Serializable>
Public Class ServerRequest_DeleteExternalDataSource
  Inherits ServerRequest
  Implements IServerRequestDelete

  Public ObjectID As String

  Public Sub New(rstrObjID As String)
    ObjectID = rstrObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.SharedUpdate
  End Function

  ''' <summary>
  ''' Declared Private, so the ID is reachable under this name only through an IServerRequestDelete
  ''' reference; callers holding the class itself use ObjectID.
  ''' </summary>
  Private ReadOnly Property DeletedObjectID As String Implements IServerRequestDelete.DeletedObjectID
    Get
      Return ObjectID
    End Get
  End Property

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ObjectID = rzSO.GetString(0)
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID)
  End Function

End Class

''' <summary>
''' Same shape as the external data source delete: one upper-cased ID, shared update access and
''' exposure through IServerRequestDelete.
''' </summary>
<Serializable>
Public Class ServerRequest_DeleteScheduledJob
  Inherits ServerRequest
  Implements IServerRequestDelete

  Public ObjectID As String

  Public Sub New(rstrObjID As String)
    ObjectID = rstrObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.SharedUpdate
  End Function

  Private ReadOnly Property DeletedObjectID As String Implements IServerRequestDelete.DeletedObjectID
    Get
      Return ObjectID
    End Get
  End Property

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ObjectID = rzSO.GetString(0)
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID)
  End Function

End Class

''' <summary>
''' Reads the privileges of one user; MemberPrivileges travels at slot 1 and is rebuilt only when
''' not null.
''' </summary>
<Serializable>
Public Class ServerRequest_GetMemberPrivileges
  Inherits ServerRequest

  Public UserObjID As String
  Public MemberPrivileges As MemberPrivileges

  Public Sub New(rstrUserObjID As String)
    UserObjID = rstrUserObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    UserObjID = rzSO.GetString(0)
    If Not rzSO.IsNull(1) Then MemberPrivileges = New MemberPrivileges(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, UserObjID, MemberPrivileges)
  End Function

End Class

''' <summary>
''' Has no input: the groups with their user members come back in one collection at slot 0.
''' </summary>
<Serializable>
Public Class ServerRequest_GetGroupsAndUserMembers
  Inherits ServerRequest

  Public GroupsAndMembers As GroupMemberListCollection

  Public Sub New()
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    If Not rzSO.IsNull(0) Then GroupsAndMembers = New GroupMemberListCollection(rzSO.GetSO(0))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, GroupsAndMembers)
  End Function

End Class

''' <summary>
''' Sends a member ID at slot 0 and receives, at slot 1, the groups on which that member holds a
''' role.
''' </summary>
<Serializable>
Public Class ServerRequest_GetGroupsMemberHasRoleOn
  Inherits ServerRequest

  Public MemberObjID As String
  Public Groups As GroupCollection

  Public Sub New(rstrMemberObjID As String)
    MemberObjID = rstrMemberObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    MemberObjID = rzSO.GetString(0)
    If Not rzSO.IsNull(1) Then Groups = New GroupCollection(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, MemberObjID, Groups)
  End Function

End Class

''' <summary>
''' Sends a group ID and receives member and role pairs for that group at slot 1.
''' </summary>
<Serializable>
Public Class ServerRequest_GetMembersWithRoleOnGroup
  Inherits ServerRequest

  Public GroupID As String
  Public GroupRoles As MemberRolePairCollection

  Public Sub New(rstrGroupID As String)
    GroupID = rstrGroupID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    GroupID = rzSO.GetString(0)
    If Not rzSO.IsNull(1) Then GroupRoles = New MemberRolePairCollection(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, GroupID, GroupRoles)
  End Function

End Class

''' <summary>
''' Sends a role ID and receives member and group pairs using that role at slot 1.
''' </summary>
<Serializable>
Public Class ServerRequest_GetMembersUsingARole
  Inherits ServerRequest

  Public RoleID As String
  Public MembersUsingRole As MemberGroupPairCollection

  Public Sub New(rstrRoleID As String)
    RoleID = rstrRoleID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    RoleID = rzSO.GetString(0)
    If Not rzSO.IsNull(1) Then MembersUsingRole = New MemberGroupPairCollection(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, RoleID, MembersUsingRole)
  End Function

End Class

''' <summary>
''' Sends a role ID and receives, as LiveObjects at slot 1, the items assigned through that role.
''' </summary>
<Serializable>
Public Class ServerRequest_GetItemsAssignedUsingARole
  Inherits ServerRequest

  Public RoleID As String
  Public LOResults As LiveObjects

  Public Sub New(rstrRoleID As String)
    RoleID = rstrRoleID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.Read
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    RoleID = rzSO.GetString(0)
    If Not rzSO.IsNull(1) Then LOResults = New LiveObjects(rzSO.GetSO(1))
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, RoleID, LOResults)
  End Function

End Class

''' <summary>
''' Needs exclusive update access but does not implement IServerRequestDelete, so code that works
''' through that interface will not see this ID.
''' </summary>
<Serializable>
Public Class ServerRequest_DeleteSecurityCacheObject
  Inherits ServerRequest

  Public CacheObjectID As String

  Public Sub New(rstrDeletedCacheObjectID As String)
    CacheObjectID = rstrDeletedCacheObjectID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.ExclusiveUpdate
  End Function

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    CacheObjectID = rzSO.GetString(0)
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, CacheObjectID)
  End Function

End Class

''' <summary>
''' Needs exclusive update access and implements IServerRequestDelete; here DeletedObjectID is
''' Public, so it can also be read directly on the class.
''' </summary>
<Serializable>
Public Class ServerRequest_DeleteSecProfile
  Inherits ServerRequest
  Implements IServerRequestDelete

  Public ProfileObjectID As String

  Public Sub New(rstrProfileObjID As String)
    ProfileObjectID = rstrProfileObjID
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.ExclusiveUpdate
  End Function

  Public ReadOnly Property DeletedObjectID As String Implements IServerRequestDelete.DeletedObjectID
    Get
      Return ProfileObjectID
    End Get
  End Property

  '*** Constructor/Serialisation routines *** 

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ProfileObjectID = rzSO.GetString(0)
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, ProfileObjectID)
  End Function

  '*** Constructor/Serialisation routines *** 

End Class

''' <summary>
''' Needs shared update access and exposes its ID through the private IServerRequestDelete
''' implementation, like the other shared-update deletes.
''' </summary>
<Serializable>
Public Class ServerRequest_DeletePublishableItem        'Does not include Change Items
  Inherits ServerRequest
  Implements IServerRequestDelete

  Public ObjectID As String

  Public Sub New(rstrObjID As String)
    ObjectID = rstrObjID.ToUpper
  End Sub

  Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
    Return DBAccessLevel.SharedUpdate
  End Function

  Private ReadOnly Property DeletedObjectID As String Implements IServerRequestDelete.DeletedObjectID
    Get
      Return ObjectID
    End Get
  End Property

  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
    Me.New(New SerializedObject(info.GetString("BASE")))
  End Sub

  Public Sub New(rzSO As SerializedObject)
    ' The single slot written by SerializeObject is read back as the object ID.
    ObjectID = rzSO.GetString(0)
  End Sub

  Public Overrides Function SerializeObject() As SerializedObject
    Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID)
  End Function

End Class
