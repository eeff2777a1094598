' Wraps a list of server requests so that several can travel as one serializable unit. Runtime
' serialization goes through GetObjectData, which stores the whole object under the key BASE as
' the string form of its SerializedObject. The matching constructor reads that string back,
' rebuilds the SerializedObject and restores the list from slot 0. Requests are appended with Add
' and read by position through the default Item property.
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Class which represent server request collection.
''' </summary>
<Serializable()>
Public Class ServerRequests
    Implements Runtime.Serialization.ISerializable
    Implements ICimeraSerializable

#Region " Declarations "

    Private mzServerRequestList As ServerRequestList
#End Region

#Region " Constructors "

    Public Sub New()
        mzServerRequestList = New ServerRequestList
    End Sub
    ''' <summary>
    ''' Runs the parameterless constructor first so that the list exists before the single request
    ''' is added.
    ''' </summary>
    Public Sub New(ByVal rzServerRequest As ServerRequest)
        Me.New()
        Me.Add(rzServerRequest)
    End Sub
#End Region

#Region " Accessors "

    Default ReadOnly Property Item(ByVal rintIndex As Integer) As ServerRequest
        Get
            Return mzServerRequestList.Item(rintIndex)
        End Get
    End Property

#End Region

#Region " Methods "

    Public Sub Add(ByVal rzServerRequest As ServerRequest)
        mzServerRequestList.Add(rzServerRequest)
    End Sub
#End Region

#Region " ICimeraSerializable "

    ReadOnly Property List() As ServerRequestList
        Get
            Return Me.mzServerRequestList
        End Get
    End Property

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        mzServerRequestList = New ServerRequestList(rzSO.GetSO(0))
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, _
                    {Me.mzServerRequestList})
    End Function

#End Region

#Region " ISerializable "

    Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        ' Stores the object as a string under BASE, the key that every deserializing constructor
        ' in these request classes reads.
        info.AddValue("BASE", Me.SerializeObject.ToString, GetType(String))

    End Sub
#End Region

End Class
