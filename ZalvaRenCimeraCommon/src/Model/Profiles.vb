Imports System.Runtime.Serialization

''' <summary>
''' One line of a profile's access list. The first ID is a group (GRP:) or a user-reference field
''' (FLD:, optionally "TYP:x/FLD:y"); the second a user (USR:), role (ROL:) or user-reference
''' field. An empty ID stands for any. For example (GRP:A, ROL:B) means "members holding role B on group A".
''' </summary>
<Serializable()>
Public Class ResourceACLEntry
    Implements ICimeraSerializable

    Private mstrGroupObjectID As String
    Private mstrUserObjectID As String
    Private meAccessLevel As ge_AccessLevel

    Public Sub New(ByVal rstrGroupObjectID As String, ByVal rstrUserObjectID As String, ByVal reAccessLevel As ge_AccessLevel)
        mstrGroupObjectID = If(rstrGroupObjectID, "")
        mstrUserObjectID = If(rstrUserObjectID, "")
        meAccessLevel = reAccessLevel
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1), CType(rzSO.GetInt(2), ge_AccessLevel))
    End Sub

    Public ReadOnly Property GroupObjectID() As String
        Get
            Return mstrGroupObjectID
        End Get
    End Property

    Public ReadOnly Property UserObjectID() As String
        Get
            Return mstrUserObjectID
        End Get
    End Property

    Public ReadOnly Property AccessLevel() As ge_AccessLevel
        Get
            Return meAccessLevel
        End Get
    End Property

    ''' <summary>
    ''' True when the entry covers the user. Field entries cover the users named in that field of
    ''' the item (rzFieldUsers: the entry's field ID, "FLD:y" or a parent's "TYP:x/FLD:y", to the IDs
    ''' the field names); with no item given they cover no one.
    ''' </summary>
    Public Function AppliesTo(ByVal rstrUserObjectID As String, ByVal rzPrivileges As MemberPrivileges,
                              Optional ByVal rzFieldUsers As IDictionary(Of String, KeyList) = Nothing) As Boolean
        Dim lstrGroup As String = mstrGroupObjectID
        If lstrGroup <> "" AndAlso Not lstrGroup.StartsWith("GRP:", StringComparison.Ordinal) Then
            If Not IsNamedInField(lstrGroup, rstrUserObjectID, rzFieldUsers) Then Return False
            lstrGroup = ""
        End If
        If lstrGroup <> "" AndAlso (rzPrivileges Is Nothing OrElse Not rzPrivileges.IsMemberOf(lstrGroup)) Then Return False
        If mstrUserObjectID = "" Then Return True
        If mstrUserObjectID.StartsWith("ROL:", StringComparison.Ordinal) Then
            If rzPrivileges Is Nothing Then Return False
            If lstrGroup <> "" Then Return rzPrivileges.GroupMemberships.HasRole(lstrGroup, mstrUserObjectID)
            For Each lzMembership As GroupMembership In rzPrivileges.GroupMemberships
                If lzMembership.Roles.Contains(mstrUserObjectID) Then Return True
            Next
            Return False
        End If
        If mstrUserObjectID.StartsWith("FLD:", StringComparison.Ordinal) OrElse mstrUserObjectID.StartsWith("TYP:", StringComparison.Ordinal) Then Return IsNamedInField(mstrUserObjectID, rstrUserObjectID, rzFieldUsers)
        Return String.Equals(mstrUserObjectID, rstrUserObjectID, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function IsNamedInField(ByVal rstrFieldID As String, ByVal rstrUserObjectID As String, ByVal rzFieldUsers As IDictionary(Of String, KeyList)) As Boolean
        Return rzFieldUsers IsNot Nothing AndAlso rzFieldUsers.ContainsKey(rstrFieldID) AndAlso rzFieldUsers(rstrFieldID).Contains(rstrUserObjectID)
    End Function

    ''' <summary>"TYP:x/FLD:y" gives TYP:x and FLD:y; "FLD:y" alone gives an empty type.</summary>
    Public Shared Sub SeparateTypeAndFieldFromString(ByVal rstrValue As String, ByRef rstrTypeID As String, ByRef rstrFieldID As String)
        Dim lintSlash As Int32 = rstrValue.IndexOf("/"c)
        If lintSlash < 0 Then
            rstrTypeID = ""
            rstrFieldID = rstrValue
        Else
            rstrTypeID = rstrValue.Substring(0, lintSlash)
            rstrFieldID = rstrValue.Substring(lintSlash + 1)
        End If
    End Sub

    ''' <summary>The entry's key: who and what access, so that the profile screen's update of an entry's access alone is no duplicate.</summary>
    Public Overrides Function ToString() As String
        Return mstrGroupObjectID & "|" & mstrUserObjectID & "|" & CInt(meAccessLevel)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrGroupObjectID, mstrUserObjectID, meAccessLevel)
    End Function

End Class

<Serializable()>
Public Class ResourceACL
    Inherits ModelCollection(Of ResourceACLEntry)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ResourceACLEntry) As String
        Return rzItem.ToString
    End Function

    ''' <summary>An entry not yet made (Nothing, as the profile screen passes for a new one) is not held.</summary>
    Public Overrides Sub Add(ByVal rzItem As ResourceACLEntry)
        If rzItem IsNot Nothing Then MyBase.Add(rzItem)
    End Sub

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ResourceACLEntry
        Return New ResourceACLEntry(rzSO)
    End Function

End Class

''' <summary>
''' A security profile (PRO:...): for one class of resource ("BUCKETS", "ITEMS", "VALIDLINKS") and a
''' resource mask, the access each listed member has and the access of everyone else (UACC).
''' A mask is made of "."-separated parts; "*" stands for exactly one part, "**" for any number of
''' remaining parts and a part ending in "*" for any part starting with what precedes it. An ITEMS
''' mask reads "item type.object type.field.status", e.g. "TYP:SERVER.CI.*.**".
''' </summary>
<Serializable()>
Public Class ResourceAccessProfile
    Inherits StoredCimeraObject

    Public Const ITEMS As String = "ITEMS"

    Public Enum ProfileClass
        Other = 0
        ITEMS = 1
        TYP = 2
        BUCKETS = 3
        ItemsResource = ITEMS
    End Enum

    ''' <summary>The four parts of an ITEMS mask.</summary>
    Public Class ItemsMask
        Public ItemTypeID As String = "*"
        Public ObjectType As String = "*"
        Public FieldID As String = "*"
        Public StatusID As String = "*"

        ''' <summary>CI, CIV, CIS, * or ** (PROMOTE masks have no object type of this kind).</summary>
        Public Function IsObjectTypeValid() As Boolean
            Select Case ObjectType.ToUpperInvariant
                Case "CI", "CIV", "CIS", "*", "**"
                    Return True
            End Select
            Return False
        End Function

        Public Function MaskCoversVersions() As Boolean
            Select Case ObjectType.ToUpperInvariant
                Case "CIV", "*", "**"
                    Return True
            End Select
            Return False
        End Function
    End Class

    Private mstrClassName As String
    Private mstrProfileName As String
    Private meUACC As ge_AccessLevel
    Private mzAccessList As ResourceACL
    Private mintUpdateLevel As Int32

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrClassName As String, ByVal rstrProfileName As String,
                   ByVal reUACC As ge_AccessLevel, ByVal rzAccessList As ResourceACL, ByVal rintUpdateLevel As Int32)
        mstrObjectID = If(rstrObjectID, "")
        mstrClassName = If(rstrClassName, "").ToUpperInvariant
        mstrProfileName = If(rstrProfileName, "")
        meUACC = reUACC
        mzAccessList = If(rzAccessList, New ResourceACL)
        mintUpdateLevel = rintUpdateLevel
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), CType(rzSO.GetInt(3), ge_AccessLevel),
               New ResourceACL(rzSO.GetSO(4)), rzSO.GetInt(5))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

