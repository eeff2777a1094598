''' <summary>
''' Carries a request to move one CI object from one state to another, and the promoted object is
''' exposed as the update's result through IServerRequestUpdate.
''' </summary>
<Serializable()>
Public Class ServerRequest_PromoteCI
    Inherits ServerRequest
    Implements IServerRequestUpdate

    Public CIObjectID As String
    Public FromState As String
    Public ToState As String

    Public PromotedCI As Common.CIObject

    Public Sub New(ByVal rstrCIObjID As String, ByVal rstrFromState As String, ByVal rstrToState As String)
        ' Only the object ID is uppercased; both state names are stored exactly as passed.
        CIObjectID = rstrCIObjID.ToUpper
        FromState = rstrFromState
        ToState = rstrToState
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.SharedUpdate
    End Function

    Private ReadOnly Property UpdatedObject() As Common.CimeraObject Implements IServerRequestUpdate.UpdatedObject
        Get
            ' Stays Nothing until PromotedCI is assigned.
            Return PromotedCI
        End Get
    End Property

    Public Overrides Function SerializeObject() As Common.SerializedObject
        ' The type name identifies the request, followed by Nothing and the fields in a fixed
        ' order.
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, CIObjectID, FromState, ToState, PromotedCI)
    End Function

End Class
