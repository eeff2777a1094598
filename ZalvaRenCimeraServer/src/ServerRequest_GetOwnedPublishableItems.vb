' Read-only query request for the publishable items that match the given type flags and belong to
' the listed owner keys, with the results carried back in the same object. It round-trips through
' a SerializedObject in which position 0 holds the owner ids, position 1 the type flags and
' position 2 the results.
Imports ZalvaRen.Cimera.Common

<Serializable()>
Public Class ServerRequest_GetOwnedPublishableItems
    Inherits QueryServerRequest

    Public OwnerIds As KeyList
    Public Types As PublishableItemTypeFlags

    Public PublishableItems As PublishableItemCollection

    Public Sub New(ByVal reTypes As PublishableItemTypeFlags, ByVal rzOwnerIds As KeyList)
        Types = reTypes
        ' A Nothing owner list becomes an empty KeyList, so SerializeObject always writes a list
        ' at position 0, which the SerializedObject constructor reads back without a null check.
        If rzOwnerIds Is Nothing Then
            OwnerIds = New KeyList
        Else
            OwnerIds = rzOwnerIds
        End If

    End Sub

    Public Sub New()
        OwnerIds = New KeyList
    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
        Return ServerRequest.DBAccessLevel.Read
    End Function

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                   ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub
    Public Sub New(ByVal rzSO As SerializedObject)
        OwnerIds = New KeyList(rzSO.GetSO(0))
        Types = CType(rzSO.GetInt(1), PublishableItemTypeFlags)
        ' The results are optional, so a request that has not been answered yet keeps
        ' PublishableItems as Nothing.
        If Not rzSO.IsNull(2) Then
            PublishableItems = New PublishableItemCollection(rzSO.GetSO(2))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, New Object() {OwnerIds, Types, PublishableItems})

    End Function
End Class
