Imports System.Text.RegularExpressions

''' <summary>
''' The definition and security objects of one database, held in memory: buckets, item types,
''' links, valid links, lifecycles, statuses, users, groups and roles, and the cache level they
''' stand at. The client's LocalCache classes fill it from the server and keep it up to date.
''' </summary>
Public Class CacheBase

#Region " Declarations "
    ''' <summary>
    ''' The database this cache belongs to; the constructor sets it and this class never changes it
    ''' afterwards.
    ''' </summary>
    Protected mzCimeraDb As CimeraDb
    ''' <summary>
    ''' Protected so derived classes can move it; nothing in this class assigns it, so here it stays
    ''' at its default of 0.
    ''' </summary>
    Protected mintCurrentCacheLevel As Int32
    ''' <summary>
    ''' Each collection is created with the instance, and this class never reassigns it. The
    ''' read-only properties below therefore always hand out the same live collections.
    ''' </summary>
    Protected mzCachedBuckets As New BucketCollection
    Protected mzCachedTypes As New ItemTypes
    Protected mzCachedLinks As New LinkCollection
    Protected mzCachedValidLinks As New ValidLinkCollection
    Protected mzCachedLifeCycles As New LifeCycleCollection
    Protected mzCachedStatuses As New StatusCollection
    Protected mzCachedUsers As New UserCollection
    Protected mzCachedGroups As New GroupCollection
    Protected mzCachedRoles As New RoleCollection

    ''' <summary>
    ''' Finds object IDs inside free text: one of the nine prefixes, then a run of characters up to
    ''' whitespace, a comma, semicolon, bracket, parenthesis, quote or slash. "STA:done, (USR:u1)"
    ''' gives the matches "STA:done" and "USR:u1". Because a slash ends a match, "TYP:x/FLD:y" in
    ''' text yields only "TYP:x". It is Shared and compiled, so every instance uses one parsed
    ''' pattern.
    ''' </summary>
    Private Shared ReadOnly mzObjectIdPattern As New Regex("(TYP|BKT|STA|LCY|LNK|VLK|USR|GRP|ROL):[^\s,;()\[\]""'/]+", RegexOptions.Compiled)
#End Region

    ''' <summary>
    ''' Only the database is stored. The collections start empty and the level at 0 until derived
    ''' code fills them.
    ''' </summary>
    Public Sub New(ByVal rzCimeraDb As CimeraDb)
        mzCimeraDb = rzCimeraDb
    End Sub

#Region " Collections "
    Public ReadOnly Property CimeraDb() As CimeraDb
        Get
            Return mzCimeraDb
        End Get
    End Property

    Public ReadOnly Property CurrentCacheLevel() As Int32
        Get
            Return mintCurrentCacheLevel
        End Get
    End Property

    ''' <summary>
    ''' Like the other collection properties, this returns the held collection itself rather than a
    ''' copy. Changes made by a caller therefore change the cache.
    ''' </summary>
    Public ReadOnly Property Buckets() As BucketCollection
        Get
            Return mzCachedBuckets
        End Get
    End Property

    Public ReadOnly Property CITypes() As ItemTypes
        Get
            Return mzCachedTypes
        End Get
    End Property

    Public ReadOnly Property Links() As LinkCollection
        Get
            Return mzCachedLinks
        End Get
    End Property

    Public ReadOnly Property ValidLinks() As ValidLinkCollection
        Get
            Return mzCachedValidLinks
        End Get
    End Property

    Public ReadOnly Property LifeCycles() As LifeCycleCollection
        Get
            Return mzCachedLifeCycles
        End Get
    End Property

    Public ReadOnly Property Statuses() As StatusCollection
        Get
            Return mzCachedStatuses
        End Get
    End Property

    Public ReadOnly Property Users() As UserCollection
        Get
            Return mzCachedUsers
        End Get
    End Property

    Public ReadOnly Property Groups() As GroupCollection
        Get
            Return mzCachedGroups
        End Get
    End Property

    Public ReadOnly Property Roles() As RoleCollection
        Get
            Return mzCachedRoles
        End Get
    End Property
#End Region

