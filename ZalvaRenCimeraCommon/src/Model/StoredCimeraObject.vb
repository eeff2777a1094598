Imports System.Runtime.Serialization

''' <summary>
''' An object the server keeps under its own ID outside the cache (jobs, data sources, security
''' profiles, published items): the ID, given once a new one is saved, and the serialized form
''' that crosses the wire as its ISerializable data.
''' </summary>
<Serializable()>
Public MustInherit Class StoredCimeraObject
    Inherits CimeraObject
    Implements ICimeraSerializable, ISerializable

    Protected mstrObjectID As String

    Public Overrides ReadOnly Property ObjectID() As String
        Get
            Return mstrObjectID
        End Get
    End Property

    Public Sub SetObjectID(ByVal rstrObjectID As String)
        mstrObjectID = rstrObjectID
    End Sub

    Public Function IsChanged(ByVal rzOther As StoredCimeraObject) As Boolean
        Return rzOther Is Nothing OrElse rzOther.SerializeObject.ToString <> Me.SerializeObject.ToString
    End Function

    Public MustOverride Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", Me.SerializeObject.ToString, GetType(String))
    End Sub

End Class
