' Read-only query request for a single publishable item identified by a query id string, with the
' found item returned in the same object. Position 0 of its SerializedObject holds the id and
' position 1 the item, which is rebuilt through PublishableItem.GetPublishableItem only when it is
' present.
Imports ZalvaRen.Cimera.Common

<Serializable()>
Public Class ServerRequest_GetPublishableItem
    Inherits QueryServerRequest

    Public QueryId As String
    Public PublishableItem As PublishableItem

    Public Sub New(ByVal rstrQueryId As String)
        QueryId = rstrQueryId
    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
        Return ServerRequest.DBAccessLevel.Read
    End Function

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                   ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub
    Public Sub New(ByVal rzSO As SerializedObject)
        QueryId = rzSO.GetString(0)
        If Not rzSO.IsNull(1) Then
            PublishableItem = Common.PublishableItem.GetPublishableItem(rzSO.GetSO(1))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, New Object() {QueryId, PublishableItem})

    End Function
End Class
