Imports ZalvaRen.Cimera.Common

''' <summary>
''' Asks the scheduler to run one job now (ad hoc), whatever its schedule.
''' </summary>
<Serializable()>
Public Class ServerRequest_RunScheduledJob
    Inherits ServerRequest

    ''' <summary>
    ''' This constructor stores the ID in upper case. The SerializedObject constructor keeps the
    ''' stored value exactly as read.
    ''' </summary>
    Public ObjectID As String

    Public Sub New(ByVal rstrObjID As String)
        ObjectID = rstrObjID.ToUpper
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        ' Running a job declares no database access for this request.
        Return DBAccessLevel.None
    End Function

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' Deserialization rebuilds the request from the "BASE" string and hands it to the
        ' SerializedObject constructor.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ObjectID = rzSO.GetString(0)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        ' ObjectID is the first value written, which is why the SerializedObject constructor reads
        ' it back at index 0.
        Return New SerializedObject(Me.GetType.Name, Nothing, ObjectID)
    End Function

End Class