#Region " Adding and removing "
    ''' <summary>
    ''' Puts a cache object in the collection of its kind. An object already held is replaced only
    ''' when rblnReplace is True; otherwise holding it already is an error.
    ''' </summary>
    Public Sub AddCacheObject(ByVal rzCacheObject As CacheObject, Optional ByVal rblnReplace As Boolean = False)
        ' The duplicate check finds objects by their ID prefix through GetCachedObject, while the
        ' Select below files them by runtime class. With rblnReplace True the check is skipped and
        ' the object goes straight to the collection's Add.
        If Not rblnReplace AndAlso Exists(rzCacheObject.ObjectID) Then
            Throw New ArgumentException("The cache already holds " & rzCacheObject.ObjectID & ".", "rzCacheObject")
        End If
        ' Select Case True tries the TypeOf tests in order, and the first one that matches wins.
        ' Reordering the tests matters only if one of these classes derives from another.
        Select Case True
            Case TypeOf rzCacheObject Is Bucket : mzCachedBuckets.Add(CType(rzCacheObject, Bucket))
            Case TypeOf rzCacheObject Is ItemType : mzCachedTypes.Add(CType(rzCacheObject, ItemType))
            Case TypeOf rzCacheObject Is Link : mzCachedLinks.Add(CType(rzCacheObject, Link))
            Case TypeOf rzCacheObject Is ValidLink : mzCachedValidLinks.Add(CType(rzCacheObject, ValidLink))
            Case TypeOf rzCacheObject Is LifeCycle : mzCachedLifeCycles.Add(CType(rzCacheObject, LifeCycle))
            Case TypeOf rzCacheObject Is Status : mzCachedStatuses.Add(CType(rzCacheObject, Status))
            Case TypeOf rzCacheObject Is User : mzCachedUsers.Add(CType(rzCacheObject, User))
            Case TypeOf rzCacheObject Is Group : mzCachedGroups.Add(CType(rzCacheObject, Group))
            Case TypeOf rzCacheObject Is Role : mzCachedRoles.Add(CType(rzCacheObject, Role))
            ' Any other CacheObject subclass is refused. The duplicate check has already run by
            ' this point.
            Case Else : Throw New ArgumentException("Not a cache object kind: " & rzCacheObject.GetType.Name, "rzCacheObject")
        End Select
    End Sub

    Public Sub RemoveCacheObject(ByVal rstrObjectID As String)
        ' The kind comes from the ID prefix. An ID with no known prefix matches no case, so
        ' nothing is removed and no error is raised.
        Select Case rstrObjectID.GetCimeraObjectTypeFromObjectId
            Case CimeraObjectType.Bucket : mzCachedBuckets.RemoveIfExists(rstrObjectID)
            Case CimeraObjectType.ItemType : mzCachedTypes.Remove(rstrObjectID)
            Case CimeraObjectType.Link : mzCachedLinks.RemoveIfExists(rstrObjectID)
            Case CimeraObjectType.ValidLink : mzCachedValidLinks.RemoveIfExists(rstrObjectID)
            Case CimeraObjectType.LifeCycle : mzCachedLifeCycles.RemoveIfExists(rstrObjectID)
            Case CimeraObjectType.Status : mzCachedStatuses.RemoveIfExists(rstrObjectID)
            Case CimeraObjectType.User : mzCachedUsers.RemoveIfExists(rstrObjectID)
            Case CimeraObjectType.Group : mzCachedGroups.RemoveIfExists(rstrObjectID)
            Case CimeraObjectType.Role : mzCachedRoles.RemoveIfExists(rstrObjectID)
        End Select
    End Sub
#End Region

