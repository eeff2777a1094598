''' <summary>
''' A value or column of a data-load (CSV import) file that cannot be used.
''' </summary>
<Serializable()>
Public Class DataloadInvalidDataException
    Inherits Exception

    Public Sub New(ByVal rstrMessage As String)
        MyBase.New(rstrMessage)
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class

''' <summary>
''' An item a data-load file refers to that does not exist.
''' </summary>
<Serializable()>
Public Class DataloadItemNotFoundException
    Inherits Exception

    Public Sub New(ByVal rstrMessage As String)
        MyBase.New(rstrMessage)
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class

''' <summary>
''' A column of a data-load file: a field or a link of the items loaded. Id is the field ID or the
''' valid link key.
''' </summary>
Public MustInherit Class DataloadCol

    Public ReadOnly Property Id As String

    Protected Sub New(ByVal rstrId As String)
        Id = rstrId
    End Sub

    ''' <summary>
    ''' The column a header names: a field by ID, unique name or form label, or a link by valid
    ''' link key or form label. A link column whose name ends in "?" ignores targets that are not
    ''' found instead of refusing the row.
    ''' </summary>
    Public Shared Function GetDataCol(ByVal rstrColumnName As String, ByVal rzFields As FieldDefCollection, ByVal rzValidLinkKeys As KeyList, ByVal rzDisplayItems As FormDisplayItemCollection) As DataloadCol
        Dim lstrName As String = rstrColumnName.Trim
        Dim lzField As FieldDef = If(rzFields(lstrName), rzFields.FindByName(lstrName))
        If lzField IsNot Nothing Then Return New DataloadColField(lzField)

        Dim lblnIgnoreMissing As Boolean = lstrName.EndsWith("?")
        If lblnIgnoreMissing Then lstrName = lstrName.Substring(0, lstrName.Length - 1).Trim
        For Each lstrKey As String In rzValidLinkKeys
            If String.Equals(lstrKey, lstrName, StringComparison.OrdinalIgnoreCase) Then Return New DataloadColLink(lstrKey, lblnIgnoreMissing)
        Next
        If rzDisplayItems IsNot Nothing Then
            For Each lzItem As FormDisplayItem In rzDisplayItems
                If Not String.Equals(lzItem.LabelText, lstrName, StringComparison.OrdinalIgnoreCase) Then Continue For
                If rzFields(lzItem.ObjectID) IsNot Nothing AndAlso Not lblnIgnoreMissing Then Return New DataloadColField(rzFields(lzItem.ObjectID))
                For Each lstrKey As String In rzValidLinkKeys
                    If String.Equals(lstrKey, lzItem.ObjectID, StringComparison.OrdinalIgnoreCase) Then Return New DataloadColLink(lstrKey, lblnIgnoreMissing)
                Next
            Next
        End If
        Throw New DataloadInvalidDataException("Unknown column '" & rstrColumnName & "'")
    End Function

End Class

<Serializable()>
Public Class DataloadColField
    Inherits DataloadCol

    Public ReadOnly Property FieldDef As FieldDef
    ''' <summary>
    ''' The value an empty cell of the column takes.
    ''' </summary>
    Public Property DefaultValue As DataloadRowValueField

    Public Sub New(ByVal rzFieldDef As FieldDef)
        MyBase.New(rzFieldDef.ID)
        FieldDef = rzFieldDef
    End Sub

    Public Overrides Function ToString() As String
        Return "Field " & FieldDef.Name & " (" & Id & ")" & If(DefaultValue Is Nothing, "", ", default '" & DefaultValue.Value & "'")
    End Function

End Class

<Serializable()>
Public Class DataloadColLink
    Inherits DataloadCol

    Public ReadOnly Property IgnoreMissingTarget As Boolean

    Public Sub New(ByVal rstrValidLinkKey As String, ByVal rblnIgnoreMissingTarget As Boolean)
        MyBase.New(rstrValidLinkKey)
        IgnoreMissingTarget = rblnIgnoreMissingTarget
    End Sub

    Public Overrides Function ToString() As String
        Return "Link " & Id & If(IgnoreMissingTarget, ", targets not found are ignored", "")
    End Function

