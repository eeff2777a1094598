Imports System.Runtime.Serialization

Imports ZalvaRen.Cimera.Common

''' <summary>
''' Saves a PublishableItem. Generic update handling reaches it through
''' IServerRequestUpdate.UpdatedObject.
''' </summary>
<Serializable()>
Public Class ServerRequest_UpdatePublishableItem
    Inherits ServerRequest
    Implements IServerRequestUpdate

    'This class is used by the client to tell the server where to update a PublishableItem.

    Public PublishableItem As PublishableItem
    ''' <summary>
    ''' Private, so it can only be reached through the IServerRequestUpdate interface.
    ''' </summary>
    Private ReadOnly Property UpdatedObject As CimeraObject Implements IServerRequestUpdate.UpdatedObject
        'Implement interface property.
        'Note that this property doesn't take an index.
        Get
            Return Me.PublishableItem
        End Get
    End Property


    '--- "Client" Constructor ---

    Public Sub New(ByVal rzPublishableItem As PublishableItem)
        'This CLIENT Constructor will be Called by the Client Invokation Constructor ServerRequest_UpdatePublishableItem().

        Me.PublishableItem = rzPublishableItem

        'Do we need to Call our Super Class? No. Explicit Arg-less call is implied. 

    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel

        ' Shared update, the same level used for external data sources and scheduled jobs.
        Return DBAccessLevel.SharedUpdate

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    '-"Serialization" Constructor (Server Only)
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Public, unlike the other SerializedObject constructors. It calls GetPublishableItem instead
    ''' of a constructor, so this class never names a concrete PublishableItem type.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)

        'Deserialize my class-level fields (in the right sequence)
        Me.PublishableItem = ZalvaRen.Cimera.Common.PublishableItem.GetPublishableItem(rzSO.GetSO(0))

    End Sub

    ''' <summary>
    ''' A single child, the item, written at index 0, which is where the reading constructor looks.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'Create a SerializedObject, add child serialized items, then return it.
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.PublishableItem})

        'Return the serialized object.
        Return rzSO

    End Function

End Class
