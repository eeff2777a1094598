Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Updates a Group and its member privileges. The Group travels in the base class; only the
''' privileges are held here.
''' </summary>
<Serializable()>
Public Class ServerRequest_UpdateGroup
    Inherits ServerRequest_UpdateSecurityCacheObject

    'This class is used by the client to tell the server where to update a Member's Group Membership.

    '****************
    '*** PROPERTIES
    '****************

    Public UpdatedGroupPrivs As MemberPrivileges 'This contains the list of Global Privilege Levels assigned to this Member (UserGroup objects).

    '****************
    '*** METHODS
    '****************

    'We're going to create 2 constructors: 1) A "Client" Constructor used by the Client 2) A "Server" Constructor used by the Serialization Constructor (ServerRequest_UpdateGroup(). Why? Symmetry in between the 2 ServerRequest_UpdatePrivs classes.

    '--- "Server" Constructor ---

    Public Sub New(ByVal rzUpdatedGroup As Group, ByVal rzUpdatedGroupPrivs As MemberPrivileges)
        'This SERVER Constructor will be used by the Serialization Constructor ServerRequest_UpdateGroup().

        'Call my super class.
        MyBase.New(rzUpdatedGroup)

        'Store properties.
        Me.UpdatedGroupPrivs = rzUpdatedGroupPrivs

    End Sub

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Only the "BASE" string is read from the SerializationInfo. All field data comes from the
        ' SerializedObject rebuilt from that string.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Expects the layout SerializeObject writes: the base object nested as SerializedBaseClass,
    ''' and the privileges at child index 0.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Pass base Serialized Object to my SUPER CLASS.
        MyBase.New(rzSO.SerializedBaseClass)

        'Deserialize properties.
        Me.UpdatedGroupPrivs = New MemberPrivileges(rzSO.GetSO(0))

    End Sub

    ''' <summary>
    ''' The base object is nested, not merged, so the reading constructor must pass
    ''' SerializedBaseClass to the base. Privileges are child 0, so adding a child ahead of them
    ''' would shift that index.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, MyBase.SerializeObject)

        'At this point we should call the Serialize method on each child object.
        rzSO.Add(Me.UpdatedGroupPrivs)

        'Return the serialized object.
        Return rzSO

    End Function

End Class
