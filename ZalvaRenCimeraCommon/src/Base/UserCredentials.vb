Imports System.Runtime.Serialization

''' <summary>
''' The user a server is working for: the user's object ID and the userid used to log on.
''' </summary>
<Serializable()>
Public Class UserCredentials
    Implements ICimeraSerializable, ISerializable

    ''' <summary>
    ''' Written as slot 0 by SerializeObject and read back from slot 0.
    ''' </summary>
    Private mstrUserObjectID As String
    Private mstrUserid As String

    Public Sub New(ByVal rstrUserObjectID As String, ByVal rstrUserid As String)
        mstrUserObjectID = rstrUserObjectID
        mstrUserid = rstrUserid
    End Sub

    ''' <summary>
    ''' Slot 0 is the object ID and slot 1 is the userid, the same order that SerializeObject
    ''' writes.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Runtime serialization stores only the text form under "BASE", which GetObjectData
        ' writes.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property UserObjectID() As String
        Get
            Return mstrUserObjectID
        End Get
    End Property

    Public ReadOnly Property Userid() As String
        Get
            Return mstrUserid
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' Uses GetType(UserCredentials).Name rather than Me.GetType, so a subclass still writes
        ' this class name.
        Return New SerializedObject(GetType(UserCredentials).Name, Nothing, mstrUserObjectID, mstrUserid)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' The whole object travels as one string, produced by SerializedObject.ToString.
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
