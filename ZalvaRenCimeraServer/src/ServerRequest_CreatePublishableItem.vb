''' <summary>
''' Class which represent the server request for Publishable Item create.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CreatePublishableItem
    Inherits ServerRequest
    Implements IServerRequestCreate

#Region " Declarations "

    ''' <summary>
    ''' Both the item to create and the object returned through the create interface.
    ''' </summary>
    Public PublishableItem As Common.PublishableItem
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzPublishableItem As Common.PublishableItem)
        Me.PublishableItem = rzPublishableItem
    End Sub

#End Region

#Region " Base Abstract Implementations "

    ''' <summary>
    ''' Asks for the same shared update level as CI and scheduled job creation.
    ''' </summary>
    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.SharedUpdatePlusNAK

    End Function
#End Region

#Region " IServerRequestCreate "

    Private ReadOnly Property NewObject() As Common.CimeraObject Implements IServerRequestCreate.NewObject
        Get
            Return PublishableItem
        End Get
    End Property
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        ' Builds the item from slot 0 with the item class's shared factory method instead of a
        ' constructor, so whatever type that method returns is stored.
        Me.PublishableItem = Common.PublishableItem.GetPublishableItem(rzSO.GetSO(0))
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        ' Writes the item as the single slot that the deserializing constructor reads back.
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    {Me.PublishableItem})
    End Function

#End Region

End Class
