''' <summary>
''' Class which represent the server request for Role create.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CreateRole
    Inherits ServerRequest_CreateSecurityCacheObject

    Public Sub New(ByVal rzNewRole As Common.Role)
        ' All state lives in the base class, which stores the role as its cache object.
        MyBase.New(rzNewRole)
    End Sub

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        ' Adds an empty slot array, so all the content sits in the nested base segment that the
        ' deserializing constructor reads back.
        Return New Common.SerializedObject(Me.GetType.Name, MyBase.SerializeObject, New Object() {})
    End Function

#End Region

End Class
