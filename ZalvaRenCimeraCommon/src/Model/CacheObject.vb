Imports System.Runtime.Serialization

''' <summary>
''' A definition or security object that the server keeps in its cache and every client copies:
''' item types, buckets, lifecycles, statuses, links, valid links, users, groups and roles. Every
''' change raises the cache level, and the object records the level at which it last changed.
''' The base record ("CacheObject") holds ID, name, description and level; the concrete class
''' writes its own slots around it.
''' </summary>
<Serializable()>
Public MustInherit Class CacheObject
    Inherits CimeraObject
    Implements ICimeraSerializable, ISerializable

    Public Const MaxNameLength As Int32 = 50
    Public Const MaxDescriptionLength As Int32 = 255

#Region " Declarations "
    Protected mstrObjectID As String
    Protected mstrName As String
    Protected mstrDescription As String
    Protected mintCacheUpdateLevel As Int32
#End Region

#Region " Constructors "
    Protected Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String, ByVal rintCacheUpdateLevel As Int32)
        mstrObjectID = If(rstrObjectID, "")
        mstrName = If(rstrName, "")
        mstrDescription = If(rstrDescription, "")
        mintCacheUpdateLevel = rintCacheUpdateLevel
    End Sub

    ''' <summary>Reads the base record written by SerializeObject.</summary>
    Protected Sub New(ByVal rzBaseSO As SerializedObject)
        Me.New(rzBaseSO.GetString(0), rzBaseSO.GetString(1), rzBaseSO.GetString(2), rzBaseSO.GetInt(3))
    End Sub

    ''' <summary>
    ''' Rebuilds a cache object of whichever class the serialized record names. An unknown class
    ''' name gives Nothing.
    ''' </summary>
    Public Shared Function GetCacheObject(ByVal rzSO As SerializedObject) As CacheObject
        If rzSO Is Nothing Then Return Nothing
        Select Case rzSO.ClassName
            Case GetType(Bucket).Name : Return New Bucket(rzSO)
            Case GetType(ItemType).Name : Return New ItemType(rzSO)
            Case GetType(LifeCycle).Name : Return New LifeCycle(rzSO)
            Case GetType(Link).Name : Return New Link(rzSO)
            Case GetType(Status).Name : Return New Status(rzSO)
            Case GetType(ValidLink).Name : Return New ValidLink(rzSO)
            Case GetType(Group).Name : Return New Group(rzSO)
            Case GetType(User).Name : Return New User(rzSO)
            Case GetType(Role).Name : Return New Role(rzSO)
        End Select
        Return Nothing
    End Function
#End Region

#Region " Accessors "
    Public Overrides ReadOnly Property ObjectID() As String
        Get
            Return mstrObjectID
        End Get
    End Property

    ''' <summary>Used when a new object is given its ID (before it is first saved).</summary>
    Public Sub SetObjectID(ByVal rstrObjectID As String)
        mstrObjectID = rstrObjectID
    End Sub

    Public Overridable Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal value As String)
            mstrDescription = value
        End Set
    End Property

    ''' <summary>The cache level at which the object last changed (set by the server).</summary>
    Public Property CacheUpdateLevel() As Int32
        Get
            Return mintCacheUpdateLevel
        End Get
        Set(ByVal value As Int32)
            mintCacheUpdateLevel = value
        End Set
    End Property

    ''' <summary>The name shown in lists; users show their full name.</summary>
    Public Overridable ReadOnly Property CacheObjectName() As String
        Get
            Return mstrName
        End Get
    End Property

    ''' <summary>The kind of object in words, e.g. "Item Type".</summary>
    Public ReadOnly Property CacheType() As String
        Get
            Select Case Me.CimeraObjectType
                Case CimeraObjectType.ItemType : Return "Item Type"
                Case CimeraObjectType.LifeCycle : Return "Lifecycle"
                Case CimeraObjectType.ValidLink : Return "Valid Link"
            End Select
            Return Me.CimeraObjectType.ToString
        End Get
    End Property

    ''' <summary>System objects have "$" straight after the prefix (e.g. TYP:$ROOT) and ship with the product.</summary>
    Public Function IsSystem() As Boolean
        Return CimeraObject.IsCimeraSystemObjectId(mstrObjectID)
    End Function
#End Region

#Region " Validation "
    Public Shared Function ValidateName(ByVal rstrName As String) As String
        If rstrName Is Nothing OrElse rstrName.Trim = "" Then Return "A name is required."
        If rstrName.Length > MaxNameLength Then Return "A name may be at most " & MaxNameLength & " characters long."
        Return ""
    End Function

    Public Shared Function ValidateDescription(ByVal rstrDescription As String) As String
        If rstrDescription IsNot Nothing AndAlso rstrDescription.Length > MaxDescriptionLength Then Return "A description may be at most " & MaxDescriptionLength & " characters long."
        Return ""
    End Function

    ''' <summary>Empty when the ID is blank (the server then gives one) or a valid object ID with the given prefix (e.g. "TYP:").</summary>
    Public Shared Function ValidateObjectId(ByVal rstrObjectID As String, ByVal rstrPrefix As String) As String
        If rstrObjectID = "" Then Return ""
        If rstrObjectID Is Nothing OrElse Not rstrObjectID.StartsWith(rstrPrefix, StringComparison.Ordinal) Then Return "The ID must start with '" & rstrPrefix & "'."
        If Not CimeraObject.IsValidCimeraObjectId(rstrObjectID) Then Return "'" & rstrObjectID & "' is not a valid ID: at most " & CimeraObject.MaxObjectIdLength & " characters, with no spaces or commas."
        Return ""
    End Function

    ''' <summary>True when no object of rzOthers but the one with ID rstrObjectID has the name.</summary>
    Protected Shared Function IsNameUniqueAmong(ByVal rstrName As String, ByVal rstrObjectID As String, ByVal rzOthers As IEnumerable) As Boolean
        For Each lzOther As CacheObject In rzOthers
            If lzOther.ObjectID <> rstrObjectID AndAlso String.Equals(lzOther.Name, rstrName, StringComparison.OrdinalIgnoreCase) Then Return False
        Next
        Return True
    End Function

    Protected Shared Function ValidationError(ByVal rstrText As String) As CimeraError
        Return New CimeraError("CIM200E", rstrText, "", RC_ERROR, 0)
    End Function

    ''' <summary>
    ''' Checks the object against the cache before it is saved: a valid ID and name, a name no other
    ''' object of the same kind uses, and (in the subclasses) references to objects that exist.
    ''' Errors go to rzErr; the highest return code is returned.
    ''' </summary>
    Public Overridable Function CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByRef rzErr As ErrorInfo) As Int32
        Dim lintRC As Int32 = RC_OK
        Dim lstrMsg As String = ValidateName(mstrName)
        If lstrMsg <> "" Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError(CacheType & " '" & mstrObjectID & "': " & lstrMsg)))
        lstrMsg = ValidateDescription(mstrDescription)
        If lstrMsg <> "" Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError(CacheType & " '" & mstrObjectID & "': " & lstrMsg)))
        If Not CimeraObject.IsValidCimeraObjectId(mstrObjectID) Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("'" & mstrObjectID & "' is not a valid object ID.")))
        If rzCache IsNot Nothing Then
            For Each lzOther As CacheObject In rzCache.GetCacheObjectsOfType(Me.CimeraObjectType)
                If lzOther.ObjectID <> mstrObjectID AndAlso String.Equals(lzOther.Name, mstrName, StringComparison.OrdinalIgnoreCase) Then
                    lintRC = Math.Max(lintRC, rzErr.AddError(New CimeraError("CIM212E", CacheType & " name '" & mstrName & "' is already used by " & lzOther.ObjectID & ".", "", RC_ERROR, 0)))
                End If
            Next
        End If
        Return lintRC
    End Function
