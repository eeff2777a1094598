''' <summary>
''' An object the query server returns live (an item, a version, a link), with its field values.
''' Slots: 0 ObjectID, 1 Fields.
''' </summary>
<Serializable()>
Public MustInherit Class LiveObject
    Inherits CimeraObject
    Implements ICimeraSerializable, IQueryTarget

    Public Enum Format
        Raw = 0
        Display = 1
    End Enum

    Private mstrObjectID As String
    Public Property Fields As FieldDataCollection
    ''' <summary>
    ''' An item's links by valid link key; Nothing for a link.
    ''' </summary>
    Public Property LinkSets As LinkSetCollection

    Protected Sub New(ByVal rstrObjectID As String, ByVal rzFields As FieldDataCollection)
        mstrObjectID = If(rstrObjectID, "")
        Fields = If(rzFields, New FieldDataCollection)
    End Sub

    Protected Sub New(ByVal rzSO As SerializedObject)
        mstrObjectID = If(rzSO.GetString(0), "")
        Fields = If(rzSO.IsNull(1), New FieldDataCollection, New FieldDataCollection(rzSO.GetSO(1)))
    End Sub

    Public Overrides ReadOnly Property ObjectID As String
        Get
            Return mstrObjectID
        End Get
    End Property

    ''' <summary>
    ''' Gives an object that was created unsaved the ID the server stored it under.
    ''' </summary>
    Public Overridable Sub SetObjectID(ByVal rstrObjectID As String)
        mstrObjectID = rstrObjectID
    End Sub

    Public Overridable Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrObjectID, Fields)
    End Function

    Public ReadOnly Property QueryObjectID As String Implements IQueryTarget.QueryObjectID
        Get
            Return ObjectID
        End Get
    End Property

    ''' <summary>
    ''' The field's value; the object-ID field of the object's kind gives its ObjectID.
    ''' </summary>
    Public Overridable Function GetQueryValues(ByVal rstrFieldID As String) As IList(Of String) Implements IQueryTarget.GetQueryValues
        If Fields.Exists(rstrFieldID) Then Return New List(Of String) From {Fields(rstrFieldID).Value}
        Return New List(Of String)
    End Function

    Private Shared ReadOnly mzStoredDate As New System.Text.RegularExpressions.Regex("^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}:\d{2}Z?)?$")

    ''' <summary>
    ''' A field's value, raw or for display. rstrFieldID may also be "ObjectSpec" (the object's spec)
    ''' or a valid link key (the specs of the items linked through it, joined by ", "). For display,
    ''' a stored date is shown in local time with rstrFormat (default yyyy-MM-dd HH:mm, or
    ''' yyyy-MM-dd for a date alone), object IDs by their names, an item by its spec, an attachments
    ''' field by its files' names, a history field by its entries' writers, times and texts; line
    ''' breaks become spaces unless rblnMultiLine, and text longer than rintMaxLength (when above 0)
    ''' is cut with "...".
    ''' </summary>
    Public Function GetValue(ByVal reFormat As Format, ByVal rzCache As CacheBase, ByVal rzObjectSpecs As ObjectSpecs, ByVal rstrFieldID As String,
                             Optional ByVal rstrFormat As String = "", Optional ByVal rintMaxLength As Integer = 0, Optional ByVal rblnMultiLine As Boolean = False) As String
        Dim lstrValue As String
        If String.Equals(rstrFieldID, "ObjectSpec", StringComparison.OrdinalIgnoreCase) Then
            lstrValue = ToString()
        ElseIf rstrFieldID.StartsWith("VLK:", StringComparison.OrdinalIgnoreCase) Then
            Dim lzNames As New List(Of String)
            If LinkSets IsNot Nothing AndAlso LinkSets.Exists(rstrFieldID) Then
                For Each lstrID As String In LinkSets(rstrFieldID).GetTargetIds
                    lzNames.Add(If(reFormat = Format.Raw, lstrID, DisplayName(lstrID, rzCache, rzObjectSpecs)))
                Next
            End If
            Return String.Join(", ", lzNames)
        Else
            lstrValue = If(GetQueryValues(rstrFieldID).FirstOrDefault, "")
        End If
        If reFormat = Format.Raw Then Return lstrValue
        Return FormatValue(FieldAction.ShownValue(rstrFieldID, lstrValue), rzCache, rzObjectSpecs, rstrFormat, rintMaxLength, rblnMultiLine)
    End Function

    ''' <summary>
    ''' A stored value as lists show it: dates in local time (rstrFormat or the default), object IDs
    ''' by name, one line unless rblnMultiLine, cut to rintMaxLength (0 = no limit).
    ''' </summary>
    Public Shared Function FormatValue(ByVal rstrValue As String, ByVal rzCache As CacheBase, ByVal rzObjectSpecs As ObjectSpecs,
                                       ByVal rstrFormat As String, ByVal rintMaxLength As Integer, ByVal rblnMultiLine As Boolean) As String
        Dim lstrValue As String = If(rstrValue, "")
        If mzStoredDate.IsMatch(lstrValue) Then
            Dim lzDate As New CimeraDateTime(If(lstrValue.Length = 10, lstrValue & " 00:00:00", lstrValue))
            Dim lstrDefault As String = If(lstrValue.Length = 10, "yyyy-MM-dd", "yyyy-MM-dd HH:mm")
            lstrValue = lzDate.ToDateAndTime(CimeraDateTime.TimeZoneMode.Local).ToString(If(String.IsNullOrEmpty(rstrFormat), lstrDefault, rstrFormat))
        ElseIf CimeraObject.IsValidCimeraObjectId(lstrValue) Then
            lstrValue = DisplayName(lstrValue, rzCache, rzObjectSpecs)
        ElseIf rzCache IsNot Nothing Then
            lstrValue = rzCache.ResolveObjectReferences(lstrValue)
        End If
        If Not rblnMultiLine Then lstrValue = lstrValue.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ")
        If rintMaxLength > 0 AndAlso lstrValue.Length > rintMaxLength Then lstrValue = lstrValue.Substring(0, Math.Max(rintMaxLength - 3, 0)) & "..."
        Return lstrValue
    End Function

    ''' <summary>
    ''' An item by the spec in the general object cache, anything else by its name in the cache.
    ''' </summary>
    Private Shared Function DisplayName(ByVal rstrObjectID As String, ByVal rzCache As CacheBase, ByVal rzObjectSpecs As ObjectSpecs) As String
        If rzCache Is Nothing Then Return rstrObjectID
        Dim lzSpec As ObjectSpec = rzCache.GetObjectSpec(rstrObjectID, rzObjectSpecs)
        Return rzCache.ResolveObjectReferences(If(lzSpec Is Nothing, rstrObjectID, lzSpec.ToString))
    End Function

    ''' <summary>
    ''' A deep copy, made by writing the object out and reading it back.
    ''' </summary>
    Public Function Clone() As LiveObject
        Return FromSO(SerializeObject)
    End Function

    ''' <summary>
    ''' Rebuilds the concrete live object that a SerializedObject holds, picked by its class name.
    ''' </summary>
    Public Shared Function FromSO(ByVal rzSO As SerializedObject) As LiveObject
        Select Case rzSO.ClassName
            Case GetType(CIStem).Name : Return New CIStem(rzSO)
            Case GetType(CIVersion).Name : Return New CIVersion(rzSO)
            Case GetType(NonVersionableCI).Name : Return New NonVersionableCI(rzSO)
            Case GetType(CILink).Name : Return New CILink(rzSO)
            Case GetType(ObjectSpec).Name : Return New ObjectSpec(rzSO)
        End Select
        Throw New FormatException("Unknown live object " & rzSO.ClassName)
    End Function

End Class

''' <summary>
''' An item: a non-versionable CI, the stem of a versionable CI, or one of its versions. Its
''' standard fields hold its ID, item type, name, status and bucket. Its object spec is the text
''' that names it in lists, built from its item type's object spec format.
''' Slots: 0 ObjectID, 1 Fields, 2 LinkSets, 3 object spec text.
''' </summary>
<Serializable()>
Public MustInherit Class CIObject
    Inherits LiveObject

    <Flags()>
    Public Enum CIObjectType
        None = 0
        NonVersionable = 1
        Stem = 2
        Version = 4
        StemAndVersion = Stem Or Version
        ''' <summary>Both kinds of item that sit in a bucket: non-versionable items and stems (a version has no bucket).</summary>
        Both = NonVersionable Or Stem
        All = NonVersionable Or Stem Or Version
        ''' <summary>A link between items; links are CILinks, so no CIObject carries it.</summary>
        RelationshipInstance = 8
    End Enum

    Public Const FLD_OBJID As String = "FLD:A$CIOBJID"
    Public Const FLD_TYPE As String = "FLD:O$CITYPE"
    Public Const FLD_NAME As String = "FLD:A$CINAME"
    Public Const FLD_STATUS As String = "FLD:O$CISTATUS"
    Public Const FLD_BUCKET As String = "FLD:O$CIBUCKET"
    Public Const FLD_VERSIONNAME As String = "FLD:A$CIVERSIONNAME"
    Public Const FLD_STEMID As String = "FLD:A$CIVCIID"

    Public Const DefaultItemObjectSpecFormat As String = "[^[FLD:O$CITYPE]^] [FLD:A$CINAME] (^[FLD:O$CISTATUS]^)"
    Public Const DefaultStemObjectSpecFormat As String = "[^[FLD:O$CITYPE]^] [FLD:A$CINAME]"
    Public Const DefaultVersionObjectSpecFormat As String = "[FLD:A$CIVERSIONNAME] (^[FLD:O$CISTATUS]^)"

    Private Shared ReadOnly mzSpecField As New System.Text.RegularExpressions.Regex("\^?\[(FLD:[^\[\]]+)\]\^?")
    Private mstrObjectSpecText As String = ""

    Protected Sub New(ByVal rstrObjectID As String, ByVal rstrCIType As String, ByVal rzFields As FieldDataCollection)
        MyBase.New(rstrObjectID, rzFields)
        If rstrCIType IsNot Nothing Then Fields.SetValue(FLD_TYPE, rstrCIType)
        LinkSets = New LinkSetCollection
    End Sub

    Protected Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
        LinkSets = If(rzSO.IsNull(2), New LinkSetCollection, New LinkSetCollection(rzSO.GetSO(2)))
        mstrObjectSpecText = If(rzSO.GetString(3), "")
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID, Fields, LinkSets, mstrObjectSpecText)
    End Function

    ''' <summary>
    ''' The format with each [FLD:x] (or ^[FLD:x]^, a field holding an object ID that is named when
    ''' the text is shown) replaced by the field's value.
    ''' </summary>
    Public Function FormatObjectSpec(ByVal rstrFormat As String) As String
        Return mzSpecField.Replace(If(rstrFormat, ""), Function(lzMatch) Fields.GetValue(lzMatch.Groups(1).Value))
    End Function

    ''' <summary>
    ''' Builds the object spec from the item type's format, or the default one. A version's spec
    ''' follows its stem's, joined by "-".
    ''' </summary>
    Public Sub SetObjectSpec(ByVal rzItemType As ItemType, Optional ByVal rstrStemObjectSpec As String = "")
        Select Case ObjType
            Case CIObjectType.Version
                Dim lstrFormat As String = If(rzItemType.CIVObjectSpecFormat = "", DefaultVersionObjectSpecFormat, rzItemType.CIVObjectSpecFormat)
                mstrObjectSpecText = If(rstrStemObjectSpec = "", "", rstrStemObjectSpec & "-") & FormatObjectSpec(lstrFormat)
            Case CIObjectType.Stem
                mstrObjectSpecText = FormatObjectSpec(If(rzItemType.CIObjectSpecFormat = "", DefaultStemObjectSpecFormat, rzItemType.CIObjectSpecFormat))
            Case Else
                mstrObjectSpecText = FormatObjectSpec(If(rzItemType.CIObjectSpecFormat = "", DefaultItemObjectSpecFormat, rzItemType.CIObjectSpecFormat))
        End Select
    End Sub

    ''' <summary>
    ''' The object spec (object IDs in it are named through the cache's ResolveObjectReferences);
    ''' before one is built, the item's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        If mstrObjectSpecText <> "" Then Return mstrObjectSpecText
        Return Fields.GetValue(If(ObjType = CIObjectType.Version, FLD_VERSIONNAME, FLD_NAME))
    End Function

    ''' <summary>The kinds of object a value of CIObjectType takes, as the lists show them.</summary>
    Public Overloads Shared Function ToString(ByVal reObjType As CIObjectType) As String
        Select Case reObjType
            Case CIObjectType.None : Return "Any"
            Case CIObjectType.NonVersionable : Return "Item"
            Case CIObjectType.Stem : Return "Item (versioned)"
            Case CIObjectType.Version : Return "Version"
            Case CIObjectType.StemAndVersion : Return "Item and Versions"
            Case CIObjectType.All : Return "All"
        End Select
        Dim lzParts As New List(Of String)
        If (reObjType And CIObjectType.NonVersionable) <> 0 Then lzParts.Add("Item")
        If (reObjType And CIObjectType.Stem) <> 0 Then lzParts.Add("Item (versioned)")
        If (reObjType And CIObjectType.Version) <> 0 Then lzParts.Add("Version")
        Return String.Join(" or ", lzParts)
    End Function

    Public Function ToObjectSpec() As ObjectSpec
        Return New ObjectSpec(ObjectID, CIType, ObjType, CIStatus, ToString)
    End Function

    Public MustOverride ReadOnly Property ObjType As CIObjectType

    ''' <summary>
    ''' The item type's object ID (TYP:...).
    ''' </summary>
    Public ReadOnly Property CIType As String
        Get
            Return Fields.GetValue(FLD_TYPE)
        End Get
    End Property

    ''' <summary>
    ''' The stored object ID; "" until the item is saved.
    ''' </summary>
    Public ReadOnly Property CIObjID As String
        Get
            Return Fields.GetValue(FLD_OBJID)
        End Get
    End Property

    Public ReadOnly Property CIBucket As String
        Get
            Return Fields.GetValue(FLD_BUCKET)
        End Get
    End Property

    Public ReadOnly Property CIStatus As String
        Get
            Return Fields.GetValue(FLD_STATUS)
        End Get
    End Property

    Public Overrides Sub SetObjectID(ByVal rstrObjectID As String)
        MyBase.SetObjectID(rstrObjectID)
        Fields.SetValue(FLD_OBJID, rstrObjectID)
    End Sub

    Public Overrides Function GetQueryValues(ByVal rstrFieldID As String) As IList(Of String)
        If String.Equals(rstrFieldID, FLD_OBJID, StringComparison.OrdinalIgnoreCase) Then Return New List(Of String) From {ObjectID}
        Return MyBase.GetQueryValues(rstrFieldID)
    End Function

    ''' <summary>
    ''' True for the ID of an item, stem or version (CI:, CIS:, CIV:).
    ''' </summary>
    Public Shared Function IsCI(ByVal rstrObjectID As String) As Boolean
        Select Case rstrObjectID.GetCimeraObjectTypeFromObjectId
            Case Common.CimeraObjectType.CI, Common.CimeraObjectType.CIStem, Common.CimeraObjectType.CIVersion
                Return True
        End Select
        Return False
    End Function

    Public Shared Function IsVersion(ByVal rstrObjectID As String) As Boolean
        Return rstrObjectID.IsCimeraObjectType(Common.CimeraObjectType.CIVersion)
    End Function

    Public Shadows Function Clone() As CIObject
        Return CType(MyBase.Clone, CIObject)
    End Function

