Imports ZalvaRen.Cimera.Common
Imports System.Runtime.Serialization

''' <summary>
''' Adds no fields to ServerRequest_UpdateCI, so its distinct type name is all that tells it apart
''' in a batch.
''' </summary>
<Serializable()>
Public Class ServerRequest_UpdateCI_Silent
    Inherits ServerRequest_UpdateCI

    '*** Define methods

    '--- "Client" Constructor ---

    Public Sub New(ByVal rzCIToUpdate As CIObject)
        'This CLIENT Constructor will be used by the Client Invokation Constructor ServerRequest_UpdateCI_Silent().

        'Store my properties
        MyBase.New(rzCIToUpdate)

    End Sub

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' The nested base object holds both CI fields and is read by ServerRequest_UpdateCI.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Pass base Serialized Object to my SUPER CLASS.
        MyBase.New(rzSO.SerializedBaseClass)

    End Sub

    ''' <summary>
    ''' Nests the base output, so the reading constructor must pass SerializedBaseClass back to the
    ''' base.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, MyBase.SerializeObject)

        'Return the serialized object.
        Return rzSO

    End Function

End Class