End Class

''' <summary>
''' A cell's value once checked and turned into the form the item stores.
''' </summary>
Public MustInherit Class DataloadRowValue

    Public ReadOnly Property Id As String

    Protected Sub New(ByVal rstrId As String)
        Id = rstrId
    End Sub

End Class

''' <summary>
''' A field cell: names of buckets, statuses, groups and users become their IDs, dates their
''' stored form, booleans True or False; the value must suit the field.
''' </summary>
Public Class DataloadRowValueField
    Inherits DataloadRowValue

    Public ReadOnly Property Value As String

    Public Sub New(ByVal rstrFieldID As String, ByVal rstrText As String, ByVal rzCache As CacheBase, ByVal rzGroupsAndUsers As KeyList, ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean)
        MyBase.New(rstrFieldID)
        Dim lzFields As FieldDefCollection = If(rblnVersion, rzItemType.CIVFields, rzItemType.CIFields)
        Dim lzFieldDef As FieldDef = lzFields(rstrFieldID)
        If lzFieldDef Is Nothing Then Throw New DataloadInvalidDataException("Field " & rstrFieldID & " is not a field of '" & rzItemType.Name & "'")
        Value = GetFieldValue(lzFieldDef, rstrText, rzCache, rzGroupsAndUsers, rzItemType)
    End Sub

    ''' <summary>
    ''' The stored form of the text typed for a field; throws DataloadInvalidDataException when
    ''' the text does not suit the field.
    ''' </summary>
    Public Shared Function GetFieldValue(ByVal rzFieldDef As FieldDef, ByVal rstrText As String, ByVal rzCache As CacheBase, ByVal rzGroupsAndUsers As KeyList, ByVal rzItemType As ItemType) As String
        Dim lstrText As String = If(rstrText, "").Trim
        If lstrText = "" Then Return ""
        Dim lstrValue As String = lstrText
        Select Case rzFieldDef.ID.ToUpperInvariant
            Case CIObject.FLD_BUCKET
                Dim lzBucket As Bucket = FindByIDOrName(Of Bucket)(rzCache.Buckets, lstrText, "bucket")
                If Not lzBucket.IsTypeInBucket(rzItemType.ObjectID) Then Throw New DataloadInvalidDataException("Bucket '" & lzBucket.Name & "' does not hold items of type '" & rzItemType.Name & "'")
                Return lzBucket.ObjectID
            Case CIObject.FLD_STATUS
                Return FindByIDOrName(Of Status)(rzCache.Statuses, lstrText, "status").ObjectID
        End Select
        Select Case rzFieldDef.Type
            Case FieldDef.FieldType.Date
                lstrValue = New CimeraDate(ParseDate(lstrText, rzFieldDef)).ToString
            Case FieldDef.FieldType.Time
                lstrValue = New CimeraTime(ParseDate(lstrText, rzFieldDef)).ToString
            Case FieldDef.FieldType.DateTime
                lstrValue = New CimeraDateTime(ParseDate(lstrText, rzFieldDef), CimeraDateTime.TimeZoneMode.Local).ToString
            Case FieldDef.FieldType.Boolean
                Select Case lstrText.ToUpperInvariant
                    Case "TRUE", "YES", "Y", "1" : lstrValue = "1"
                    Case "FALSE", "NO", "N", "0" : lstrValue = "0"
                    Case Else : Throw New DataloadInvalidDataException("'" & lstrText & "' is not True or False for '" & rzFieldDef.Name & "'")
                End Select
            Case FieldDef.FieldType.User
                lstrValue = If(lstrText.Contains("/"), FindGroupAndUser(rzCache, rzGroupsAndUsers, lstrText), FindUser(rzCache, lstrText).ObjectID)
            Case FieldDef.FieldType.Group, FieldDef.FieldType.LinkTypeUser, FieldDef.FieldType.LinkTypeGroup
                lstrValue = FindGroupAndUser(rzCache, rzGroupsAndUsers, lstrText)
        End Select
        Dim lstrReason As String = rzFieldDef.ValidateFieldValue(If(rzFieldDef.Type = FieldDef.FieldType.Date OrElse rzFieldDef.Type = FieldDef.FieldType.DateTime OrElse rzFieldDef.Type = FieldDef.FieldType.Time, lstrText, lstrValue), rzCache)
        If lstrReason <> "" Then Throw New DataloadInvalidDataException(lstrReason)
        Return lstrValue
    End Function

    Private Shared Function ParseDate(ByVal rstrText As String, ByVal rzFieldDef As FieldDef) As DateTime
        Dim ldtm As DateTime
        If QueryValueComparer.TryGetDate(rstrText, ldtm) Then Return ldtm
        If DateTime.TryParse(rstrText, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.NoCurrentDateDefault, ldtm) Then Return ldtm
        Throw New DataloadInvalidDataException("'" & rstrText & "' is not a date or time for '" & rzFieldDef.Name & "'")
    End Function

    Private Shared Function FindByIDOrName(Of T As CacheObject)(ByVal rzObjects As IEnumerable, ByVal rstrText As String, ByVal rstrWhat As String) As T
        For Each lzObject As T In rzObjects
            If String.Equals(lzObject.ObjectID, rstrText, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(lzObject.Name, rstrText, StringComparison.OrdinalIgnoreCase) Then Return lzObject
        Next
        Throw New DataloadInvalidDataException("Unknown " & rstrWhat & " '" & rstrText & "'")
    End Function

    Private Shared Function FindUser(ByVal rzCache As CacheBase, ByVal rstrText As String) As User
        For Each lzUser As User In rzCache.Users
            If String.Equals(lzUser.ObjectID, rstrText, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(lzUser.Userid, rstrText, StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(lzUser.FullName, rstrText, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(lzUser.DisplayName, rstrText, StringComparison.OrdinalIgnoreCase) Then Return lzUser
        Next
        Throw New DataloadInvalidDataException("Unknown user '" & rstrText & "'")
    End Function

    ''' <summary>
    ''' "group" or "group/user" by names or IDs, as GRP:x/ or GRP:x/USR:y; the user must have a role
    ''' on the group (rzGroupsAndUsers lists "GRP:x/USR:y").
    ''' </summary>
    Private Shared Function FindGroupAndUser(ByVal rzCache As CacheBase, ByVal rzGroupsAndUsers As KeyList, ByVal rstrText As String) As String
        Dim lzParts As String() = rstrText.Split(New Char() {"/"c}, 2)
        Dim lzGroup As Group = FindByIDOrName(Of Group)(rzCache.Groups, lzParts(0).Trim, "group")
        If lzParts.Length = 1 OrElse lzParts(1).Trim = "" Then Return lzGroup.ObjectID & "/"
        Dim lstrValue As String = lzGroup.ObjectID & "/" & FindUser(rzCache, lzParts(1).Trim).ObjectID
        If rzGroupsAndUsers IsNot Nothing AndAlso Not rzGroupsAndUsers.Contains(lstrValue) Then Throw New DataloadInvalidDataException("'" & lzParts(1).Trim & "' has no role on group '" & lzGroup.Name & "'")
        Return lstrValue
    End Function

End Class

''' <summary>
''' A link cell: the items the row's item is to be linked to through the valid link key.
''' </summary>
Public Class DataloadRowValueLink
    Inherits DataloadRowValue

    Public ReadOnly TargetObjectIDs As New KeyList

    Public Sub New(ByVal rstrValidLinkKey As String)
        MyBase.New(rstrValidLinkKey)
    End Sub

