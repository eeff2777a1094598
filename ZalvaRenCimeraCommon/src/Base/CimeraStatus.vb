Imports System.Runtime.Serialization

''' <summary>
''' What a server reports about a database after a call: whether it accepts requests and the
''' cache level (a counter that rises with each change to cached objects, so a client can tell
''' its cache is out of date), and after a request batch the buckets and item types the caller may
''' read now, so that the client's copy follows objects made since logon.
''' </summary>
<Serializable()>
Public Class CimeraStatus
    Implements ICimeraSerializable, ISerializable

    Public Enum DBStatus
        OK = 0
        Paused
        Stopped
    End Enum

    Private meStatus As DBStatus
    Private mintCacheLevel As Integer
    Private mzReadPermitted As ReadPermittedBucketsAndItemTypes

    Public Sub New(ByVal reStatus As DBStatus, ByVal rintCacheLevel As Integer, Optional ByVal rzReadPermitted As ReadPermittedBucketsAndItemTypes = Nothing)
        meStatus = reStatus
        mintCacheLevel = rintCacheLevel
        mzReadPermitted = rzReadPermitted
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(CType(rzSO.GetInt(0), DBStatus), rzSO.GetInt(1), If(rzSO.IsNull(2), Nothing, New ReadPermittedBucketsAndItemTypes(rzSO.GetSO(2))))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property Status() As DBStatus
        Get
            Return meStatus
        End Get
    End Property

    Public ReadOnly Property CacheLevel() As Integer
        Get
            Return mintCacheLevel
        End Get
    End Property

    ''' <summary>Nothing where the server sent no read permissions.</summary>
    Public ReadOnly Property ReadPermittedBucketsAndItemTypes() As ReadPermittedBucketsAndItemTypes
        Get
            Return mzReadPermitted
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(GetType(CimeraStatus).Name, Nothing, meStatus, mintCacheLevel, mzReadPermitted)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