End Class

''' <summary>
''' An item whose type is not versionable (CI:...).
''' </summary>
<Serializable()>
Public Class NonVersionableCI
    Inherits CIObject

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrCIType As String, Optional ByVal rzFields As FieldDataCollection = Nothing)
        MyBase.New(rstrObjectID, rstrCIType, rzFields)
    End Sub

    ''' <summary>
    ''' A new item, not yet saved.
    ''' </summary>
    Public Sub New(ByVal rstrCIType As String, ByVal rstrCIName As String, ByVal rstrCIStatus As String, ByVal rstrCIBucket As String)
        MyBase.New("", rstrCIType, Nothing)
        Fields.SetValue(FLD_NAME, rstrCIName)
        Fields.SetValue(FLD_STATUS, rstrCIStatus)
        Fields.SetValue(FLD_BUCKET, rstrCIBucket)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Overrides ReadOnly Property ObjType As CIObjectType
        Get
            Return CIObjectType.NonVersionable
        End Get
    End Property

    Public ReadOnly Property CIName As String
        Get
            Return Fields.GetValue(FLD_NAME)
        End Get
    End Property


End Class

''' <summary>
''' The stem of a versionable item (CIS:...): the name and fields its versions share.
''' </summary>
<Serializable()>
Public Class CIStem
    Inherits CIObject

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrCIType As String, Optional ByVal rzFields As FieldDataCollection = Nothing)
        MyBase.New(rstrObjectID, rstrCIType, rzFields)
    End Sub

    ''' <summary>
    ''' A new stem, not yet saved.
    ''' </summary>
    Public Sub New(ByVal rstrCIType As String, ByVal rstrCIName As String, ByVal rstrCIBucket As String)
        MyBase.New("", rstrCIType, Nothing)
        Fields.SetValue(FLD_NAME, rstrCIName)
        Fields.SetValue(FLD_BUCKET, rstrCIBucket)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Overrides ReadOnly Property ObjType As CIObjectType
        Get
            Return CIObjectType.Stem
        End Get
    End Property

    Public ReadOnly Property CIName As String
        Get
            Return Fields.GetValue(FLD_NAME)
        End Get
    End Property


