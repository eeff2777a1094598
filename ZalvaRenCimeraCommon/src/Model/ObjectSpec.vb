''' <summary>
''' The short form of an item the client keeps in its general cache: ID, item type, kind
''' (stem, version, unversioned) and status in fields, and the item's specification text (built
''' from the item type's object-spec format), which ToString gives.
''' </summary>
<Serializable()>
Public Class ObjectSpec
    Inherits LiveObject

    Private meObjType As CIObject.CIObjectType
    Private mstrSpec As String

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrCIType As String, ByVal reObjType As CIObject.CIObjectType,
                   ByVal rstrStatus As String, ByVal rstrSpec As String)
        MyBase.New(rstrObjectID, Nothing)
        Fields.SetValue(CIObject.FLD_TYPE, If(rstrCIType, ""))
        Fields.SetValue(CIObject.FLD_STATUS, If(rstrStatus, ""))
        meObjType = reObjType
        mstrSpec = If(rstrSpec, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        meObjType = CType(rzSO.GetInt(0), CIObject.CIObjectType)
        mstrSpec = rzSO.GetString(1)
    End Sub

    Public ReadOnly Property CIType() As String
        Get
            Return Fields.GetValue(CIObject.FLD_TYPE)
        End Get
    End Property

    Public ReadOnly Property ObjType() As CIObject.CIObjectType
        Get
            Return meObjType
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            Return Fields.GetValue(CIObject.FLD_STATUS)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return If(mstrSpec = "", ObjectID, mstrSpec)
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, meObjType, mstrSpec)
    End Function

End Class

''' <summary>The client's general cache of object specs, keyed by object ID.</summary>
Public Class ObjectSpecs
    Inherits ModelCollection(Of ObjectSpec)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ObjectSpec) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ObjectSpec
        Return New ObjectSpec(rzSO)
    End Function

    ''' <summary>Adds the spec, replacing one already held for the same object.</summary>
    Public Sub AddOrUpdate(ByVal rzObjectSpec As ObjectSpec)
        Add(rzObjectSpec)
    End Sub

End Class
