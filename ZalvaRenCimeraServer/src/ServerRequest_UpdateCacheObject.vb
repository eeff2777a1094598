Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Updates one definition or security cache object. The KnownType list and the Select Case in the
''' reading constructor name the same nine types and must be kept in step.
''' </summary>
<Serializable()>
<KnownType(GetType(Bucket))>
<KnownType(GetType(ItemType))>
<KnownType(GetType(LifeCycle))>
<KnownType(GetType(Link))>
<KnownType(GetType(Status))>
<KnownType(GetType(ValidLink))>
<KnownType(GetType(Group))>
<KnownType(GetType(User))>
<KnownType(GetType(Role))>
Public Class ServerRequest_UpdateCacheObject
    Inherits ServerRequest

    Public UpdatedCacheObject As CacheObject

    'We are going to create 2 "New" constructors:
    '(1) A "Client" Constructor used by the Client
    '(2) A "Server" Constructor used by the Serialization Constructor (ServerRequest_UpdateCacheObject()).
    'Why? Symmetry in between the 2 ServerRequest_UpdateCacheObject classes.

    '--- "Client" Constructor ---

    Public Sub New(ByVal rzUpdatedCacheObject As CacheObject)
        'This CLIENT Constructor will be used by the Client Invokation Constructor ServerRequest_UpdateCacheObject()

        Me.UpdatedCacheObject = rzUpdatedCacheObject

        'Do we need to Call our Super Class? No. Explicit Arg-less call is implied. 

    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel

        ' Requests exclusive update access, not shared, for any definition or security object.
        Return DBAccessLevel.ExclusiveUpdate

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        Dim rzChildSO As SerializedObject = rzSO.GetSO(0)
        ' Dispatches on the recorded class name. A name with no matching case leaves
        ' UpdatedCacheObject as Nothing, with no error raised.
        Select Case rzChildSO.ClassName
            Case GetType(Bucket).Name : Me.UpdatedCacheObject = New Bucket(rzChildSO)
            Case GetType(ItemType).Name : Me.UpdatedCacheObject = New ItemType(rzChildSO)
            Case GetType(LifeCycle).Name : Me.UpdatedCacheObject = New LifeCycle(rzChildSO)
            Case GetType(Link).Name : Me.UpdatedCacheObject = New Link(rzChildSO)
            Case GetType(Status).Name : Me.UpdatedCacheObject = New Status(rzChildSO)
            Case GetType(ValidLink).Name : Me.UpdatedCacheObject = New ValidLink(rzChildSO)
            Case GetType(Group).Name : Me.UpdatedCacheObject = New Group(rzChildSO)
            Case GetType(User).Name : Me.UpdatedCacheObject = New User(rzChildSO)
            Case GetType(Role).Name : Me.UpdatedCacheObject = New Role(rzChildSO)
        End Select

    End Sub

    ''' <summary>
    ''' The cache object is the only child, at index 0, which is where the reading constructor
    ''' looks.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.UpdatedCacheObject})
        Return rzSO

    End Function

End Class
