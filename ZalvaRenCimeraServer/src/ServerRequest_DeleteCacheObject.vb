' Carries the ID of a cache object to delete and asks for exclusive update access; the constructor
' upper-cases the ID. The ID is the single string slot of its SerializedObject and is restored
' exactly as written. An ID that was upper-cased before serialization therefore stays upper case.
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Class which represent the server request for Cache Object delete.
''' </summary>
<Serializable()> _
Public Class ServerRequest_DeleteCacheObject
    Inherits ServerRequest

#Region " Declarations "

    Public CacheObjectID As String
#End Region

#Region " Constructors "

    Public Sub New(ByVal rstrCacheObjID As String)
        ' A Nothing argument throws here, because ToUpper is called on it.
        Me.CacheObjectID = rstrCacheObjID.ToUpper
    End Sub

#End Region

#Region " Base Abstract Implementations "

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.ExclusiveUpdate

    End Function
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        Me.CacheObjectID = rzSO.GetString(0)
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        Return New Common.SerializedObject(Me.GetType.Name, Nothing, _
                    New Object() {Me.CacheObjectID})
    End Function

#End Region

End Class
