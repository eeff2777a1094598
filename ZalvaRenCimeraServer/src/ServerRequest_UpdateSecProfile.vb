Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Updates a ResourceAccessProfile. Generic update handling reaches it through
''' IServerRequestUpdate.UpdatedObject.
''' </summary>
<Serializable()>
Public Class ServerRequest_UpdateSecProfile
    Inherits ServerRequest
    Implements IServerRequestUpdate

    '*** Define properties
    Public UpdatedProfile As ResourceAccessProfile
    ''' <summary>
    ''' Private, so it can only be reached through the IServerRequestUpdate interface, not on the
    ''' class itself.
    ''' </summary>
    Private ReadOnly Property UpdatedObject As CimeraObject Implements IServerRequestUpdate.UpdatedObject
        'Implement interface property.
        'Note that this property doesn't take an index.
        Get
            Return Me.UpdatedProfile
        End Get
    End Property


    'We are going to create 2 "New" constructors:
    '(1) A "Client" Constructor used by the Client
    '(2) A "Server" Constructor used by the Serialization Constructor (ServerRequest_UpdateSecProfile()).
    'Why? Symmetry in between the 2 ServerRequest_UpdateSecProfile classes.

    '--- "Client" Constructor ---

    Public Sub New(ByVal rzUpdatedProfile As ResourceAccessProfile)
        'This CLIENT Constructor will be used by the Client Invokation Constructor ServerRequest_UpdateSecProfile()

        Me.UpdatedProfile = rzUpdatedProfile

        'Do we need to Call our Super Class? No. Explicit Arg-less call is implied. 

    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel

        ' Exclusive update, the same level the group, user and role requests use.
        Return DBAccessLevel.ExclusiveUpdate

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' The profile must be present at index 0; no null case is handled here.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize my class-level fields (in the right sequence)
        Me.UpdatedProfile = New ResourceAccessProfile(rzSO.GetSO(0))

    End Sub

    ''' <summary>
    ''' A single child, the profile, written at index 0.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Me.UpdatedProfile})
        Return rzSO

    End Function

End Class
