''' <summary>
''' Class which represent the server request for Scheduled Job create.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CreateScheduledJob
    Inherits ServerRequest
    Implements IServerRequestCreate

#Region " Declarations "

    ''' <summary>
    ''' Also the created object returned through the create interface.
    ''' </summary>
    Public ScheduledJob As Common.ScheduledJob
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzJob As Common.ScheduledJob)
        Me.ScheduledJob = rzJob
    End Sub

#End Region

#Region " Base Abstract Implementations "

    ''' <summary>
    ''' Scheduled job creation asks for the same shared update level as CI creation.
    ''' </summary>
    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.SharedUpdatePlusNAK

    End Function
#End Region

#Region " IServerRequestCreate "

    Private ReadOnly Property NewObject() As Common.CimeraObject Implements IServerRequestCreate.NewObject
        Get
            Return ScheduledJob
        End Get
    End Property

#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        ' Slot 0 is handed to the job's own SerializedObject constructor. There is no null check,
        ' so the slot must hold a serialized job.
        Me.ScheduledJob = New Common.ScheduledJob(rzSO.GetSO(0))
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        ' Writes the job as the only slot, in the position the constructor above reads.
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    {Me.ScheduledJob})
    End Function

#End Region

End Class
