''' <summary>
''' Class which represent the server request for ExternalDataSource create.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CreateExternalDataSource
    Inherits ServerRequest
    Implements IServerRequestCreate

#Region " Declarations "

    ''' <summary>
    ''' Serves both as the object to create and as the value returned through the create interface.
    ''' </summary>
    Public ExternalDataSource As Common.ExternalDataSource
#End Region

#Region " Constructors "

    Public Sub New(ByVal rzDataSource As Common.ExternalDataSource)
        Me.ExternalDataSource = rzDataSource
    End Sub

#End Region

#Region " Base Abstract Implementations "

    ''' <summary>
    ''' Creating a data source asks for exclusive update access, while CI and scheduled job creation
    ''' ask for the shared level.
    ''' </summary>
    Public Overrides Function DBAccessRequired() As Server.ServerRequest.DBAccessLevel
        Return DBAccessLevel.ExclusiveUpdate

    End Function
#End Region

#Region " IServerRequestCreate "

    ''' <summary>
    ''' Returns the supplied instance itself, not a separate result field.
    ''' </summary>
    Private ReadOnly Property NewObject() As Common.CimeraObject Implements IServerRequestCreate.NewObject
        Get
            Return ExternalDataSource
        End Get
    End Property

#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        ' Slot 0 is the only slot. It is passed straight to the data source's own SerializedObject
        ' constructor.
        Me.ExternalDataSource = New Common.ExternalDataSource(rzSO.GetSO(0))
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    {Me.ExternalDataSource})
    End Function

#End Region

End Class
