Imports ZalvaRen.Cimera.Common

Imports System.Runtime.Serialization

''' <summary>
''' Saves an ExternalDataSource definition. Generic update handling reaches it through
''' IServerRequestUpdate.UpdatedObject.
''' </summary>
<Serializable>
Public Class ServerRequest_UpdateExternalDataSource
    Inherits ServerRequest
    Implements IServerRequestUpdate

    '*** Define properties
    Public ExternalDataSource As ExternalDataSource
    ''' <summary>
    ''' Private, so it can only be reached through the IServerRequestUpdate interface.
    ''' </summary>
    Private ReadOnly Property UpdatedObject As CimeraObject Implements IServerRequestUpdate.UpdatedObject
        'Implement interface property.
        Get
            Return Me.ExternalDataSource
        End Get
    End Property

    '--- "Client" Constructor ---

    Public Sub New(ByVal rzDataSource As ExternalDataSource)
        'This CLIENT Constructor will be used by the Client Invokation Constructor ServerRequest_UpdateExternalDataSource()

        Me.ExternalDataSource = rzDataSource

        'Do we need to Call our Super Class? No. Explicit Arg-less call is implied. 

    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel

        ' Shared update, unlike the exclusive level used for definition and security objects.
        Return DBAccessLevel.SharedUpdate

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        Me.New(New SerializedObject(info.GetString("BASE")))

    End Sub

    ''' <summary>
    ''' The data source must be present at index 0; no null case is handled.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize my class-level fields (in the right sequence)
        Me.ExternalDataSource = New ExternalDataSource(rzSO.GetSO(0))

    End Sub

    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.ExternalDataSource})
        Return rzSO

    End Function

End Class
