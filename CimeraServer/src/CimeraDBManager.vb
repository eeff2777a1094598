Imports System.IO
Imports System.Data
Imports Mono.Data.Sqlite
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The data manager of one database: its SQLite connection, transactions, cache level and number
''' sequences. One request batch at a time works on a database (callers hold SyncRoot), since a
''' SQLite connection serves one thread.
''' </summary>
Public Class CimeraDBManager
    Implements ICimeraDataManager

#Region " Declarations "
    Private mzCimeraDb As CimeraDb
    Private mzConnection As SqliteConnection
    Private mzTransaction As SqliteTransaction
    Private meStatus As CimeraServiceStatus = CimeraServiceStatus.Stopped
    Public ReadOnly SyncRoot As New Object
    ''' <summary>The state of this database's job scheduler, which the scheduler keeps.</summary>
    Public SchedulerStatus As CimeraServiceStatus = CimeraServiceStatus.Stopped
#End Region

    Public Sub New(ByVal rzCimeraDb As CimeraDb)
        mzCimeraDb = rzCimeraDb
    End Sub

#Region " Accessors "
    ''' <summary>The SQLite file of the database.</summary>
    Public ReadOnly Property DataSource() As String
        Get
            Return CimeraServerSettings.ResolvePath(CimeraDBConfig.DataSourceOf(mzCimeraDb.MainDb.ConnectionString))
        End Get
    End Property

    Public ReadOnly Property ItemLibraryDir() As String
        Get
            Return CimeraServerSettings.ResolvePath(mzCimeraDb.GetItemLibrary())
        End Get
    End Property

    Public ReadOnly Property PlugInsDir() As String
        Get
            Return CimeraServerSettings.ResolvePath(mzCimeraDb.GetPluginsMasterDir)
        End Get
    End Property

    Public ReadOnly Property CimeraDb() As CimeraDb Implements ICimeraDataManager.CimeraDb
        Get
            Return mzCimeraDb
        End Get
    End Property

    Public ReadOnly Property Status() As CimeraServiceStatus
        Get
            Return meStatus
        End Get
    End Property

    Public ReadOnly Property CacheLevel() As Integer Implements ICimeraDataManager.CacheLevel
        Get
            SyncLock SyncRoot
                Using lzCmd As IDbCommand = NewCommand("SELECT CacheLevel FROM DBInfo")
                    Return CInt(lzCmd.ExecuteScalar())
                End Using
            End SyncLock
        End Get
    End Property
#End Region

#Region " Start and stop "
    ''' <summary>
    ''' Opens the database, creating its file from the shipped schema and seed scripts when the
    ''' file does not exist yet.
    ''' </summary>
    Public Function Start(ByRef rzErr As ErrorInfo) As Integer
        Try
            SyncLock SyncRoot
                If mzConnection IsNot Nothing Then
                    meStatus = CimeraServiceStatus.RUNNING
                    Return RC_OK
                End If
                If mzCimeraDb.MainDb.DBType <> DbInfo.DBSystemType.SQLite Then Throw New NotSupportedException("Only SQLite databases are served here; " & mzCimeraDb.DBID & " is " & mzCimeraDb.MainDb.DBType.ToString)
                Dim lstrFile As String = DataSource
                Dim lblnCreate As Boolean = Not File.Exists(lstrFile)
                If lblnCreate Then Directory.CreateDirectory(Path.GetDirectoryName(lstrFile))
                mzConnection = New SqliteConnection("Data Source=" & lstrFile)
                mzConnection.Open()
                ' Another process (a second client in LOCAL mode) may hold the file for a moment.
                Execute("PRAGMA busy_timeout = 30000")
                If lblnCreate Then CreateDatabase(rzErr)
                If Not String.IsNullOrEmpty(ItemLibraryDir) Then Directory.CreateDirectory(ItemLibraryDir)
                meStatus = CimeraServiceStatus.RUNNING
            End SyncLock
            Return RC_OK
        Catch ex As Exception
            [Stop]()
            Return rzErr.AddError(CimeraServerError.CIS010(mzCimeraDb.DBID, ex))
        End Try
    End Function

    Public Sub [Stop]()
        SyncLock SyncRoot
            If mzTransaction IsNot Nothing Then RollbackTransaction()
            If mzConnection IsNot Nothing Then
                mzConnection.Close()
                mzConnection.Dispose()
                mzConnection = Nothing
            End If
            meStatus = CimeraServiceStatus.Stopped
        End SyncLock
    End Sub

    Public Sub Pause()
        If meStatus = CimeraServiceStatus.RUNNING Then meStatus = CimeraServiceStatus.Paused
    End Sub

    ''' <summary>
    ''' Runs the schema and seed scripts and stores the starter objects (the system's own item
    ''' types, lifecycle, status, link, role and user, an example item type and bucket) that
    ''' CimeraStarterObjects.xml holds in the XML form of CimeraXMLSerializer; one that cannot be
    ''' read is left out with a warning. Each user of the seed without a User object gets one.
    ''' </summary>
    Private Sub CreateDatabase(ByVal rzErr As ErrorInfo)
        BeginTransaction()
        Try
            For Each lstrScript As String In New String() {"CimeraSchema.sql", "CimeraSeed.sql"}
                Execute(File.ReadAllText(Path.Combine(CimeraServerSettings.ShippedDatabaseDir, lstrScript)))
            Next
            Dim ldomObjects As New Xml.XmlDocument With {.XmlResolver = Nothing, .PreserveWhitespace = True}
            ldomObjects.Load(Path.Combine(CimeraServerSettings.ShippedDatabaseDir, "CimeraStarterObjects.xml"))
            For Each lxelObject As Xml.XmlElement In ldomObjects.DocumentElement.SelectNodes("SO")
                Try
                    Dim lzObject As CacheObject = CacheObject.GetCacheObject(New XMLSerializedObject(lxelObject))
                    If TypeOf lzObject Is User Then ServerStore.SaveUserSecurity(Me, CType(lzObject, User), Nothing)
                    ServerStore.SaveCacheObject(Me, lzObject)
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidCastException
                    rzErr.AddError(CimeraServerError.CIS013(lxelObject.GetAttribute("Class"), ex))
                End Try
            Next
            For Each lzRow As Object() In ReadRows("SELECT UserObjectID, Userid, IsAdministrator, IsEnabled FROM UserSecurity WHERE UserObjectID NOT IN (SELECT ObjectID FROM CacheObjects)")
                Dim lblnAdministrator As Boolean = CLng(lzRow(2)) <> 0
                ServerStore.SaveCacheObject(Me, New User(CStr(lzRow(0)), CStr(lzRow(1)), CStr(lzRow(1)), "", "", "", "", "", "", "", "", "", "",
                                                         lblnAdministrator, CLng(lzRow(3)) <> 0, User.eAccessLevel.FullAccess, 0))
            Next
            CommitTransaction()
        Catch
            RollbackTransaction()
            Throw
        End Try
    End Sub
#End Region

#Region " Commands and transactions "
    Public Function NewCommand(ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As IDbCommand Implements ICimeraDataManager.NewCommand
        Dim lzCmd As New SqliteCommand(rstrSQL, mzConnection, mzTransaction)
        If rzValues IsNot Nothing Then
            For lintIndex As Integer = 0 To rzValues.Length - 1
                lzCmd.Parameters.AddWithValue("@p" & lintIndex, If(rzValues(lintIndex), DBNull.Value))
            Next
        End If
        Return lzCmd
    End Function

    Public Sub BeginTransaction() Implements ICimeraDataManager.BeginTransaction
        mzTransaction = mzConnection.BeginTransaction()
    End Sub

    Public Sub CommitTransaction() Implements ICimeraDataManager.CommitTransaction
        mzTransaction.Commit()
        mzTransaction.Dispose()
        mzTransaction = Nothing
    End Sub

    Public Sub RollbackTransaction() Implements ICimeraDataManager.RollbackTransaction
        If mzTransaction Is Nothing Then Return
        mzTransaction.Rollback()
        mzTransaction.Dispose()
        mzTransaction = Nothing
    End Sub

    ''' <summary>
    ''' Raises the database's cache level by one and returns the new level; every changed cache
    ''' object is stamped with it.
    ''' </summary>
    Public Function NextCacheLevel() As Integer
        Using lzCmd As IDbCommand = NewCommand("UPDATE DBInfo SET CacheLevel = CacheLevel + 1")
            lzCmd.ExecuteNonQuery()
        End Using
        Using lzCmd As IDbCommand = NewCommand("SELECT CacheLevel FROM DBInfo")
            Return CInt(lzCmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' The next number of a named sequence, starting at 1.
    ''' </summary>
    Public Function NextNumber(ByVal rstrKeyName As String) As Integer
        Using lzCmd As IDbCommand = NewCommand("INSERT OR IGNORE INTO Counters (KeyName, NextNumber) VALUES (@p0, 1)", rstrKeyName)
            lzCmd.ExecuteNonQuery()
        End Using
        Dim lintNumber As Integer
        Using lzCmd As IDbCommand = NewCommand("SELECT NextNumber FROM Counters WHERE KeyName = @p0", rstrKeyName)
            lintNumber = CInt(lzCmd.ExecuteScalar())
        End Using
        Using lzCmd As IDbCommand = NewCommand("UPDATE Counters SET NextNumber = NextNumber + 1 WHERE KeyName = @p0", rstrKeyName)
            lzCmd.ExecuteNonQuery()
        End Using
        Return lintNumber
    End Function

    ''' <summary>
    ''' Runs a query and returns its rows, each as an array of column values.
    ''' </summary>
    Public Function ReadRows(ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As List(Of Object())
        Dim lzRows As New List(Of Object())
        Using lzCmd As IDbCommand = NewCommand(rstrSQL, rzValues)
            Using lzReader As IDataReader = lzCmd.ExecuteReader()
                While lzReader.Read()
                    Dim lzRow(lzReader.FieldCount - 1) As Object
                    lzReader.GetValues(lzRow)
                    For lintIndex As Integer = 0 To lzRow.Length - 1
                        If TypeOf lzRow(lintIndex) Is DBNull Then lzRow(lintIndex) = Nothing
                    Next
                    lzRows.Add(lzRow)
                End While
            End Using
        End Using
        Return lzRows
    End Function

    Public Function Execute(ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As Integer
        Using lzCmd As IDbCommand = NewCommand(rstrSQL, rzValues)
            Return lzCmd.ExecuteNonQuery()
        End Using
    End Function
#End Region

End Class