#End Region

#Region " Comparison "
    ''' <summary>True when the other object differs in any serialized setting.</summary>
    Public Function IsChanged(ByVal rzOther As CacheObject) As Boolean
        Return rzOther Is Nothing OrElse rzOther.SerializeObject.ToString <> Me.SerializeObject.ToString
    End Function

    ''' <summary>A separate copy, made through the serialized form.</summary>
    Public Function Clone() As CacheObject
        Return GetCacheObject(Me.SerializeObject)
    End Function

    ''' <summary>A copy to be saved as a new object: no ID, "Copy of" before the name, update level 0.</summary>
    Public Function CreateClone() As CacheObject
        Dim lzClone As CacheObject = Clone()
        lzClone.SetObjectID("")
        lzClone.Name = "Copy of " & Me.Name
        lzClone.CacheUpdateLevel = 0
        Return lzClone
    End Function
#End Region

#Region " XML "
    ''' <summary>Rebuilds a cache object from the XML form (import of metadata).</summary>
    Public Shared Function DeXMLSerializeCacheObject(ByVal rzXSO As XMLSerializedObject) As CacheObject
        Return GetCacheObject(rzXSO)
    End Function

    Public Function XMLSerializeObject(ByVal rzSerializer As CimeraXMLSerializer) As Xml.XmlElement
        Return rzSerializer.Serialize(Me.SerializeObject)
    End Function

    Public Function GetXMLFormattedString() As String
        Return CimeraXMLSerializer.GetXMLFormattedString(XMLSerializeObject(New CimeraXMLSerializer).OuterXml)
    End Function
#End Region

#Region " ICimeraSerializable / ISerializable "
    Public Overridable Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject("CacheObject", Nothing, mstrObjectID, mstrName, mstrDescription, mintCacheUpdateLevel).WithSlotNames("ObjectID", "Name", "Description", "CacheUpdateLevel")
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", Me.SerializeObject.ToString, GetType(String))
    End Sub
#End Region

    Public Overrides Function ToString() As String
        Return mstrName & " (" & mstrObjectID & ")"
    End Function

End Class

''' <summary>
''' The list of cache objects the server hands to a client (the whole cache or the updates since a
''' level), indexed from 1.
''' </summary>
<Serializable()>
Public Class CacheObjects
    Implements IEnumerable, ICimeraSerializable, ISerializable

    Private mzList As New List(Of CacheObject)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For lintIndex As Int32 = 0 To rzSO.Count - 1
            Dim lzObject As CacheObject = CacheObject.GetCacheObject(rzSO.GetSO(lintIndex))
            If lzObject IsNot Nothing Then mzList.Add(lzObject)
        Next
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub Add(ByVal rzCacheObject As CacheObject)
        mzList.Add(rzCacheObject)
    End Sub

    Public ReadOnly Property Count() As Int32
        Get
            Return mzList.Count
        End Get
    End Property

    Public Function GetCacheObject(ByVal rintIndex As Int32) As CacheObject
        Return mzList(rintIndex - 1)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mzList.GetEnumerator
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mzList.ToArray)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", Me.SerializeObject.ToString, GetType(String))
    End Sub

End Class

''' <summary>Cache objects of any kind keyed by object ID (the admin screens' selections and exports).</summary>
<Serializable()>
Public Class CacheObjectCollection
    Inherits ModelCollection(Of CacheObject)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As CacheObject) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As CacheObject
        Return CacheObject.GetCacheObject(rzSO)
    End Function

    Public Function GetCacheObject(ByVal rintIndex As Int32) As CacheObject
        Return Me.Item(rintIndex)
    End Function

End Class
