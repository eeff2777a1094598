Imports System.Runtime.Serialization

Imports ZalvaRen.Cimera.Common

''' <summary>
''' Transaction log query. The client constructor leaves Results as Nothing, and both serialization
''' paths allow it to stay null.
''' </summary>
<Serializable()>
Public Class ServerRequest_TransactionQuery
    Inherits QueryServerRequest

    '*** Define properties
    Public Query As TransactionLogQuery
    Public Results As ActivityCollection

    'We are going to create 2 "New" constructors:
    '(1) A "Client" Constructor used by the Client
    '(2) A "Server" Constructor used by the Serialization Constructor (ServerRequest_TransactionQuery()).
    'Why? Symmetry in between the 2 ServerRequest_TransactionQuery classes.

    '--- "Client" Constructor ---

    Public Sub New(ByVal rzQuery As TransactionLogQuery)
        'This CLIENT Constructor will be used by the Client Invokation Constructor ServerRequest_TransactionQuery()

        Me.Query = rzQuery

        'Do we need to Call our Super Class? No. Explicit Arg-less call is implied. 

    End Sub

    Public Overrides Function DBAccessRequired() As ServerRequest.DBAccessLevel

        ' A query only reads, so only Read access is requested.
        Return DBAccessLevel.Read

    End Function

    '--- "Serialization" Constructor & SerializeObject ---

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' Query is required at index 0. Results at index 1 may be null.
    ''' </summary>
    Sub New(ByVal rzSO As SerializedObject)
        'This is the SERVER Serialization Constructor. It will call the SERVER Constructor.

        'Deserialize my class-level fields (in the right sequence)
        Me.Query = New TransactionLogQuery(rzSO.GetSO(0))

        'Deserialize Results if not null
        If Not rzSO.IsNull(1) Then
            Me.Results = New ActivityCollection(rzSO.GetSO(1))
        End If

    End Sub

    ''' <summary>
    ''' The array order fixes the indexes the reader uses: Query at 0, Results at 1. Results is
    ''' written even when Nothing, and the reader checks IsNull(1) for that case.
    ''' </summary>
    Public Overrides Function SerializeObject() As ZalvaRen.Cimera.Common.SerializedObject

        'We need to create a SerializedObject, add child serialized items, then return it.

        'Create a SerializedObject (class-level Serialization).
        Dim rzSO As New SerializedObject(Me.GetType.Name, Nothing, {Query, Results})
        Return rzSO

    End Function

End Class
