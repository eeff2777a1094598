Imports ZalvaRen.Cimera.Common

''' <summary>
''' Base of the requests that the query server answers. A request that carries no fields of its
''' own (or whose fields travel only within the process, such as remote file handles) is written
''' as its class name alone.
''' </summary>
<Serializable()>
Public MustInherit Class QueryServerRequest
    Inherits ServerRequest

    Public Sub New()
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing)
    End Function

End Class

''' <summary>
''' Base of the requests that the index query server answers.
''' </summary>
<Serializable()>
Public MustInherit Class IndexQueryServerRequest
    Inherits ServerRequest

    Public Sub New()
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing)
    End Function

End Class

''' <summary>
''' A request that deletes one object. The session raises a Deleted update for the ID once the
''' server has processed it.
''' </summary>
Public Interface IServerRequestDelete
    ReadOnly Property DeletedObjectID() As String
End Interface

''' <summary>
''' The data manager of one database, handed to the request processors and the exit routines.
''' Values always travel as parameters (@p0, @p1, ... in the order given).
''' </summary>
Public Interface ICimeraDataManager
    ReadOnly Property CimeraDb() As CimeraDb
    ReadOnly Property CacheLevel() As Integer
    Function NewCommand(ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As System.Data.IDbCommand
    Sub BeginTransaction()
    Sub CommitTransaction()
    Sub RollbackTransaction()
End Interface
