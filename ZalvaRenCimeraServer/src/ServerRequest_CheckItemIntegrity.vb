' Carries an item integrity check: the checks to run, given as flags, and the item ids, item type
' keys and valid link keys to run them over. It also holds an error collection for the results.
' Every key list starts empty, so an omitted constructor argument leaves an empty list rather than
' Nothing. The request round-trips through a SerializedObject with five slots, and the last slot
' may be null when no errors are attached.
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Class which represent the server request for item integrity check.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CheckItemIntegrity
    Inherits ServerRequest

#Region " Declarations "

    Public CheckRequired As ItemIntegrityCheckFlags = ItemIntegrityCheckFlags.None 'A Proper Value Expected From Caller
    Public ItemIds As Common.KeyList = New Common.KeyList
    Public ItemTypeKeys As Common.KeyList = New Common.KeyList
    Public ValidLinkKeys As Common.KeyList = New Common.KeyList
    ''' <summary>
    ''' Left Nothing until it is filled. Serialization writes it as slot 4, and deserialization
    ''' restores it only when that slot is not null.
    ''' </summary>
    Public Errors As ItemIntegrityErrorsCollection 'Control Will Populate These Before Returned
#End Region

#Region " Constructors "

    Public Sub New(ByVal reCheckRequired As ItemIntegrityCheckFlags, _
                   Optional ByVal rzValidLinkKeys As Common.KeyList = Nothing, _
                   Optional ByVal rzItemTypeKeys As Common.KeyList = Nothing, _
                   Optional ByVal rzItemIds As Common.KeyList = Nothing)
        MyBase.New()

        Me.CheckRequired = reCheckRequired

        If Not rzValidLinkKeys Is Nothing Then
            Me.ValidLinkKeys = rzValidLinkKeys
        End If

        If Not rzItemTypeKeys Is Nothing Then
            Me.ItemTypeKeys = rzItemTypeKeys
        End If

        If Not rzItemIds Is Nothing Then
            Me.ItemIds = rzItemIds
        End If

    End Sub
#End Region

#Region " Base Abstract Implementations "

    Public Overrides Function DBAccessRequired() As Server.ServerRequest.DBAccessLevel
        Return DBAccessLevel.Read

    End Function
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' The slot order is flags, item ids, item type keys, valid link keys, then errors. This
        ' differs from the constructor's argument order, so keep it in step with SerializeObject
        ' rather than with the constructor.
        Me.CheckRequired = CType(rzSO.GetInt(0), ItemIntegrityCheckFlags)
        Me.ItemIds = New Common.KeyList(rzSO.GetSO(1))
        Me.ItemTypeKeys = New Common.KeyList(rzSO.GetSO(2))
        Me.ValidLinkKeys = New Common.KeyList(rzSO.GetSO(3))
        If Not rzSO.IsNull(4) Then
            Me.Errors = New ItemIntegrityErrorsCollection(rzSO.GetSO(4))
        End If
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, _
                    New Object() {Me.CheckRequired, Me.ItemIds, Me.ItemTypeKeys, Me.ValidLinkKeys, Me.Errors})
    End Function
#End Region

End Class