#Region " Look-ups "
    ''' <summary>The cache object with the ID (raw item types for TYP:), or Nothing.</summary>
    Public Function GetCachedObject(ByVal rstrObjectID As String) As CacheObject
        ' Nothing is screened out here, before the prefix extension is called on it.
        If rstrObjectID Is Nothing Then Return Nothing
        ' The prefix picks the collection to search. Item types are looked up among the raw types,
        ' not the built ones that GetValidTransitions and ToString use.
        Select Case rstrObjectID.GetCimeraObjectTypeFromObjectId
            Case CimeraObjectType.Bucket : Return mzCachedBuckets(rstrObjectID)
            Case CimeraObjectType.ItemType : Return mzCachedTypes.RawItemTypes(rstrObjectID)
            Case CimeraObjectType.Link : Return mzCachedLinks(rstrObjectID)
            Case CimeraObjectType.ValidLink : Return mzCachedValidLinks(rstrObjectID)
            Case CimeraObjectType.LifeCycle : Return mzCachedLifeCycles(rstrObjectID)
            Case CimeraObjectType.Status : Return mzCachedStatuses(rstrObjectID)
            Case CimeraObjectType.User : Return mzCachedUsers(rstrObjectID)
            Case CimeraObjectType.Group : Return mzCachedGroups(rstrObjectID)
            Case CimeraObjectType.Role : Return mzCachedRoles(rstrObjectID)
        End Select
        ' An ID whose prefix names none of the nine kinds gives Nothing.
        Return Nothing
    End Function

    Public Function Exists(ByVal rstrObjectID As String) As Boolean
        ' Follows the same prefix route as GetCachedObject. An object filed under a class that its
        ' ID prefix doesn't match is not found.
        Return GetCachedObject(rstrObjectID) IsNot Nothing
    End Function

    ''' <summary>Every held object of one kind (raw item types for ItemType).</summary>
    Public Function GetCacheObjectsOfType(ByVal reType As CimeraObjectType) As List(Of CacheObject)
        ' A new list is returned on each call. A kind with no collection here leaves lzSource
        ' Nothing, and the result is then an empty list rather than Nothing.
        Dim lzResult As New List(Of CacheObject)
        Dim lzSource As IEnumerable = Nothing
        Select Case reType
            Case CimeraObjectType.Bucket : lzSource = mzCachedBuckets
            Case CimeraObjectType.ItemType : lzSource = mzCachedTypes.RawItemTypes
            Case CimeraObjectType.Link : lzSource = mzCachedLinks
            Case CimeraObjectType.ValidLink : lzSource = mzCachedValidLinks
            Case CimeraObjectType.LifeCycle : lzSource = mzCachedLifeCycles
            Case CimeraObjectType.Status : lzSource = mzCachedStatuses
            Case CimeraObjectType.User : lzSource = mzCachedUsers
            Case CimeraObjectType.Group : lzSource = mzCachedGroups
            Case CimeraObjectType.Role : lzSource = mzCachedRoles
        End Select
        If lzSource IsNot Nothing Then
            ' Each element is cast to CacheObject while copying, so callers get a plain list they
            ' can change without touching the cache.
            For Each lzObject As CacheObject In lzSource
                lzResult.Add(lzObject)
            Next
        End If
        Return lzResult
    End Function

    ''' <summary>What kind of object an ID names, told by its prefix (BKT: TYP: ...); a held copy is not needed.</summary>
    Public Shared Function IsBucket(ByVal rstrObjectID As String) As Boolean
        ' Shared, and it decides by the ID's prefix alone, so the object need not be held in any
        ' cache.
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.Bucket)
    End Function

    Public Shared Function IsItemType(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.ItemType)
    End Function

    Public Shared Function IsLink(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.Link)
    End Function

    ''' <summary>True for a valid link ID or key ("VLK:n:F").</summary>
    Public Shared Function IsValidLink(ByVal rstrObjectID As String) As Boolean
        ' The same prefix test also accepts a valid link key, not only a plain ID.
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.ValidLink)
    End Function

    Public Shared Function IsLifeCycle(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.LifeCycle)
    End Function

    Public Shared Function IsStatus(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.Status)
    End Function

    Public Shared Function IsUser(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.User)
    End Function

    Public Shared Function IsGroup(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.Group)
    End Function

    Public Shared Function IsRole(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(CimeraObjectType.Role)
    End Function

    ''' <summary>Display item IDs: fields are FLD:, custom actions CA:, related-item lists RI:.</summary>
    Public Function IsField(ByVal rstrObjectID As String) As Boolean
        ' These three use no cache state; the answer depends only on how FormDisplayItem
        ' classifies the ID.
        Return FormDisplayItem.DisplayItemTypeOf(rstrObjectID) = FormDisplayItem.DisplayItemType.Field
    End Function

    Public Function IsCustomAction(ByVal rstrObjectID As String) As Boolean
        Return FormDisplayItem.DisplayItemTypeOf(rstrObjectID) = FormDisplayItem.DisplayItemType.CustomAction
    End Function

    Public Function IsRelatedItems(ByVal rstrObjectID As String) As Boolean
        Return FormDisplayItem.DisplayItemTypeOf(rstrObjectID) = FormDisplayItem.DisplayItemType.RelatedItems
    End Function
#End Region

#Region " General objects "
    ''' <summary>The object spec held in the given general cache for the ID, or Nothing.</summary>
    Public Function GetObjectSpec(ByVal rstrObjectID As String, ByVal rzGeneralObjectCache As ObjectSpecs) As ObjectSpec
        ' With no general cache given, there is nothing to search, so the answer is Nothing.
        If rzGeneralObjectCache Is Nothing Then Return Nothing
        Return rzGeneralObjectCache(rstrObjectID)
    End Function

    ''' <summary>The cache object for the ID, or else the object spec from the general cache, or Nothing.</summary>
    Public Function GetCimeraObject(ByVal rstrObjectID As String, ByVal rzGeneralObjectCache As ObjectSpecs) As CimeraObject
        ' A held cache object takes precedence. The general specs are searched only when the cache
        ' has nothing for the ID.
        Dim lzObject As CimeraObject = GetCachedObject(rstrObjectID)
        If lzObject Is Nothing Then lzObject = GetObjectSpec(rstrObjectID, rzGeneralObjectCache)
        Return lzObject
    End Function
#End Region

#Region " Lifecycle "
    ''' <summary>
    ''' The moves open to an item of the type in the given status, by the lifecycle of the (built)
    ''' type. A type without a lifecycle offers none.
    ''' </summary>
    Public Function GetValidTransitions(ByVal rstrItemTypeID As String, ByVal rstrStatusID As String, ByVal rblnElevatedAdmin As Boolean) As LifeCycleTransitionCollection
        ' Uses the built type from the ItemTypes indexer, not the raw type, so the lifecycle read
        ' is the one the built type reports.
        Dim lzType As ItemType = mzCachedTypes(rstrItemTypeID)
        ' An unknown type, or a lifecycle the cache doesn't hold, gives an empty collection rather
        ' than Nothing, so callers can always iterate the result.
        If lzType Is Nothing OrElse Not mzCachedLifeCycles.Exists(lzType.LifeCycleObjectId) Then Return New LifeCycleTransitionCollection
        ' The lifecycle itself decides which moves are open from the status. The elevated-admin
        ' flag is passed through unchanged.
        Return mzCachedLifeCycles(lzType.LifeCycleObjectId).GetValidTransitions(rstrStatusID, rblnElevatedAdmin)
    End Function
#End Region

#Region " Names "
    ''' <summary>
    ''' The name for an object ID ("TYP:x/FLD:y" gives "type name / field name", "GRP:x/USR:y"
    ''' "group name / user name"); text that names no held object is returned as it is.
    ''' </summary>
    Public Overloads Function ToString(ByVal rstrValue As String) As String
        ' Both Nothing and "" give "".
        If String.IsNullOrEmpty(rstrValue) Then Return ""
        Dim lintSlash As Int32 = rstrValue.IndexOf("/"c)
        ' The type/field form applies only when a slash follows at least one character and the
        ' text starts with "TYP:".
        If lintSlash > 0 AndAlso rstrValue.StartsWith("TYP:", StringComparison.Ordinal) Then
            Dim lstrTypeID As String = rstrValue.Substring(0, lintSlash)
            Dim lstrFieldID As String = rstrValue.Substring(lintSlash + 1)
            ' If the type isn't held, the code falls through to the group test and the plain
            ' lookup below.
            Dim lzType As ItemType = mzCachedTypes(lstrTypeID)
            If lzType IsNot Nothing Then
                ' The two-argument If returns the regular field when there is one and otherwise
                ' the entry from CIVFields.
                Dim lzField As FieldDef = If(lzType.CIFields(lstrFieldID), lzType.CIVFields(lstrFieldID))
                ' An unknown field keeps its raw ID, so "TYP:x/FLD:y" with no such field gives
                ' "type name / FLD:y".
                Return lzType.Name & " / " & If(lzField Is Nothing, lstrFieldID, lzField.Name)
            End If
        End If
        ' Any text with a slash after its first character is tried as group/member. The part
        ' before the slash is looked up as a group ID.
        Dim lzGroup As Group = If(lintSlash > 0, mzCachedGroups(rstrValue.Substring(0, lintSlash)), Nothing)
        ' The rest is named recursively, so "GRP:g/USR:u" gives "group name / user full name".
        ' Further slashes in the rest are handled the same way.
        If lzGroup IsNot Nothing Then Return lzGroup.Name & " / " & ToString(rstrValue.Substring(lintSlash + 1))
        ' A valid link key is reduced to its ID first. If that ID isn't held, the full text still
        ' goes to the general lookup below.
        If rstrValue.StartsWith("VLK:", StringComparison.Ordinal) Then
            Dim lzValidLink As ValidLink = mzCachedValidLinks(ValidLink.ExtractIDfromValidLinkKey(rstrValue))
            If lzValidLink IsNot Nothing Then Return lzValidLink.Name
        End If
        Dim lzObject As CacheObject = GetCachedObject(rstrValue)
        ' CacheObjectName is used rather than Name, so users show their full name. Text that names
        ' no held object comes back unchanged.
        Return If(lzObject Is Nothing, rstrValue, lzObject.CacheObjectName)
    End Function

    ''' <summary>The names of the IDs, separated by commas.</summary>
    Public Overloads Function ToString(ByVal rzObjectIDs As KeyList) As String
        ' Each ID is named on its own with the single-value overload. An empty key list gives "".
        Dim lzNames As New List(Of String)
        For Each lstrID As String In rzObjectIDs
            lzNames.Add(ToString(lstrID))
        Next
        Return String.Join(", ", lzNames)
    End Function

    ''' <summary>The text with every object ID in it that the cache holds replaced by its name.</summary>
    Public Function ResolveObjectReferences(ByVal rstrText As String) As String
        If String.IsNullOrEmpty(rstrText) Then Return ""
        ' Each match is replaced by ToString's result, so IDs the cache doesn't hold are left
        ' exactly as written. "STA:done, USR:u1" becomes the status name, a comma, and the user's
        ' full name.
        Return mzObjectIdPattern.Replace(rstrText, Function(rzMatch As Match) ToString(rzMatch.Value))
    End Function

    ''' <summary>
    ''' Fixed help texts, one for each of the nine kinds. They are Shared and depend on no cache
    ''' contents.
    ''' </summary>
    Public Shared ReadOnly Property BucketDescription() As String
        Get
            Return "A Bucket holds items; only the item types listed for it may be created in it."
        End Get
    End Property

    Public Shared ReadOnly Property CITypeDescription() As String
        Get
            Return "An Item Type defines the fields, form layout, lifecycle and rules of its items, and inherits those of its parent types."
        End Get
    End Property

    Public Shared ReadOnly Property LinkDescription() As String
        Get
            Return "A Link is a kind of relationship between items, with a text for each direction and fields of its own."
        End Get
    End Property

    Public Shared ReadOnly Property ValidLinkDescription() As String
        Get
            Return "A Valid Link says which items may be related by a link and how many links each may have."
        End Get
    End Property

    Public Shared ReadOnly Property LifeCycleDescription() As String
        Get
            Return "A Lifecycle is the set of statuses an item passes through and the transitions allowed between them."
        End Get
    End Property

    Public Shared ReadOnly Property StatusDescription() As String
        Get
            Return "A Status is a state an item can be in; final statuses end the item's lifecycle."
        End Get
    End Property

    Public Shared ReadOnly Property UserDescription() As String
        Get
            Return "A User is a person who may log on."
        End Get
    End Property

    Public Shared ReadOnly Property GroupDescription() As String
        Get
            Return "A Group gathers users; members hold roles on the group."
        End Get
    End Property

    ''' <summary>
    ''' The last of the help texts. Like the others, it is a constant and is not checked against the
    ''' roles actually held.
    ''' </summary>
    Public Shared ReadOnly Property RoleDescription() As String
        Get
            Return "A Role is held by a member on a group; security profiles grant access to roles."
        End Get
    End Property
#End Region

End Class
