' Read-only query request for the publishable items that match the given type flags and are
' visible to a user, optionally widened by group keys, with the found items returned in the same
' object. Its SerializedObject positions are 0 for the user id, 1 for the type flags, 2 for the
' group ids and 3 for the results.
Imports ZalvaRen.Cimera.Common

<Serializable()>
Public Class ServerRequest_GetVisiblePublishableItems
    Inherits QueryServerRequest

    Public UserObjId As String
    Public GroupIds As KeyList
    Public Types As PublishableItemTypeFlags

    Public PublishableItems As PublishableItemCollection

    Public Sub New(ByVal reTypes As PublishableItemTypeFlags, ByVal rstrUserObjId As String, ByVal rzGroupIds As KeyList)
        Types = reTypes
        UserObjId = rstrUserObjId
        GroupIds = rzGroupIds
    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel
        Return ServerRequest.DBAccessLevel.Read
    End Function

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo,
                   ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub
    Public Sub New(ByVal rzSO As SerializedObject)
        UserObjId = rzSO.GetString(0)
        Types = CType(rzSO.GetInt(1), PublishableItemTypeFlags)
        ' This constructor stores the group ids as given, so they may be Nothing, unlike the owner
        ' list of the owned-items request. Both optional positions are therefore checked for null
        ' before they are rebuilt.
        If Not rzSO.IsNull(2) Then
            GroupIds = New KeyList(rzSO.GetSO(2))
        End If
        If Not rzSO.IsNull(3) Then
            PublishableItems = New PublishableItemCollection(rzSO.GetSO(3))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing,
                                    New Object() {UserObjId, Types, GroupIds, PublishableItems})

    End Function
End Class