End Class

''' <summary>
''' The values of one data row, in the order of its columns.
''' </summary>
Public Class DataloadRow

    Private ReadOnly mzCols As List(Of DataloadCol)
    Private ReadOnly mzValues As New List(Of DataloadRowValue)

    Public Sub New(ByVal rzCols As List(Of DataloadCol))
        mzCols = rzCols
    End Sub

    Public Sub Add(ByVal rzValue As DataloadRowValue)
        mzValues.Add(rzValue)
    End Sub

    ''' <summary>
    ''' Puts the row into a new item: each field value (or the column's default for an empty
    ''' cell) into its field, each link target as a new link in the item's link set for the key.
    ''' </summary>
    Public Sub LoadDataIntoItem(ByVal rzCI As CIObject)
        For lintIndex As Integer = 0 To mzValues.Count - 1
            Dim lzValue As DataloadRowValue = mzValues(lintIndex)
            If TypeOf lzValue Is DataloadRowValueField Then
                Dim lstrValue As String = CType(lzValue, DataloadRowValueField).Value
                Dim lzCol As DataloadColField = TryCast(If(lintIndex < mzCols.Count, mzCols(lintIndex), Nothing), DataloadColField)
                If lstrValue = "" AndAlso lzCol IsNot Nothing AndAlso lzCol.DefaultValue IsNot Nothing Then lstrValue = lzCol.DefaultValue.Value
                rzCI.Fields.SetValue(lzValue.Id, lstrValue)
            Else
                If Not rzCI.LinkSets.Exists(lzValue.Id) Then rzCI.LinkSets.Add(New LinkSet(New ValidLinkKey(lzValue.Id), ge_AccessLevel.eUpdate, False))
                For Each lstrTarget As String In CType(lzValue, DataloadRowValueLink).TargetObjectIDs
                    rzCI.LinkSets(lzValue.Id).CILinks.Add(New CILink("", ge_CILinkDetail.Editable, lzValue.Id, rzCI.ObjectID, lstrTarget, Nothing, Nothing))
                Next
            End If
        Next
    End Sub

End Class

''' <summary>
''' Finds the items a link cell names. The cell lists targets separated by "||": object IDs, or
''' names of items of the types the valid link allows at its far end; a version is named
''' stem-name-version-name. Queries run through RunQuery, which the client supplies.
''' </summary>
Public MustInherit Class DataloadLinkResolver

    Private ReadOnly mzCache As CacheBase
    Private ReadOnly mzItemType As ItemType

    Protected Sub New(ByVal rzCache As CacheBase, ByVal rzGroupsAndUsers As KeyList, ByVal rzItemType As ItemType)
        mzCache = rzCache
        mzItemType = rzItemType
    End Sub

    Public MustOverride Function RunQuery(ByVal rzQuery As CIQuery, ByRef rzResults As LiveObjects, ByRef rzErr As ErrorInfo) As Integer

    ''' <summary>
    ''' The targets of the cell. A target not found throws DataloadItemNotFoundException unless
    ''' rblnIgnoreMissingTarget; a name that fits several items throws
    ''' DataloadInvalidDataException.
    ''' </summary>
    Public Function ParseAndResolveLinks(ByVal rstrValidLinkKey As String, ByVal rstrValue As String, ByVal rblnIgnoreMissingTarget As Boolean) As DataloadRowValueLink
        Dim lzLinks As New DataloadRowValueLink(rstrValidLinkKey)
        For Each lstrTarget As String In Split(If(rstrValue, ""), "||")
            lstrTarget = lstrTarget.Trim
            If lstrTarget = "" Then Continue For
            Dim lzFound As KeyList = FindTargets(rstrValidLinkKey, lstrTarget)
            Select Case lzFound.Count
                Case 0
                    If Not rblnIgnoreMissingTarget Then Throw New DataloadItemNotFoundException("No item found for '" & lstrTarget & "' in link " & rstrValidLinkKey)
                Case 1
                    lzLinks.TargetObjectIDs.AddIfNotPresent(lzFound(0))
                Case Else
                    Throw New DataloadInvalidDataException("Several items found for '" & lstrTarget & "' in link " & rstrValidLinkKey)
            End Select
        Next
        Return lzLinks
    End Function

    ''' <summary>
    ''' The item types (with the types inheriting from them) and kinds the far end of the link
    ''' accepts; the version history link joins versions of the loaded type.
    ''' </summary>
    Private Sub GetTargetTypes(ByVal rstrValidLinkKey As String, ByRef rzTypeIDs As KeyList, ByRef reObjType As CIObject.CIObjectType)
        rzTypeIDs = New KeyList
        reObjType = CIObject.CIObjectType.None
        Dim lzValidLink As ValidLink = mzCache.ValidLinks(ValidLink.ExtractIDfromValidLinkKey(rstrValidLinkKey))
        If lzValidLink Is Nothing Then
            rzTypeIDs.Add(mzItemType.ObjectID)
            reObjType = CIObject.CIObjectType.Version
        Else
            For Each lzCriteria As ValidTypeCriteria In lzValidLink.TargetPart(ValidLink.ExtractDirectionfromValidLinkKey(rstrValidLinkKey)).ValidLinkTypes
                rzTypeIDs.AddIfNotPresent(lzCriteria.CITypeID)
                reObjType = reObjType Or If(lzCriteria.CIObjType = CIObject.CIObjectType.None, CIObject.CIObjectType.All, lzCriteria.CIObjType)
            Next
        End If
        For Each lstrID As String In rzTypeIDs.ToArray
            For Each lstrDescendent As String In mzCache.CITypes.GetDescendentsExclusive(lstrID)
                rzTypeIDs.AddIfNotPresent(lstrDescendent)
            Next
        Next
    End Sub

    Private Function FindTargets(ByVal rstrValidLinkKey As String, ByVal rstrTarget As String) As KeyList
        Dim lzTypeIDs As KeyList = Nothing
        Dim leObjType As CIObject.CIObjectType
        GetTargetTypes(rstrValidLinkKey, lzTypeIDs, leObjType)
        Dim lzTypeCondition As New QueryCondition(CIObject.FLD_TYPE, QueryCondition.QueryOperator.IsAnyOf, lzTypeIDs)
        If CIObject.IsCI(rstrTarget) Then
            Return Query(leObjType, New QueryAND(lzTypeCondition, New QueryCondition(CIObject.FLD_OBJID, QueryCondition.QueryOperator.Equals, rstrTarget)))
        End If
        Dim lzFound As New KeyList
        If (leObjType And (CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Stem)) <> 0 Then
            lzFound.AddRange(Query(leObjType And (CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Stem),
                                   New QueryAND(lzTypeCondition, New QueryCondition(CIObject.FLD_NAME, QueryCondition.QueryOperator.Equals, rstrTarget))))
        End If
        If (leObjType And CIObject.CIObjectType.Version) <> 0 Then
            ' The stem name may itself hold "-", so every split of the text is tried.
            Dim lintDash As Integer = rstrTarget.LastIndexOf("-"c)
            While lintDash > 0
                For Each lstrStem As String In Query(CIObject.CIObjectType.Stem, New QueryAND(lzTypeCondition, New QueryCondition(CIObject.FLD_NAME, QueryCondition.QueryOperator.Equals, rstrTarget.Substring(0, lintDash))))
                    lzFound.AddRange(Query(CIObject.CIObjectType.Version, New QueryAND(New QueryCondition(CIObject.FLD_STEMID, QueryCondition.QueryOperator.Equals, lstrStem),
                                                                                       New QueryCondition(CIObject.FLD_VERSIONNAME, QueryCondition.QueryOperator.Equals, rstrTarget.Substring(lintDash + 1)))))
                Next
                lintDash = rstrTarget.LastIndexOf("-"c, lintDash - 1)
            End While
        End If
        Return lzFound
    End Function

    Private Function Query(ByVal reObjType As CIObject.CIObjectType, ByVal rzBlock As QueryBlock) As KeyList
        Dim lzResults As LiveObjects = Nothing
        Dim lzErr As New ErrorInfo
        If RunQuery(New CIQuery(reObjType, ge_CIDetail.ID, ge_CIDetail.ID, ge_CIDetail.None, rzBlock), lzResults, lzErr) > 4 Then
            Throw New DataloadInvalidDataException(lzErr.ToString)
        End If
        Return If(lzResults Is Nothing, New KeyList, lzResults.KeyList)
    End Function

End Class
