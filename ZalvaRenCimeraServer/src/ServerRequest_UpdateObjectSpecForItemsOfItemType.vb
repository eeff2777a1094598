Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Updates the object specs of every item of one ItemType. The two flags pick which kind of object
''' gets updated.
''' </summary>
<Serializable()>
Public Class ServerRequest_UpdateObjectSpecForItemsOfItemType
    Inherits ServerRequest

    '*** Define properties
    Public ItemTypeObjId As String 'This is the ItemType ObjId.
    Public UpdateCIorStem As Boolean 'This tells us where to update the ObjectSpec(s)
    Public UpdateCIV As Boolean 'This tells us where to update the ObjectSpec(s)

    '*** Define methods.

    '--- "Client" Constructor ---

    Public Sub New(ByVal rstrItemTypeObjId As String, ByVal rblnUpdateCIorStem As Boolean, ByVal rblnUpdateCIV As Boolean)
        'This CLIENT Constructor will be used by the Client Invokation Constructor ServerRequest_UpdateObjectSpecForItemsOfItemType().

        Me.ItemTypeObjId = rstrItemTypeObjId
        Me.UpdateCIorStem = rblnUpdateCIorStem
        Me.UpdateCIV = rblnUpdateCIV

        'Do we need to Call my Super Class? No. Explicit Arg-less call is implied. 

    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel

        ' Shared update, even though many items can be touched.
        Return DBAccessLevel.SharedUpdate

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Reads indexes 0 to 2 in the order SerializeObject writes them.
    ''' </summary>
    Sub New(ByVal rzSO As ZalvaRen.Cimera.Common.SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize my class-level fields (in the right sequence)
        Me.ItemTypeObjId = rzSO.GetString(0)
        ' The flags are read back as strings. CType to Boolean accepts "True" or "False" in any
        ' case, or a number, where any value but zero is True.
        Me.UpdateCIorStem = CType(rzSO.GetString(1), Boolean)
        Me.UpdateCIV = CType(rzSO.GetString(2), Boolean)

    End Sub

    ''' <summary>
    ''' The order ItemTypeObjId, UpdateCIorStem, UpdateCIV must match indexes 0, 1 and 2 in the
    ''' reading constructor.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.ItemTypeObjId, Me.UpdateCIorStem, Me.UpdateCIV})
        Return rzSO

    End Function

End Class
