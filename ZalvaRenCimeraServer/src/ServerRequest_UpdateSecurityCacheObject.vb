Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Shared base for group, user and role updates. MustInherit, so only those subclasses are ever
''' sent.
''' </summary>
<Serializable()>
<KnownType(GetType(Group))>
<KnownType(GetType(User))>
<KnownType(GetType(Role))>
Public MustInherit Class ServerRequest_UpdateSecurityCacheObject
    Inherits ServerRequest

    '*** Define properties
    Public UpdatedCacheObject As CacheObject 'This is the updated Group, User or Role.


    '*** Define methods

    '--- "Client" Constructor ---

    Public Sub New(ByVal rzUpdatedCacheObject As CacheObject)
        'This CLIENT Constructor will be used by ServerRequest_UpdateGroup(),  ServerRequest_UpdateUser() and ServerRequest_UpdateRole()

        'Allocate my properties.
        Me.UpdatedCacheObject = rzUpdatedCacheObject

    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel

        Return DBAccessLevel.ExclusiveUpdate

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        'I have created a empty Constructor on ServerRequest_UpdateSecurityCacheObject() to avoid the compile error.
        'It will never be called.
    End Sub

    ''' <summary>
    ''' Protected. Subclasses pass their nested SerializedBaseClass here, with the cache object as
    ''' child 0.
    ''' </summary>
    Protected Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will be called by ServerRequest_UpdateGroup(), ServerRequest_UpdateUser() and ServerRequest_UpdateRole()

        'Deserialize properties.
        Dim rzChildSO As SerializedObject = rzSO.GetSO(0)
        ' A class name that is not Group, User or Role leaves UpdatedCacheObject as Nothing.
        Select Case rzChildSO.ClassName
            Case GetType(Group).Name : Me.UpdatedCacheObject = New Group(rzChildSO)
            Case GetType(User).Name : Me.UpdatedCacheObject = New User(rzChildSO)
            Case GetType(Role).Name : Me.UpdatedCacheObject = New Role(rzChildSO)
        End Select

    End Sub

    ''' <summary>
    ''' The name is fixed rather than Me.GetType.Name, so the nested base entry keeps the same name
    ''' under every subclass.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject
        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject("ServerRequest_UpdateSecurityCacheObject", Nothing, {Me.UpdatedCacheObject})
        Return rzSO

    End Function

End Class
