''' <summary>
''' Class which represent the server request for group create.
''' </summary>
<Serializable()> _
Public Class ServerRequest_CreateGroup
    Inherits ServerRequest_CreateSecurityCacheObject

#Region " Declarations "

    ''' <summary>
    ''' Privileges for the new group, kept alongside the group that the base class holds.
    ''' </summary>
    Public NewGroupPrivs As Common.MemberPrivileges

#End Region

#Region " Constructors "

    Public Sub New(ByVal rzNewGroup As Common.Group, ByVal rzNewGroupPrivs As Common.MemberPrivileges)
        MyBase.New(rzNewGroup)
        Me.NewGroupPrivs = rzNewGroupPrivs
    End Sub
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New Common.SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As Common.SerializedObject)
        ' The base part is rebuilt first from the nested base segment. This class's own slot 0
        ' then supplies the privileges.
        MyBase.New(rzSO.SerializedBaseClass)

        Me.NewGroupPrivs = New Common.MemberPrivileges(rzSO.GetSO(0))

    End Sub

    Public Overrides Function SerializeObject() As Common.SerializedObject
        ' Nests the base class's serialized form as the parent segment, which is what the
        ' deserializing constructor reads through SerializedBaseClass.
        Return New Common.SerializedObject(Me.GetType.Name, MyBase.SerializeObject, _
                    {Me.NewGroupPrivs})
    End Function

#End Region

End Class