#Region " Accessors "
    Public ReadOnly Property ClassName() As String
        Get
            Return mstrClassName
        End Get
    End Property

    Public ReadOnly Property [Class]() As ProfileClass
        Get
            Dim leClass As ProfileClass
            If [Enum].TryParse(mstrClassName, True, leClass) Then Return leClass
            Return ProfileClass.Other
        End Get
    End Property

    ''' <summary>The resource mask.</summary>
    Public ReadOnly Property ProfileName() As String
        Get
            Return mstrProfileName
        End Get
    End Property

    ''' <summary>The mask with the IDs in it replaced by names, part by part (an ID's text runs on over the dots).</summary>
    Public Function ProfileNameResolved(ByVal rzCache As CacheBase) As String
        Return String.Join(".", mstrProfileName.Split("."c).Select(Function(lstrPart) rzCache.ResolveObjectReferences(lstrPart)))
    End Function

    Public ReadOnly Property UACC() As ge_AccessLevel
        Get
            Return meUACC
        End Get
    End Property

    Public ReadOnly Property AccessList() As ResourceACL
        Get
            Return mzAccessList
        End Get
    End Property

    Public ReadOnly Property UpdateLevel() As Int32
        Get
            Return mintUpdateLevel
        End Get
    End Property

    ''' <summary>The parts of an ITEMS mask; missing parts are "*".</summary>
    Public ReadOnly Property ITEMSResourceMask() As ItemsMask
        Get
            Dim lastrParts() As String = mstrProfileName.Split("."c)
            Dim lzMask As New ItemsMask
            If lastrParts.Length > 0 AndAlso lastrParts(0) <> "" Then lzMask.ItemTypeID = lastrParts(0)
            If lastrParts.Length > 1 Then lzMask.ObjectType = lastrParts(1)
            If lastrParts.Length > 2 Then lzMask.FieldID = lastrParts(2)
            If lastrParts.Length > 3 Then lzMask.StatusID = lastrParts(3)
            Return lzMask
        End Get
    End Property
#End Region

#Region " Rules "
    ''' <summary>The field part must be a wildcard or a field of the mask's item type.</summary>
    Public Function IsITEMSFieldValid(ByVal rzCache As CacheBase) As Boolean
        Dim lzMask As ItemsMask = ITEMSResourceMask
        If lzMask.FieldID = "*" OrElse lzMask.FieldID = "**" Then Return True
        If FieldDef.ValidateId(lzMask.FieldID) <> "" Then Return False
        If Not rzCache.CITypes.Exists(lzMask.ItemTypeID) Then Return True
        Dim lzType As ItemType = rzCache.CITypes(lzMask.ItemTypeID)
        Return lzType.CIFields.Exists(lzMask.FieldID) OrElse lzType.CIVFields.Exists(lzMask.FieldID)
    End Function

    ''' <summary>The status part must be a wildcard or a status of the mask's item type's lifecycle.</summary>
    Public Function IsITEMSStatusValid(ByVal rzCache As CacheBase) As Boolean
        Dim lzMask As ItemsMask = ITEMSResourceMask
        If lzMask.StatusID = "*" OrElse lzMask.StatusID = "**" Then Return True
        If Not rzCache.CITypes.Exists(lzMask.ItemTypeID) Then Return rzCache.Statuses.Exists(lzMask.StatusID)
        Return rzCache.CITypes(lzMask.ItemTypeID).GetStatusesInLifecycle(rzCache).Exists(lzMask.StatusID)
    End Function

    ''' <summary>True when the profile is of the class and its mask covers the resource name.</summary>
    Public Function Matches(ByVal rstrClassName As String, ByVal rstrResource As String) As Boolean
        If Not String.Equals(mstrClassName, rstrClassName, StringComparison.OrdinalIgnoreCase) Then Return False
        If Me.Class = ProfileClass.ITEMS Then
            ' An ITEMS mask is read as its four parts; an item type's ID alone names its items (CI), any field, any status.
            Dim lzMask As ItemsMask = ITEMSResourceMask
            If Not If(rstrResource, "").Contains(".") Then rstrResource &= ".CI.*.*"
            Return MaskMatches({lzMask.ItemTypeID, lzMask.ObjectType, lzMask.FieldID, lzMask.StatusID}, 0, rstrResource.Split("."c), 0)
        End If
        Return MaskMatches(mstrProfileName.Split("."c), 0, If(rstrResource, "").Split("."c), 0)
    End Function

    Private Shared Function MaskMatches(ByVal rastrMask() As String, ByVal rintMask As Int32, ByVal rastrName() As String, ByVal rintName As Int32) As Boolean
        If rintMask = rastrMask.Length Then Return rintName = rastrName.Length
        Dim lstrPart As String = rastrMask(rintMask)
        If lstrPart = "**" Then Return True
        If rintName = rastrName.Length Then Return False
        Dim lblnPartMatches As Boolean
        If lstrPart = "*" Then
            lblnPartMatches = True
        ElseIf lstrPart.EndsWith("*") Then
            lblnPartMatches = rastrName(rintName).StartsWith(lstrPart.TrimEnd("*"c), StringComparison.OrdinalIgnoreCase)
        Else
            lblnPartMatches = String.Equals(lstrPart, rastrName(rintName), StringComparison.OrdinalIgnoreCase)
        End If
        Return lblnPartMatches AndAlso MaskMatches(rastrMask, rintMask + 1, rastrName, rintName + 1)
    End Function

    ''' <summary>How specific the mask is: the characters that are not wildcards. The most specific matching profile decides.</summary>
    Public ReadOnly Property Specificity() As Int32
        Get
            Return mstrProfileName.Replace("*", "").Replace(".", "").Length
        End Get
    End Property

    ''' <summary>
    ''' The access the user has under this profile: the highest level of the entries that cover
    ''' the user, or UACC when none does.
    ''' </summary>
    Public Function GetAccessLevel(ByVal rstrUserObjectID As String, ByVal rzPrivileges As MemberPrivileges,
                                   Optional ByVal rzFieldUsers As IDictionary(Of String, KeyList) = Nothing) As ge_AccessLevel
        Dim lblnCovered As Boolean = False
        Dim leLevel As ge_AccessLevel = ge_AccessLevel.eNone
        For Each lzEntry As ResourceACLEntry In mzAccessList
            If lzEntry.AppliesTo(rstrUserObjectID, rzPrivileges, rzFieldUsers) Then
                lblnCovered = True
                If lzEntry.AccessLevel > leLevel Then leLevel = lzEntry.AccessLevel
            End If
        Next
        Return If(lblnCovered, leLevel, meUACC)
    End Function

#End Region

    Public Overrides Function ToString() As String
        Return mstrClassName & " " & mstrProfileName
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrObjectID, mstrClassName, mstrProfileName, meUACC, mzAccessList, mintUpdateLevel)
    End Function

End Class

<Serializable()>
Public Class ResourceAccessProfileCollection
    Inherits ModelCollection(Of ResourceAccessProfile)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ResourceAccessProfile) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ResourceAccessProfile
        Return New ResourceAccessProfile(rzSO)
    End Function

End Class

''' <summary>How the security profiles decide what a user may do with a resource.</summary>
Public Module SecurityRules

    ''' <summary>The most specific profile of the class whose mask covers the resource, or Nothing.</summary>
    Public Function FindProfile(ByVal rzProfiles As IEnumerable, ByVal rstrClassName As String, ByVal rstrResource As String) As ResourceAccessProfile
        Dim lzBest As ResourceAccessProfile = Nothing
        For Each lzProfile As ResourceAccessProfile In rzProfiles
            If lzProfile.Matches(rstrClassName, rstrResource) AndAlso (lzBest Is Nothing OrElse lzProfile.Specificity > lzBest.Specificity) Then lzBest = lzProfile
        Next
        Return lzBest
    End Function

    ''' <summary>
    ''' The access the user has to the resource: as the most specific covering profile grants, or
    ''' full access when no profile covers it.
    ''' </summary>
    Public Function AccessGranted(ByVal rzProfiles As IEnumerable, ByVal rstrClassName As String, ByVal rstrResource As String,
                                  ByVal rstrUserObjectID As String, ByVal rzPrivileges As MemberPrivileges,
                                  ByRef rzMatchingProfile As ResourceAccessProfile, Optional ByVal rzFieldUsers As IDictionary(Of String, KeyList) = Nothing) As ge_AccessLevel
        rzMatchingProfile = FindProfile(rzProfiles, rstrClassName, rstrResource)
        If rzMatchingProfile Is Nothing Then Return ge_AccessLevel.eDelete
        Return rzMatchingProfile.GetAccessLevel(rstrUserObjectID, rzPrivileges, rzFieldUsers)
    End Function

    ''' <summary>The resources of the class (e.g. bucket IDs) the user may at least read.</summary>
    Public Function Readable(ByVal rzResources As KeyList, ByVal rstrClassName As String, ByVal rzProfiles As IEnumerable,
                             ByVal rzPrivileges As MemberPrivileges, Optional ByVal rstrUserObjectID As String = "") As KeyList
        Dim lzResult As New KeyList
        Dim lzProfile As ResourceAccessProfile = Nothing
        For Each lstrResource As String In rzResources
            If AccessGranted(rzProfiles, rstrClassName, lstrResource, rstrUserObjectID, rzPrivileges, lzProfile) >= ge_AccessLevel.eRead Then lzResult.Add(lstrResource)
        Next
        Return lzResult
    End Function

End Module
