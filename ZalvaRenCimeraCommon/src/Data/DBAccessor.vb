Imports System.Data.Common
Imports System.IO

''' <summary>
''' A connection to the database a DbInfo describes, with its commands, queries and one
''' transaction at a time. The provider is looked up by name: SQLite through Mono.Data.Sqlite,
''' Access and OLEDB through System.Data.OleDb, SQL Server through System.Data.SqlClient.
''' </summary>
Public Class DBAccessor

    Public Enum ConnectionMode
        ''' <summary>One connection, opened by Connect and kept until Disconnect.</summary>
        Singleton
    End Enum

    Private mzDbInfo As DbInfo
    Private meConnectionMode As ConnectionMode
    Private mzConnection As DbConnection
    Private mzTransaction As DbTransaction

    Public Sub New(ByVal rzDbInfo As DbInfo, ByVal reConnectionMode As ConnectionMode)
        mzDbInfo = rzDbInfo
        meConnectionMode = reConnectionMode
    End Sub

    Private Function ProviderName() As String
        Select Case True
            Case mzDbInfo.DBType = DbInfo.DBSystemType.SQLite
                Return "Mono.Data.Sqlite"
            Case mzDbInfo.DBType = DbInfo.DBSystemType.SQLServer AndAlso mzDbInfo.ConnectionType <> DbInfo.DBConnectionType.OLEDB
                Return "System.Data.SqlClient"
            Case Else
                Return "System.Data.OleDb"
        End Select
    End Function

    Public Function Connect(ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim strConnectionString As String = mzDbInfo.ConnectionString
            ' SQLite opens its file natively, where a Windows path separator is not mapped.
            If mzDbInfo.DBType = DbInfo.DBSystemType.SQLite AndAlso Path.DirectorySeparatorChar <> "\"c Then
                strConnectionString = strConnectionString.Replace("\"c, Path.DirectorySeparatorChar)
            End If
            mzConnection = DbProviderFactories.GetFactory(ProviderName()).CreateConnection()
            mzConnection.ConnectionString = strConnectionString
            mzConnection.Open()
            Return RC_OK
        Catch ex As Exception
            mzConnection = Nothing
            Return rzErr.AddError(DatabaseError("Connect " & mzDbInfo.ID, "", ex))
        End Try
    End Function

    Public Sub Disconnect(ByRef rzErr As ErrorInfo)
        Try
            If mzTransaction IsNot Nothing Then mzTransaction.Rollback()
            If mzConnection IsNot Nothing Then mzConnection.Close()
        Catch ex As Exception
            rzErr.AddError(DatabaseError("Disconnect " & mzDbInfo.ID, "", ex))
        Finally
            mzTransaction = Nothing
            mzConnection = Nothing
        End Try
    End Sub

    Public Function StartTransaction(ByRef rzErr As ErrorInfo) As Integer
        Try
            mzTransaction = mzConnection.BeginTransaction()
            Return RC_OK
        Catch ex As Exception
            Return rzErr.AddError(DatabaseError("StartTransaction", "", ex))
        End Try
    End Function

    Public Function CommitTransaction(ByRef rzErr As ErrorInfo) As Integer
        Try
            mzTransaction.Commit()
            mzTransaction = Nothing
            Return RC_OK
        Catch ex As Exception
            Return rzErr.AddError(DatabaseError("CommitTransaction", "", ex))
        End Try
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows. With rblnIgnoreErrors a failing statement is only a
    ''' warning. rstrContext names the caller in the error.
    ''' </summary>
    Public Function ExecuteCommand(ByVal rstrSQL As String, ByVal rblnIgnoreErrors As Boolean, ByVal rstrContext As String, ByRef rzErr As ErrorInfo) As Integer
        Try
            Using zCommand As DbCommand = NewCommand(rstrSQL)
                zCommand.ExecuteNonQuery()
            End Using
            Return RC_OK
        Catch ex As Exception
            If rblnIgnoreErrors Then Return RC_WARNING
            Return rzErr.AddError(DatabaseError(rstrContext, rstrSQL, ex))
        End Try
    End Function

    ''' <summary>
    ''' Runs a query; the caller reads and closes rzDataReader.
    ''' </summary>
    Public Function ExecuteQuery(ByVal rstrSQL As String, ByRef rzDataReader As IDataReader, ByVal rblnIgnoreErrors As Boolean, ByVal rstrContext As String, ByRef rzErr As ErrorInfo) As Integer
        Try
            rzDataReader = NewCommand(rstrSQL).ExecuteReader()
            Return RC_OK
        Catch ex As Exception
            If rblnIgnoreErrors Then Return RC_WARNING
            Return rzErr.AddError(DatabaseError(rstrContext, rstrSQL, ex))
        End Try
    End Function

    Private Function NewCommand(ByVal rstrSQL As String) As DbCommand
        Dim zCommand As DbCommand = mzConnection.CreateCommand()
        zCommand.CommandText = rstrSQL
        zCommand.Transaction = mzTransaction
        Return zCommand
    End Function

    ''' <summary>
    ''' A data adapter of the command's own provider, selecting with that command.
    ''' </summary>
    Public Shared Function GetDataAdapter(ByVal rzCommand As IDbCommand, ByRef rzDataAdapter As IDataAdapter, ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim zAdapter As DbDataAdapter = DbProviderFactories.GetFactory(CType(rzCommand.Connection, DbConnection)).CreateDataAdapter()
            zAdapter.SelectCommand = CType(rzCommand, DbCommand)
            rzDataAdapter = zAdapter
            Return RC_OK
        Catch ex As Exception
            Return rzErr.AddError(DatabaseError("GetDataAdapter", rzCommand.CommandText, ex))
        End Try
    End Function

    Private Shared Function DatabaseError(ByVal rstrContext As String, ByVal rstrSQL As String, ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIM002E", "Database request failed: " & rstrContext, "SQL: " & rstrSQL & vbCrLf & "Exception: " & rzEx.ToString, CimeraError.ErrorClass.ErrDatabase)
    End Function

End Class
