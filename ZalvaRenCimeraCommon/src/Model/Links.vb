Imports System.Runtime.Serialization

''' <summary>A bucket (BKT:...) holds items; only the listed item types may be created in it.</summary>
<Serializable()>
Public Class Bucket
    Inherits CacheObject

    Private mzValidItemTypes As KeyList

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal rzValidItemTypes As KeyList, ByVal rintCacheUpdateLevel As Int32)
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
        mzValidItemTypes = If(rzValidItemTypes, New KeyList)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        mzValidItemTypes = New KeyList(rzSO.GetSO(0))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property ValidItemTypes() As KeyList
        Get
            Return mzValidItemTypes
        End Get
    End Property

    Public Function IsTypeInBucket(ByVal rstrItemTypeObjectID As String) As Boolean
        Return mzValidItemTypes.Contains(rstrItemTypeObjectID)
    End Function

    Public Overrides Function CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByRef rzErr As ErrorInfo) As Int32
        Dim lintRC As Int32 = MyBase.CacheValidation(rzCache, rzUser, rzErr)
        If rzCache IsNot Nothing Then
            For Each lstrID As String In mzValidItemTypes
                If Not rzCache.CITypes.Exists(lstrID) Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("Bucket '" & mstrName & "' lists item type " & lstrID & ", which does not exist.")))
            Next
        End If
        Return lintRC
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mzValidItemTypes)
    End Function

End Class

<Serializable()>
Public Class BucketCollection
    Inherits ModelCollection(Of Bucket)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As Bucket) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As Bucket
        Return New Bucket(rzSO)
    End Function


    ''' <summary>The buckets in which items of the type may be created.</summary>
    Public Function GetAllBucketsForType(ByVal rstrItemTypeObjectID As String) As BucketCollection
        Dim lzResult As New BucketCollection
        For Each lzBucket As Bucket In mzList
            If lzBucket.IsTypeInBucket(rstrItemTypeObjectID) Then lzResult.Add(lzBucket)
        Next
        Return lzResult
    End Function

    ''' <summary>The held buckets among the IDs, in the IDs' order.</summary>
    Public Function GetBucketsFromBucketIDs(ByVal rzBucketIDs As KeyList) As BucketCollection
        Return AddMembersTo(New BucketCollection, rzBucketIDs)
    End Function

End Class

''' <summary>
''' A kind of relationship between items (LNK:...), with the texts read in each direction and the
''' fields, rules and form layout that each relationship of this kind carries. Every link other
''' than LNK:$ROOT inherits the root link's fields and layout.
''' </summary>
<Serializable()>
Public Class Link
    Inherits CacheObject

    Public Const ROOT_LINK As String = "LNK:$ROOT"

    Public Enum LinkType
        ParentChild = 0
        PeerPeer = 1
        Revision = 2
    End Enum

    Private mstrForwardText As String
    Private mstrBackwardText As String
    Private meType As LinkType
    Private mzFields As New FieldDefCollection
    Private mzFieldRules As New FieldRuleCollection
    Private mzSections As New FormSectionCollection
    Private mzDisplayItems As New FormDisplayItemCollection

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal rstrForwardText As String, ByVal rstrBackwardText As String, ByVal reType As LinkType,
                   ByVal rintCacheUpdateLevel As Int32)
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
        mstrForwardText = If(rstrForwardText, "")
        mstrBackwardText = If(rstrBackwardText, "")
        meType = reType
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        mstrForwardText = rzSO.GetString(0)
        mstrBackwardText = rzSO.GetString(1)
        meType = CType(rzSO.GetInt(2), LinkType)
        mzFields = New FieldDefCollection(rzSO.GetSO(3))
        mzFieldRules = New FieldRuleCollection(rzSO.GetSO(4))
        mzSections = New FormSectionCollection(rzSO.GetSO(5))
        mzDisplayItems = New FormDisplayItemCollection(rzSO.GetSO(6))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Property ForwardText() As String
        Get
            Return mstrForwardText
        End Get
        Set(ByVal value As String)
            mstrForwardText = value
        End Set
    End Property

    Public Property BackwardText() As String
        Get
            Return mstrBackwardText
        End Get
        Set(ByVal value As String)
            mstrBackwardText = value
        End Set
    End Property

    Public Property Type() As LinkType
        Get
            Return meType
        End Get
        Set(ByVal value As LinkType)
            meType = value
        End Set
    End Property

    Public Property Fields() As FieldDefCollection
        Get
            Return mzFields
        End Get
        Set(ByVal value As FieldDefCollection)
            mzFields = value
        End Set
    End Property

    Public Property FieldRules() As FieldRuleCollection
        Get
            Return mzFieldRules
        End Get
        Set(ByVal value As FieldRuleCollection)
            mzFieldRules = value
        End Set
    End Property

    Public Property Sections() As FormSectionCollection
        Get
            Return mzSections
        End Get
        Set(ByVal value As FormSectionCollection)
            mzSections = value
        End Set
    End Property

    Public Property DisplayItems() As FormDisplayItemCollection
        Get
            Return mzDisplayItems
        End Get
        Set(ByVal value As FormDisplayItemCollection)
            mzDisplayItems = value
        End Set
    End Property

    Public Function IsNameUnique(ByVal rzCache As CacheBase) As Boolean
        Return IsNameUnique(mstrName, mstrObjectID, rzCache)
    End Function

    ''' <summary>True when no other held link (another ID) has the name.</summary>
    Public Shared Function IsNameUnique(ByVal rstrName As String, ByVal rstrObjectID As String, ByVal rzCache As CacheBase) As Boolean
        Return IsNameUniqueAmong(rstrName, rstrObjectID, rzCache.Links)
    End Function

    Public Overloads Shared Function ValidateObjectId(ByVal rstrObjectID As String) As String
        Return CacheObject.ValidateObjectId(rstrObjectID, "LNK:")
    End Function

    Public Shared Function ValidateForwardText(ByVal rstrText As String) As String
        If rstrText Is Nothing OrElse rstrText.Trim = "" Then Return "The forward text is required."
        Return CacheObject.ValidateName(rstrText)
    End Function

    Public Shared Function ValidateBackwardText(ByVal rstrText As String) As String
        If rstrText Is Nothing OrElse rstrText.Trim = "" Then Return "The backward text is required."
        Return CacheObject.ValidateName(rstrText)
    End Function

    ''' <summary>Equal in every serialized setting (the link editor compares its copy with the link so).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As Link = TryCast(obj, Link)
        Return lzOther IsNot Nothing AndAlso Not IsChanged(lzOther)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return mstrObjectID.GetHashCode
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mstrForwardText, mstrBackwardText, meType,
                                    mzFields, mzFieldRules, mzSections, mzDisplayItems)
    End Function


    ''' <summary>The text the link shows read in the given direction.</summary>
    Public Function GetLinkText(ByVal reDirection As ValidLink.Direction) As String
        Return If(reDirection = ValidLink.Direction.Backward, mstrBackwardText, mstrForwardText)
    End Function

End Class

<Serializable()>
Public Class LinkCollection
    Inherits ModelCollection(Of Link)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As Link) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As Link
        Return New Link(rzSO)
    End Function

    ''' <summary>
    ''' The link as its relationships see it: the root link's fields, rules, sections and display
    ''' items first, each merged with this link's override where it has one, then this link's own.
    ''' </summary>
    Public Function GetInheritedLink(ByVal rstrLinkObjectID As String) As Link
        Return GetInheritedLink(Me.Item(rstrLinkObjectID))
    End Function

    ''' <summary>As above for a link object, held or being edited.</summary>
    Public Function GetInheritedLink(ByVal rzLink As Link) As Link
        Dim lzLink As Link = rzLink
        If lzLink Is Nothing Then Return Nothing
        Dim lzBuilt As Link = CType(lzLink.Clone, Link)
        Dim lzRoot As Link = Me.Item(Link.ROOT_LINK)
        If lzRoot Is Nothing OrElse lzLink.ObjectID = Link.ROOT_LINK Then Return lzBuilt
        lzBuilt.Fields = ItemTypes.MergeFields(lzRoot.Fields, lzLink.Fields)
        lzBuilt.FieldRules = ItemTypes.MergeRules(lzRoot.FieldRules, lzLink.FieldRules)
        lzBuilt.Sections = ItemTypes.MergeSections(lzRoot.Sections, lzLink.Sections)
        lzBuilt.DisplayItems = ItemTypes.MergeDisplayItems(lzRoot.DisplayItems, lzLink.DisplayItems)
        Return lzBuilt
    End Function


    Public Function GetLinksFromLinkIDs(ByVal rzLinkIDs As KeyList) As LinkCollection
        Return AddMembersTo(New LinkCollection, rzLinkIDs)
    End Function

    Public Function FindByName(ByVal rstrName As String) As Link
        Return FindFirstNamed(rstrName, Function(lzLink) lzLink.Name)
    End Function

    ''' <summary>The link that defines the field, or Nothing; links listed in rzExcludedIDs are passed over.</summary>
    Public Function GetLinkUsingFieldDefId(ByVal rstrFieldID As String, ByVal rzExcludedIDs As KeyList) As Link
        Return FirstLink(rzExcludedIDs, Function(lzLink) lzLink.Fields.Exists(rstrFieldID))
    End Function

    Public Function GetLinkUsingSectionId(ByVal rstrSectionID As String, ByVal rzExcludedIDs As KeyList) As Link
        Return FirstLink(rzExcludedIDs, Function(lzLink) lzLink.Sections.Exists(rstrSectionID))
    End Function

    ''' <summary>The first link, not listed in rzExcludedIDs (may be Nothing), that passes the test; or Nothing.</summary>
    Private Function FirstLink(ByVal rzExcludedIDs As KeyList, ByVal rzTest As Func(Of Link, Boolean)) As Link
        For Each lzLink As Link In mzList
            If rzExcludedIDs IsNot Nothing AndAlso rzExcludedIDs.Contains(lzLink.ObjectID) Then Continue For
            If rzTest(lzLink) Then Return lzLink
        Next
        Return Nothing
    End Function


    ''' <summary>The section IDs of every link.</summary>
    Public Function GetFormSections_All() As KeyList
        Dim lzIDs As New KeyList
        For Each lzLink As Link In mzList
            For Each lstrID As String In lzLink.Sections.KeyList
                lzIDs.AddIfNotPresent(lstrID)
            Next
        Next
        Return lzIDs
    End Function

End Class

''' <summary>
''' One allowed kind of item in a valid-link part: an item type (and so its descendants), which
''' of stem, version or unversioned item, and (if any are listed) the statuses it must be in.
''' </summary>
<Serializable()>
Public Class ValidTypeCriteria
    Implements ICimeraSerializable

    Private meCIObjType As CIObject.CIObjectType
    Private mstrCITypeID As String
    Private mzValidStatusList As KeyList

    Public Sub New(ByVal reCIObjType As CIObject.CIObjectType, ByVal rstrCITypeID As String, ByVal rzValidStatusList As KeyList)
        meCIObjType = reCIObjType
        mstrCITypeID = If(rstrCITypeID, "")
        mzValidStatusList = If(rzValidStatusList, New KeyList)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(CType(rzSO.GetInt(0), CIObject.CIObjectType), rzSO.GetString(1), New KeyList(rzSO.GetSO(2)))
    End Sub

    Public ReadOnly Property CIObjType() As CIObject.CIObjectType
        Get
            Return meCIObjType
        End Get
    End Property

    Public ReadOnly Property CITypeID() As String
        Get
            Return mstrCITypeID
        End Get
    End Property

    Public ReadOnly Property ValidStatusList() As KeyList
        Get
            Return mzValidStatusList
        End Get
    End Property

    ''' <summary>"TYP:x/objtype" - one criteria per type and object kind.</summary>
    Public ReadOnly Property Key() As String
        Get
            Return mstrCITypeID & "/" & CInt(meCIObjType)
        End Get
    End Property

    ''' <summary>
    ''' True when an item of the given type, kind and status fits: its type is this type or a
    ''' descendant, its kind is one of the kinds allowed, and its status is listed (an empty list
    ''' allows any status).
    ''' </summary>
    Public Function Matches(ByVal rstrItemTypeID As String, ByVal reObjType As CIObject.CIObjectType, ByVal rstrStatusID As String, ByVal rzItemTypes As ItemTypes) As Boolean
        If meCIObjType <> CIObject.CIObjectType.None AndAlso (meCIObjType And reObjType) = 0 Then Return False
        If Not rzItemTypes.GetAncestors(rstrItemTypeID).Contains(mstrCITypeID) Then Return False
        Return mzValidStatusList.Count = 0 OrElse mzValidStatusList.Contains(rstrStatusID)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, meCIObjType, mstrCITypeID, mzValidStatusList)
    End Function

End Class

<Serializable()>
Public Class ValidLinkTypes
    Inherits ModelCollection(Of ValidTypeCriteria)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ValidTypeCriteria) As String
        Return rzItem.Key
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ValidTypeCriteria
        Return New ValidTypeCriteria(rzSO)
    End Function

    ''' <summary>Counted from 0, unlike the other model collections: the valid link explorer takes the first criteria as (0).</summary>
    Default Public Overrides ReadOnly Property Item(ByVal rintIndex As Int32) As ValidTypeCriteria
        Get
            Return mzList(rintIndex)
        End Get
    End Property

    Public Overloads Sub Remove(ByVal rzCriteria As ValidTypeCriteria)
        RemoveIfExists(rzCriteria.Key)
    End Sub


    Public Function Clone() As ValidLinkTypes
        Return New ValidLinkTypes(Me.SerializeObject)
    End Function

    ''' <summary>The first criteria that takes the kind of object and names one of the type IDs, or Nothing.</summary>
    Public Function GetTypeCriteria(ByVal reObjType As CIObject.CIObjectType, ByVal rzItemTypeIDs As KeyList) As ValidTypeCriteria
        For Each lzCriteria As ValidTypeCriteria In mzList
            If (lzCriteria.CIObjType = CIObject.CIObjectType.None OrElse (lzCriteria.CIObjType And reObjType) <> 0) AndAlso rzItemTypeIDs.Contains(lzCriteria.CITypeID) Then Return lzCriteria
        Next
        Return Nothing
    End Function

    ''' <summary>The item types named, as keys: a criteria for versions gives the version key.</summary>
    Public Function GetAllItemTypeKeys() As List(Of ItemTypeKey)
        Dim lzKeys As New List(Of ItemTypeKey)
        For Each lzCriteria As ValidTypeCriteria In mzList
            Dim lzKey As New ItemTypeKey(lzCriteria.CITypeID, lzCriteria.CIObjType)
            If Not lzKeys.Contains(lzKey) Then lzKeys.Add(lzKey)
        Next
        Return lzKeys
    End Function


    ''' <summary>
    ''' Reads the text form ToString(rzCache) writes: entries separated by commas, each an item
    ''' type's name, " Version" after it for its versions, and the statuses' names in brackets
    ''' separated by ";". With rblnStrict a name the cache does not hold throws a FormatException;
    ''' otherwise that entry or status is passed over.
    ''' </summary>
    Public Sub New(ByVal rstrText As String, ByVal rzCache As CacheBase, ByVal rblnStrict As Boolean)
        For Each lstrEntry As String In New Strings(rstrText, True)
            Dim lstrStatuses As String = ""
            Dim lintBracket As Int32 = lstrEntry.IndexOf("("c)
            If lintBracket >= 0 Then
                lstrStatuses = lstrEntry.Substring(lintBracket + 1).TrimEnd(")"c)
                lstrEntry = lstrEntry.Substring(0, lintBracket).Trim
            End If
            Dim lzType As ItemType = rzCache.CITypes.RawItemTypes.FindByName(lstrEntry)
            Dim leObjType As CIObject.CIObjectType = CIObject.CIObjectType.Version
            If lzType Is Nothing AndAlso lstrEntry.EndsWith(" Version", StringComparison.OrdinalIgnoreCase) Then
                lzType = rzCache.CITypes.RawItemTypes.FindByName(lstrEntry.Substring(0, lstrEntry.Length - 8).Trim)
            ElseIf lzType IsNot Nothing Then
                leObjType = If(lzType.IsVersionable, CIObject.CIObjectType.Stem, CIObject.CIObjectType.NonVersionable)
            End If
            If lzType Is Nothing Then
                If rblnStrict Then Throw New FormatException("'" & lstrEntry & "' is not an item type.")
                Continue For
            End If
            Dim lzStatusIDs As New KeyList
            For Each lstrStatus As String In New Strings(lstrStatuses, ";", True)
                Dim lzStatus As Status = Nothing
                For Each lzCandidate As Status In rzCache.Statuses
                    If String.Equals(lzCandidate.Name, lstrStatus, StringComparison.OrdinalIgnoreCase) Then lzStatus = lzCandidate : Exit For
                Next
                If lzStatus IsNot Nothing Then
                    lzStatusIDs.AddIfNotPresent(lzStatus.ObjectID)
                ElseIf rblnStrict Then
                    Throw New FormatException("'" & lstrStatus & "' is not a status.")
                End If
            Next
            Add(New ValidTypeCriteria(leObjType, lzType.ObjectID, lzStatusIDs))
        Next
    End Sub

    ''' <summary>The criteria as names, in the form New(String, CacheBase, Boolean) reads.</summary>
    Public Overloads Function ToString(ByVal rzCache As CacheBase) As String
        Dim lzEntries As New List(Of String)
        For Each lzCriteria As ValidTypeCriteria In mzList
            Dim lstrEntry As String = rzCache.ToString(lzCriteria.CITypeID)
            If lzCriteria.CIObjType = CIObject.CIObjectType.Version Then lstrEntry &= " Version"
            If lzCriteria.ValidStatusList.Count > 0 Then
                lstrEntry &= " (" & String.Join("; ", rzCache.Statuses.GetStatusNames(lzCriteria.ValidStatusList)) & ")"
            End If
            lzEntries.Add(lstrEntry)
        Next
        Return String.Join(", ", lzEntries)
    End Function

End Class

''' <summary>
''' One end of a valid link: which items may stand there (ValidLinkTypes), how many links each
''' item at this end must and may have (MinLinks; MaxLinks, 0 = no limit), and the access needed
''' to change them.
''' </summary>
<Serializable()>
Public Class ValidLinkPart
    Implements ICimeraSerializable

    Private meAccessRequired As ge_AccessLevel
    Private mintMinLinks As Int32
    Private mintMaxLinks As Int32
    Private mblnListLink As Boolean
    Private mblnRevisionInheritLinks As Boolean
    Private mzValidLinkTypes As New ValidLinkTypes

    Public Sub New(ByVal reAccessRequired As ge_AccessLevel, ByVal rintMinLinks As Int32, ByVal rintMaxLinks As Int32,
                   ByVal rblnListLink As Boolean, ByVal rblnRevisionInheritLinks As Boolean)
        meAccessRequired = reAccessRequired
        mintMinLinks = rintMinLinks
        mintMaxLinks = rintMaxLinks
        mblnListLink = rblnListLink
        mblnRevisionInheritLinks = rblnRevisionInheritLinks
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(CType(rzSO.GetInt(0), ge_AccessLevel), rzSO.GetInt(1), rzSO.GetInt(2), rzSO.GetBoolean(3), rzSO.GetBoolean(4))
        mzValidLinkTypes = New ValidLinkTypes(rzSO.GetSO(5))
    End Sub

    Public ReadOnly Property AccessRequired() As ge_AccessLevel
        Get
            Return meAccessRequired
        End Get
    End Property

    Public Property MinLinks() As Int32
        Get
            Return mintMinLinks
        End Get
        Set(ByVal value As Int32)
            mintMinLinks = value
        End Set
    End Property

    Public Property MaxLinks() As Int32
        Get
            Return mintMaxLinks
        End Get
        Set(ByVal value As Int32)
            mintMaxLinks = value
        End Set
    End Property

    Public Property ListLink() As Boolean
        Get
            Return mblnListLink
        End Get
        Set(ByVal value As Boolean)
            mblnListLink = value
        End Set
    End Property

    Public ReadOnly Property RevisionInheritLinks() As Boolean
        Get
            Return mblnRevisionInheritLinks
        End Get
    End Property

    Public Property ValidLinkTypes() As ValidLinkTypes
        Get
            Return mzValidLinkTypes
        End Get
        Set(ByVal value As ValidLinkTypes)
            mzValidLinkTypes = value
        End Set
    End Property

    ''' <summary>True when an item of this type, kind and status may stand at this end.</summary>
    Public Function MatchesItem(ByVal rstrItemTypeID As String, ByVal reObjType As CIObject.CIObjectType, ByVal rstrStatusID As String, ByVal rzItemTypes As ItemTypes) As Boolean
        For Each lzCriteria As ValidTypeCriteria In mzValidLinkTypes
            If lzCriteria.Matches(rstrItemTypeID, reObjType, rstrStatusID, rzItemTypes) Then Return True
        Next
        Return False
    End Function

    ''' <summary>True when the item the spec describes may stand at this end.</summary>
    Public Function MatchesItem(ByVal rzObjectSpec As ObjectSpec, ByVal rzItemTypes As ItemTypes) As Boolean
        Return MatchesItem(rzObjectSpec.CIType, rzObjectSpec.ObjType, rzObjectSpec.Status, rzItemTypes)
    End Function

    ''' <summary>Empty when an item at this end may have this many links, else the reason it may not.</summary>
    Public Function ValidateLinkCount(ByVal rintLinkCount As Int32) As String
        If rintLinkCount < mintMinLinks Then Return "At least " & mintMinLinks & " link(s) are required; there are " & rintLinkCount & "."
        If mintMaxLinks > 0 AndAlso rintLinkCount > mintMaxLinks Then Return "At most " & mintMaxLinks & " link(s) are allowed; there are " & rintLinkCount & "."
        Return ""
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, meAccessRequired, mintMinLinks, mintMaxLinks, mblnListLink,
                                    mblnRevisionInheritLinks, mzValidLinkTypes)
    End Function

End Class

''' <summary>
''' A valid link as seen from one end: "VLK:n:F" reads Part1 to Part2, "VLK:n:B" Part2 to Part1.
''' A bare "VLK:n" is read as forward.
''' </summary>
<Serializable()>
Public Class ValidLinkKey
    Implements ICimeraSerializable

    Private mstrId As String
    Private meDirection As ValidLink.Direction

    Public Sub New(ByVal rstrId As String, ByVal reDirection As ValidLink.Direction)
        mstrId = If(rstrId, "")
        meDirection = reDirection
    End Sub

    Public Sub New(ByVal rstrKey As String)
        mstrId = ValidLink.ExtractIDfromValidLinkKey(rstrKey)
        meDirection = ValidLink.ExtractDirectionfromValidLinkKey(rstrKey)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0))
    End Sub

    Public ReadOnly Property Id() As String
        Get
            Return mstrId
        End Get
    End Property

    Public ReadOnly Property Direction() As ValidLink.Direction
        Get
            Return meDirection
        End Get
    End Property

    Public Function ToReverseKey() As ValidLinkKey
        Return New ValidLinkKey(mstrId, If(meDirection = ValidLink.Direction.Forward, ValidLink.Direction.Backward, ValidLink.Direction.Forward))
    End Function

    Public Overrides Function ToString() As String
        Return ValidLink.BuildKeyFromIDandDirection(mstrId, meDirection)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, Me.ToString)
    End Function

End Class

''' <summary>
''' A rule that items of given types may be related by a link (VLK:...): which items may stand at
''' each end (Part1, Part2) and how many links each may have.
''' </summary>
<Serializable()>
Public Class ValidLink
    Inherits CacheObject

    Public Enum Direction
        Forward = 0
        Backward = 1
        Reverse = Backward : ToSource = Backward : eParent = Backward
        ''' <summary>Neither end first; a key never reads so.</summary>
        Undirected = 2
    End Enum

    Public Enum LinkType
        Normal = 0
        Owner = 1
        SelfField = 2
        InterType = 3
        MutuallyExclusive = 4
    End Enum

    Private mstrLinkObjectID As String
    Private meType As LinkType
    Private mblnMultipleLinks As Boolean
    Private meInterTypeObjType As CIObject.CIObjectType
    Private mstrMatchingField As String
    Private mzPart1 As ValidLinkPart
    Private mzPart2 As ValidLinkPart

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal rstrLinkObjectID As String, ByVal reType As LinkType, ByVal rblnMultipleLinks As Boolean,
                   ByVal reInterTypeObjType As CIObject.CIObjectType, ByVal rstrMatchingField As String,
                   ByVal rzPart1 As ValidLinkPart, ByVal rzPart2 As ValidLinkPart, ByVal rintCacheUpdateLevel As Int32)
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
        mstrLinkObjectID = If(rstrLinkObjectID, "")
        meType = reType
        mblnMultipleLinks = rblnMultipleLinks
        meInterTypeObjType = reInterTypeObjType
        mstrMatchingField = If(rstrMatchingField, "")
        mzPart1 = If(rzPart1, New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False))
        mzPart2 = If(rzPart2, New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        mstrLinkObjectID = rzSO.GetString(0)
        meType = CType(rzSO.GetInt(1), LinkType)
        mblnMultipleLinks = rzSO.GetBoolean(2)
        meInterTypeObjType = CType(rzSO.GetInt(3), CIObject.CIObjectType)
        mstrMatchingField = rzSO.GetString(4)
        mzPart1 = New ValidLinkPart(rzSO.GetSO(5))
        mzPart2 = New ValidLinkPart(rzSO.GetSO(6))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

#Region " Accessors "
    Public ReadOnly Property LinkObjectID() As String
        Get
            Return mstrLinkObjectID
        End Get
    End Property

    ''' <summary>The reporting-database table (T_VLK_n) and view (V_VLK_n) of the links made under this valid link.</summary>
    Public ReadOnly Property ReportingDbTableName() As String
        Get
            Return "T_" & ObjectID.ToValidSqlObjectName
        End Get
    End Property

    Public ReadOnly Property ReportingDbViewName() As String
        Get
            Return "V_" & ObjectID.ToValidSqlObjectName
        End Get
    End Property

    Public Property Type() As LinkType
        Get
            Return meType
        End Get
        Set(ByVal value As LinkType)
            meType = value
        End Set
    End Property

    ''' <summary>Whether two items may be linked more than once by this valid link.</summary>
    Public ReadOnly Property MultipleLinks() As Boolean
        Get
            Return mblnMultipleLinks
        End Get
    End Property

    Public ReadOnly Property InterTypeObjType() As CIObject.CIObjectType
        Get
            Return meInterTypeObjType
        End Get
    End Property

    Public ReadOnly Property MatchingField() As String
        Get
            Return mstrMatchingField
        End Get
    End Property

    Public ReadOnly Property Part1() As ValidLinkPart
        Get
            Return mzPart1
        End Get
    End Property

    Public ReadOnly Property Part2() As ValidLinkPart
        Get
            Return mzPart2
        End Get
    End Property

    ''' <summary>A peer rule (MutuallyExclusive) names its types in Part1 alone, which then stands at both ends.</summary>
    Public Function SourcePart(ByVal reDirection As Direction) As ValidLinkPart
        Return If(reDirection = Direction.Forward OrElse meType = LinkType.MutuallyExclusive, mzPart1, mzPart2)
    End Function

    Public Function TargetPart(ByVal reDirection As Direction) As ValidLinkPart
        Return If(reDirection = Direction.Forward AndAlso meType <> LinkType.MutuallyExclusive, mzPart2, mzPart1)
    End Function

    Public Function ToString_NameAndObjectID() As String
        Return mstrName & " (" & mstrObjectID & ")"
    End Function
#End Region

#Region " Keys "
    Public Shared Function BuildKeyFromIDandDirection(ByVal rstrId As String, ByVal reDirection As Direction) As String
        Return rstrId & ":" & If(reDirection = Direction.Forward, "F", "B")
    End Function

    ''' <summary>"VLK:n:F" gives "VLK:n"; a key without a direction is returned as it is.</summary>
    Public Shared Function ExtractIDfromValidLinkKey(ByVal rstrKey As String) As String
        If rstrKey Is Nothing Then Return ""
        If rstrKey.EndsWith(":F", StringComparison.OrdinalIgnoreCase) OrElse rstrKey.EndsWith(":B", StringComparison.OrdinalIgnoreCase) Then
            Return rstrKey.Substring(0, rstrKey.Length - 2)
        End If
        Return rstrKey
    End Function

    Public Shared Function ExtractDirectionfromValidLinkKey(ByVal rstrKey As String) As Direction
        If rstrKey IsNot Nothing AndAlso rstrKey.EndsWith(":B", StringComparison.OrdinalIgnoreCase) Then Return Direction.Backward
        Return Direction.Forward
    End Function
#End Region

#Region " Rules "
    ''' <summary>The item types Part1 accepts on the item side (CIObject) or the version side (CIVersion).</summary>
    Public Function GetAllTypeIDsPart1(ByVal reSide As ge_BasicObjectType) As KeyList
        Return GetTypeIDs(mzPart1, reSide)
    End Function

    ''' <summary>The item types the target end (Part2; Part1 for a peer rule) accepts.</summary>
    Public Function GetAllTypeIDsPart2(ByVal reSide As ge_BasicObjectType) As KeyList
        Return GetTypeIDs(TargetPart(Direction.Forward), reSide)
    End Function

    ''' <summary>Every item type either part names, whichever side.</summary>
    Public Function GetAllTypeIDsParts1and2() As KeyList
        Dim lzIDs As KeyList = GetTypeIDs(mzPart1, Nothing)
        For Each lstrID As String In GetTypeIDs(mzPart2, Nothing)
            lzIDs.AddIfNotPresent(lstrID)
        Next
        Return lzIDs
    End Function

    ''' <summary>Criteria of kind None accept both sides; Nothing as side takes every criteria.</summary>
    Friend Shared Function GetTypeIDs(ByVal rzPart As ValidLinkPart, ByVal reSide As ge_BasicObjectType?) As KeyList
        Dim lzIDs As New KeyList
        For Each lzCriteria As ValidTypeCriteria In rzPart.ValidLinkTypes
            Dim lblnVersion As Boolean = (lzCriteria.CIObjType And CIObject.CIObjectType.Version) <> 0
            Dim lblnItem As Boolean = (lzCriteria.CIObjType And (CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Stem)) <> 0
            Dim lblnTake As Boolean = Not reSide.HasValue OrElse lzCriteria.CIObjType = CIObject.CIObjectType.None OrElse
                                      If(reSide.Value = ge_BasicObjectType.CIVersion, lblnVersion, lblnItem)
            If lblnTake Then lzIDs.AddIfNotPresent(lzCriteria.CITypeID)
        Next
        Return lzIDs
    End Function

    ''' <summary>
    ''' Checks that a link may run, in the given direction, from an item of one type/kind/status to
    ''' an item of another, and that the source item's link count stays within the source part's
    ''' limits once the link is added. Empty when it may, else the reason.
    ''' </summary>
    Public Function ValidateLink(ByVal rstrSourceTypeID As String, ByVal reSourceObjType As CIObject.CIObjectType, ByVal rstrSourceStatusID As String,
                                 ByVal rstrTargetTypeID As String, ByVal reTargetObjType As CIObject.CIObjectType, ByVal rstrTargetStatusID As String,
                                 ByVal rintSourceLinksAfter As Int32, ByVal reDirection As Direction, ByVal rzItemTypes As ItemTypes) As String
        If meType <> LinkType.SelfField AndAlso Not SourcePart(reDirection).MatchesItem(rstrSourceTypeID, reSourceObjType, rstrSourceStatusID, rzItemTypes) Then
            Return "Items of type " & rstrSourceTypeID & " may not be linked by " & ToString_NameAndObjectID() & "."
        End If
        If Not TargetPart(reDirection).MatchesItem(rstrTargetTypeID, reTargetObjType, rstrTargetStatusID, rzItemTypes) Then
            Return "Items of type " & rstrTargetTypeID & " may not be the target of " & ToString_NameAndObjectID() & "."
        End If
        Dim lzPart As ValidLinkPart = SourcePart(reDirection)
        If lzPart.MaxLinks > 0 AndAlso rintSourceLinksAfter > lzPart.MaxLinks Then Return lzPart.ValidateLinkCount(rintSourceLinksAfter)
        Return ""
    End Function

    ''' <summary>
    ''' Checks that the target item may be linked to the source item by the valid link in the
    ''' given direction; a refusal is added to rzErr as an error and its return code returned.
    ''' </summary>
    Public Shared Function ValidateTargetCI_ValidTypeCriteria(ByVal rzCache As CacheBase, ByVal rzSourceCI As CIObject, ByVal rzTarget As LiveObject,
                                                              ByVal rzValidLink As ValidLink, ByVal reDirection As Direction, ByRef rzErr As ErrorInfo) As Int32
        Dim lstrMsg As String
        Dim lzTargetCI As CIObject = TryCast(rzTarget, CIObject)
        Dim lzTargetSpec As ObjectSpec = TryCast(rzTarget, ObjectSpec)
        If lzTargetCI IsNot Nothing Then
            lstrMsg = rzValidLink.ValidateLink(rzSourceCI.CIType, rzSourceCI.ObjType, rzSourceCI.CIStatus, lzTargetCI.CIType, lzTargetCI.ObjType, lzTargetCI.CIStatus, 0, reDirection, rzCache.CITypes)
        ElseIf lzTargetSpec IsNot Nothing Then
            lstrMsg = rzValidLink.ValidateLink(rzSourceCI.CIType, rzSourceCI.ObjType, rzSourceCI.CIStatus, lzTargetSpec.CIType, lzTargetSpec.ObjType, lzTargetSpec.Status, 0, reDirection, rzCache.CITypes)
        Else
            lstrMsg = rzTarget.ObjectID & " is not an item and cannot be linked by " & rzValidLink.ToString_NameAndObjectID() & "."
        End If
        If lstrMsg = "" Then Return RC_OK
        Return rzErr.AddError(New CimeraError("CIM201E", rzCache.ResolveObjectReferences(lstrMsg), rzTarget.ObjectID, RC_ERROR, 0))
    End Function

    ''' <summary>Adds to the base checks: the link and every item type named must exist.</summary>
    Public Overrides Function CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByRef rzErr As ErrorInfo) As Int32
        Dim lintRC As Int32 = MyBase.CacheValidation(rzCache, rzUser, rzErr)
        If rzCache IsNot Nothing Then
            If Not rzCache.Links.Exists(mstrLinkObjectID) Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("Valid link '" & mstrName & "' uses link " & mstrLinkObjectID & ", which does not exist.")))
            For Each lstrID As String In GetAllTypeIDsParts1and2()
                If Not rzCache.CITypes.Exists(lstrID) Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("Valid link '" & mstrName & "' uses item type " & lstrID & ", which does not exist.")))
            Next
        End If
        If mzPart1.MaxLinks > 0 AndAlso mzPart1.MinLinks > mzPart1.MaxLinks OrElse mzPart2.MaxLinks > 0 AndAlso mzPart2.MinLinks > mzPart2.MaxLinks Then
            lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("Valid link '" & mstrName & "': a minimum number of links is above the maximum.")))
        End If
        Return lintRC
    End Function
