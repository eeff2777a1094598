Imports System.Runtime.Serialization

''' <summary>
''' What a client sends with each server call to show its logon: the session ID and the key
''' agreed at logon.
''' </summary>
<Serializable()>
Public Class SecurityToken
    Implements ICimeraSerializable, ISerializable

    ''' <summary>
    ''' Both values are set only by the constructors and exposed read-only, so a token never changes
    ''' after it is made.
    ''' </summary>
    Private mstrSessionID As String
    Private mstrSessionKey As String

    Public Sub New(ByVal rstrSessionID As String, ByVal rstrSessionKey As String)
        mstrSessionID = rstrSessionID
        mstrSessionKey = rstrSessionKey
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slot 0 is the session ID and slot 1 the session key, the order SerializeObject writes
        ' them in.
        Me.New(rzSO.GetString(0), rzSO.GetString(1))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property SessionID() As String
        Get
            Return mstrSessionID
        End Get
    End Property

    Public ReadOnly Property SessionKey() As String
        Get
            Return mstrSessionKey
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(GetType(SecurityToken).Name, Nothing, mstrSessionID, mstrSessionKey)
    End Function

    ''' <summary>
    ''' Standard .NET serialization stores the SerializedObject text under "BASE". The protected
    ''' constructor rebuilds the token from that text, so both paths share one slot layout.
    ''' </summary>
    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