End Class

''' <summary>
''' One version of a versionable item (CIV:...). CIStem is the stem's object ID.
''' </summary>
<Serializable()>
Public Class CIVersion
    Inherits CIObject

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrCIType As String, ByVal rstrCIStem As String, Optional ByVal rzFields As FieldDataCollection = Nothing)
        MyBase.New(rstrObjectID, rstrCIType, rzFields)
        Fields.SetValue(FLD_STEMID, rstrCIStem)
    End Sub

    ''' <summary>
    ''' A new version of a stem, not yet saved.
    ''' </summary>
    Public Sub New(ByVal rzStem As ObjectSpec, ByVal rstrCIType As String, ByVal rstrCIStatus As String, ByVal rstrCIVersionName As String)
        Me.New("", rstrCIType, rzStem.ObjectID)
        Fields.SetValue(FLD_STATUS, rstrCIStatus)
        Fields.SetValue(FLD_VERSIONNAME, rstrCIVersionName)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Public Overrides ReadOnly Property ObjType As CIObjectType
        Get
            Return CIObjectType.Version
        End Get
    End Property

    Public ReadOnly Property CIStem As String
        Get
            Return Fields.GetValue(FLD_STEMID)
        End Get
    End Property

    Public Property CIVersionName As String
        Get
            Return Fields.GetValue(FLD_VERSIONNAME)
        End Get
        Set(ByVal value As String)
            Fields.SetValue(FLD_VERSIONNAME, value)
        End Set
    End Property


End Class
