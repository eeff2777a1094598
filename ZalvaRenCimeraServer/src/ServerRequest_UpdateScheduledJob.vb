Imports ZalvaRen.Cimera.Common

Imports System.Runtime.Serialization

''' <summary>
''' Saves a ScheduledJob. Generic update handling reaches it through
''' IServerRequestUpdate.UpdatedObject.
''' </summary>
<Serializable>
Public Class ServerRequest_UpdateScheduledJob
    Inherits ServerRequest
    Implements IServerRequestUpdate

    '*** Define properties
    Public ScheduledJob As ScheduledJob
    ''' <summary>
    ''' Private, so it can only be reached through the IServerRequestUpdate interface.
    ''' </summary>
    Private ReadOnly Property UpdatedObject As CimeraObject Implements IServerRequestUpdate.UpdatedObject
        'Implement interface property.
        Get
            Return Me.ScheduledJob
        End Get
    End Property

    Public Sub New(ByVal rzJob As ScheduledJob)

        Me.ScheduledJob = rzJob

        'Do we need to Call the MyBase.New()? No. Explicit Arg-less call on my Super Class is implied.

    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel

        ' Shared update, the same level used for external data sources.
        Return DBAccessLevel.SharedUpdate

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        Me.New(New SerializedObject(info.GetString("BASE")))

    End Sub

    ''' <summary>
    ''' The job must be present at index 0; no null case is handled.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize my class-level fields (in the right sequence)
        Me.ScheduledJob = New ScheduledJob(rzSO.GetSO(0))

    End Sub

    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.ScheduledJob})
        Return rzSO

    End Function

End Class
