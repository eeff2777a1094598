''' <summary>
''' Class which represent the server request for CI delete.
''' </summary>
<Serializable()> _
Public Class ServerRequest_DeleteCI
    Inherits ServerRequest
    Implements IServerRequestDelete

#Region " Declarations "

    ''' <summary>
    ''' Upper case when set through the constructor. The deserializing constructor keeps the stored
    ''' text unchanged.
    ''' </summary>
    Public CIObjectID As String
#End Region

#Region " Constructors "

    Public Sub New(ByVal rstrCIObjID As String)
        ' Upper-cases the ID, so "ab12" is stored as "AB12". A Nothing argument throws a
        ' NullReferenceException here.
        Me.CIObjectID = rstrCIObjID.ToUpper
    End Sub

#End Region

#Region " Base Abstract Implementations "

    Public Overrides Function DBAccessRequired() As Server.ServerRequest.DBAccessLevel
        ' Deleting a CI asks for shared update access, whereas deleting a cache object asks for
        ' exclusive update access.
        Return DBAccessLevel.SharedUpdate

    End Function
#End Region

#Region " IServerRequestDelete "

    ''' <summary>
    ''' Exposes the upper-cased ID to code that works through the delete interface.
    ''' </summary>
    Private ReadOnly Property DeletedObjectID() As String Implements IServerRequestDelete.DeletedObjectID
        Get
            Return Me.CIObjectID

        End Get
    End Property
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        Me.CIObjectID = rzSO.GetString(0)
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    New Object() {Me.CIObjectID})
    End Function

#End Region

End Class