#End Region

    ''' <summary>Equal in every serialized setting (the valid link editor compares its copy with the valid link so).</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim lzOther As ValidLink = TryCast(obj, ValidLink)
        Return lzOther IsNot Nothing AndAlso Not IsChanged(lzOther)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return mstrObjectID.GetHashCode
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mstrLinkObjectID, meType, mblnMultipleLinks,
                                    meInterTypeObjType, mstrMatchingField, mzPart1, mzPart2)
    End Function


    ''' <summary>The item type keys both parts name.</summary>
    Public Function GetAllTypeKeysParts1And2() As List(Of ItemTypeKey)
        Dim lzKeys As List(Of ItemTypeKey) = mzPart1.ValidLinkTypes.GetAllItemTypeKeys
        For Each lzKey As ItemTypeKey In mzPart2.ValidLinkTypes.GetAllItemTypeKeys
            If Not lzKeys.Contains(lzKey) Then lzKeys.Add(lzKey)
        Next
        Return lzKeys
    End Function

End Class

<Serializable()>
Public Class ValidLinkCollection
    Inherits ModelCollection(Of ValidLink)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ValidLink) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ValidLink
        Return New ValidLink(rzSO)
    End Function

    ''' <summary>
    ''' The keys, seen from the given items' side, of the valid links whose source part accepts one
    ''' of the item types: "VLK:n:F" when Part1 names a type, "VLK:n:B" when Part2 does.
    ''' </summary>
    Public Function GetAllValidLinksKeysReferencingItemTypes(ByVal rzItemTypeIDs As KeyList) As KeyList
        Dim lzKeys As New KeyList
        For Each lzValidLink As ValidLink In mzList
            For Each lstrID As String In ValidLink.GetTypeIDs(lzValidLink.Part1, Nothing)
                If rzItemTypeIDs.Contains(lstrID) Then lzKeys.AddIfNotPresent(ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Forward))
            Next
            For Each lstrID As String In ValidLink.GetTypeIDs(lzValidLink.TargetPart(ValidLink.Direction.Forward), Nothing)
                If rzItemTypeIDs.Contains(lstrID) Then lzKeys.AddIfNotPresent(ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Backward))
            Next
        Next
        Return lzKeys
    End Function


    ''' <summary>
    ''' As above, for one side (item or version) of the types; with rblnIncludeAncestors the types'
    ''' ancestors count too.
    ''' </summary>
    Public Function GetAllValidLinksKeysReferencingItemTypes(ByVal rzItemTypeIDs As KeyList, ByVal reSide As ge_BasicObjectType, ByVal rzCache As CacheBase, ByVal rblnIncludeAncestors As Boolean) As KeyList
        Dim lzIDs As KeyList = If(rblnIncludeAncestors, rzCache.CITypes.GetAncestors(rzItemTypeIDs), rzItemTypeIDs)
        Dim lzKeys As New KeyList
        For Each lzValidLink As ValidLink In mzList
            If ContainsAny(lzValidLink.GetAllTypeIDsPart1(reSide), lzIDs) Then lzKeys.AddIfNotPresent(ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Forward))
            If ContainsAny(lzValidLink.GetAllTypeIDsPart2(reSide), lzIDs) Then lzKeys.AddIfNotPresent(ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Backward))
        Next
        Return lzKeys
    End Function

    Public Function GetAllValidLinksKeysReferencingItemTypes(ByVal rstrItemTypeID As String, ByVal reSide As ge_BasicObjectType, ByVal rzCache As CacheBase, ByVal rblnIncludeAncestors As Boolean) As KeyList
        Return GetAllValidLinksKeysReferencingItemTypes(New KeyList(rstrItemTypeID), reSide, rzCache, rblnIncludeAncestors)
    End Function

    ''' <summary>The keys, seen from type 1, of the valid links that join type 1 (or an ancestor) to type 2 (or an ancestor).</summary>
    Public Function GetAllValidLinksKeysBetweenItemTypes(ByVal rstrItemTypeID1 As String, ByVal reSide1 As ge_BasicObjectType, ByVal rstrItemTypeID2 As String, ByVal reSide2 As ge_BasicObjectType, ByVal rzCache As CacheBase) As KeyList
        Dim lzIDs1 As KeyList = rzCache.CITypes.GetAncestors(rstrItemTypeID1)
        Dim lzIDs2 As KeyList = rzCache.CITypes.GetAncestors(rstrItemTypeID2)
        Dim lzKeys As New KeyList
        For Each lzValidLink As ValidLink In mzList
            If ContainsAny(lzValidLink.GetAllTypeIDsPart1(reSide1), lzIDs1) AndAlso ContainsAny(lzValidLink.GetAllTypeIDsPart2(reSide2), lzIDs2) Then
                lzKeys.AddIfNotPresent(ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Forward))
            End If
            If ContainsAny(lzValidLink.GetAllTypeIDsPart2(reSide1), lzIDs1) AndAlso ContainsAny(lzValidLink.GetAllTypeIDsPart1(reSide2), lzIDs2) Then
                lzKeys.AddIfNotPresent(ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Backward))
            End If
        Next
        Return lzKeys
    End Function

    ''' <summary>The owner valid link whose child end (Part2) takes the type or one of its ancestors, or Nothing.</summary>
    Public Function FindOwningParentValidLinkForItemType(ByVal rstrItemTypeID As String, ByVal rzCache As CacheBase) As ValidLink
        Dim lzIDs As KeyList = rzCache.CITypes.GetAncestors(rstrItemTypeID)
        For Each lzValidLink As ValidLink In mzList
            If lzValidLink.Type = ValidLink.LinkType.Owner AndAlso ContainsAny(ValidLink.GetTypeIDs(lzValidLink.Part2, Nothing), lzIDs) Then Return lzValidLink
        Next
        Return Nothing
    End Function

    ''' <summary>The valid links either part of which names the type.</summary>
    Public Function GetAllValidLinksReferencingItemType(ByVal rstrItemTypeID As String) As ValidLinkCollection
        Dim lzResult As New ValidLinkCollection
        For Each lzValidLink As ValidLink In mzList
            If lzValidLink.GetAllTypeIDsParts1and2.Contains(rstrItemTypeID) Then lzResult.Add(lzValidLink)
        Next
        Return lzResult
    End Function

    Public Function GetAllValidLinksUsingLink(ByVal rstrLinkObjectID As String) As ValidLinkCollection
        Dim lzResult As New ValidLinkCollection
        For Each lzValidLink As ValidLink In mzList
            If String.Equals(lzValidLink.LinkObjectID, rstrLinkObjectID, StringComparison.OrdinalIgnoreCase) Then lzResult.Add(lzValidLink)
        Next
        Return lzResult
    End Function

    ''' <summary>The valid links a criteria of which lists the status.</summary>
    Public Function GetAllValidLinksUsingStatus(ByVal rstrStatusObjectID As String) As ValidLinkCollection
        Dim lzResult As New ValidLinkCollection
        For Each lzValidLink As ValidLink In mzList
            For Each lzCriteria As ValidTypeCriteria In lzValidLink.Part1.ValidLinkTypes.ToList.Concat(lzValidLink.Part2.ValidLinkTypes.ToList)
                If lzCriteria.ValidStatusList.Contains(rstrStatusObjectID) Then
                    lzResult.Add(lzValidLink)
                    Exit For
                End If
            Next
        Next
        Return lzResult
    End Function

    ''' <summary>The valid link a key ("VLK:n:F") names and the direction it is read in, or Nothing.</summary>
    Public Function GetValidLinkFromKey(ByVal rstrKey As String) As ValidLinkAndDirection
        Dim lzValidLink As ValidLink = Me.Item(ValidLink.ExtractIDfromValidLinkKey(rstrKey))
        If lzValidLink Is Nothing Then Return Nothing
        Return New ValidLinkAndDirection(lzValidLink, ValidLink.ExtractDirectionfromValidLinkKey(rstrKey))
    End Function

    Private Shared Function ContainsAny(ByVal rzList As KeyList, ByVal rzIDs As KeyList) As Boolean
        For Each lstrID As String In rzIDs
            If rzList.Contains(lstrID) Then Return True
        Next
        Return False
    End Function

End Class

''' <summary>A valid link and the direction a key reads it in.</summary>
Public Class ValidLinkAndDirection

    Private mzValidLink As ValidLink
    Private meDirection As ValidLink.Direction

    Public Sub New(ByVal rzValidLink As ValidLink, ByVal reDirection As ValidLink.Direction)
        mzValidLink = rzValidLink
        meDirection = reDirection
    End Sub

    Public ReadOnly Property ValidLink() As ValidLink
        Get
            Return mzValidLink
        End Get
    End Property

    Public ReadOnly Property Direction() As ValidLink.Direction
        Get
            Return meDirection
        End Get
    End Property

End Class
