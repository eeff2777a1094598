Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Updates a Role. It adds no fields, so everything it carries lives in the base class.
''' </summary>
<Serializable()>
Public Class ServerRequest_UpdateRole
    Inherits ServerRequest_UpdateSecurityCacheObject

    '*** Define methods

    '--- "Server" Constructor ---

    Public Sub New(ByVal rzUpdatedRole As Role)
        'This SERVER Constructor will be used by the Serialization Constructor ServerRequest_UpdateRole().

        'Call my super class.
        MyBase.New(rzUpdatedRole)

    End Sub

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Only the nested base object is read; this class writes no children of its own.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Pass base Serialized Object to my SUPER CLASS.
        MyBase.New(rzSO.SerializedBaseClass)

    End Sub

    ''' <summary>
    ''' Records the runtime type name around the nested base object, which holds the Role.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, MyBase.SerializeObject)

        'Return the serialized object.
        Return rzSO

    End Function

End Class
