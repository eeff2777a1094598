Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' How to reach one database: its kind, how to connect, the connection string and the
''' accounts, as a Database entry of CimeraDB.config holds them.
''' </summary>
<Serializable()>
Public Class DbInfo
    Implements ICimeraSerializable, ISerializable

    ''' <summary>
    ''' SerializeObject stores the member's number, and the SerializedObject constructor casts it
    ''' back. Reordering or inserting members would therefore change what stored values mean (Access
    ''' = 0, SQLServer = 1, SQLite = 2).
    ''' </summary>
    Public Enum DBSystemType
        ''' <summary>A Jet/.mdb file (DBType "JET" or "ACCESS").</summary>
        Access
        SQLServer
        SQLite
    End Enum

    ''' <summary>
    ''' These are also stored and read back by number: DSN = 0, OLEDB = 1, SqlClient = 2, Native =
    ''' 3. Only appending a member keeps existing serialized values meaning the same thing.
    ''' </summary>
    Public Enum DBConnectionType
        DSN
        OLEDB
        SqlClient
        ''' <summary>The database's own .NET provider (for SQLite: Mono.Data.Sqlite).</summary>
        Native
    End Enum

    ''' <summary>
    ''' Only the first constructor assigns the fields, and the other constructors all pass through
    ''' it. Nothing public can change them afterwards.
    ''' </summary>
    Private mstrID As String
    Private meDBType As DBSystemType
    Private meConnectionType As DBConnectionType
    Private mblnUnicode As Boolean
    Private mstrConnectionString As String
    Private mstrOwner As String
    Private mstrPluginsMasterDir As String
    Private mstrUpdateUserid As String
    Private mstrUpdatePassword As String
    Private mstrQueryUserid As String
    Private mstrQueryPassword As String
    Private mstrItemLibrary As String

    ''' <summary>
    ''' Values are kept as passed, with no checks. A Nothing string stays Nothing and is returned by
    ''' its accessor.
    ''' </summary>
    Public Sub New(ByVal rstrID As String, ByVal reDBType As DBSystemType, ByVal reConnectionType As DBConnectionType, ByVal rblnUnicode As Boolean,
                   ByVal rstrConnectionString As String, ByVal rstrOwner As String, ByVal rstrPluginsMasterDir As String,
                   ByVal rstrUpdateUserid As String, ByVal rstrUpdatePassword As String, ByVal rstrQueryUserid As String,
                   ByVal rstrQueryPassword As String, ByVal rstrItemLibrary As String)
        mstrID = rstrID
        meDBType = reDBType
        meConnectionType = reConnectionType
        mblnUnicode = rblnUnicode
        mstrConnectionString = rstrConnectionString
        mstrOwner = rstrOwner
        mstrPluginsMasterDir = rstrPluginsMasterDir
        mstrUpdateUserid = rstrUpdateUserid
        mstrUpdatePassword = rstrUpdatePassword
        mstrQueryUserid = rstrQueryUserid
        mstrQueryPassword = rstrQueryPassword
        mstrItemLibrary = rstrItemLibrary
    End Sub

    ''' <summary>
    ''' Reads the attributes of a Database element; missing attributes are empty.
    ''' </summary>
    Public Sub New(ByVal rzElement As XmlElement)
        ' A missing attribute reads as "" here. Unicode is True only for the text True in any
        ' case, so "1" or "yes" give False. An empty or unknown DBType makes ParseDBType throw, so
        ' the element cannot be read.
        Me.New(rzElement.GetAttribute("ID"), ParseDBType(rzElement.GetAttribute("DBType")),
               ParseConnectionType(rzElement.GetAttribute("ConnectionType")),
               String.Equals(rzElement.GetAttribute("Unicode"), "True", StringComparison.OrdinalIgnoreCase),
               rzElement.GetAttribute("ConnectionString"), rzElement.GetAttribute("Owner"), rzElement.GetAttribute("PluginsMasterDir"),
               rzElement.GetAttribute("UpdateUserid"), rzElement.GetAttribute("UpdatePassword"), rzElement.GetAttribute("QueryUserid"),
               rzElement.GetAttribute("QueryPassword"), rzElement.GetAttribute("ItemLibrary"))
    End Sub

    Private Shared Function ParseDBType(ByVal rstrDBType As String) As DBSystemType
        ' JET is a second name for Access. Other text is matched against the member names ignoring
        ' case, so "sqlite" gives SQLite. Enum.Parse also accepts a number, so "1" gives
        ' SQLServer.
        If String.Equals(rstrDBType, "JET", StringComparison.OrdinalIgnoreCase) Then Return DBSystemType.Access
        Return CType([Enum].Parse(GetType(DBSystemType), rstrDBType, True), DBSystemType)
    End Function

    ''' <summary>
    ''' An empty ConnectionType means the database's own provider.
    ''' </summary>
    Private Shared Function ParseConnectionType(ByVal rstrConnectionType As String) As DBConnectionType
        ' VB string equality treats Nothing as "", so both an absent value and an empty value
        ' select Native.
        If rstrConnectionType = "" Then Return DBConnectionType.Native
        ' Member names match ignoring case, so "oledb" gives OLEDB. An unknown name makes
        ' Enum.Parse throw ArgumentException.
        Return CType([Enum].Parse(GetType(DBConnectionType), rstrConnectionType, True), DBConnectionType)
    End Function

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slots are read by position. Slot 0 is ID, 1 is DBType, 2 is ConnectionType, 3 is
        ' Unicode, 4 is ConnectionString, 5 is Owner, 6 is PluginsMasterDir, 7 is UpdateUserid, 8
        ' is UpdatePassword, 9 is QueryUserid, 10 is QueryPassword and 11 is ItemLibrary. This
        ' must stay in the same order as the values in SerializeObject.
        Me.New(rzSO.GetString(0), CType(rzSO.GetInt(1), DBSystemType), CType(rzSO.GetInt(2), DBConnectionType), rzSO.GetBoolean(3),
               rzSO.GetString(4), rzSO.GetString(5), rzSO.GetString(6), rzSO.GetString(7), rzSO.GetString(8), rzSO.GetString(9),
               rzSO.GetString(10), rzSO.GetString(11))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' For .NET serialization, GetObjectData stores the whole object as one string under
        ' "BASE". This constructor rebuilds a SerializedObject from that string, so both routes
        ' share one slot layout.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

#Region " Accessors "
    Public ReadOnly Property ID() As String
        Get
            Return mstrID
        End Get
    End Property

    Public ReadOnly Property DBType() As DBSystemType
        Get
            Return meDBType
        End Get
    End Property

    Public ReadOnly Property ConnectionType() As DBConnectionType
        Get
            Return meConnectionType
        End Get
    End Property

    Public ReadOnly Property Unicode() As Boolean
        Get
            Return mblnUnicode
        End Get
    End Property

    Public ReadOnly Property ConnectionString() As String
        Get
            Return mstrConnectionString
        End Get
    End Property

    Public ReadOnly Property Owner() As String
        Get
            Return mstrOwner
        End Get
    End Property

    Public ReadOnly Property PluginsMasterDir() As String
        Get
            Return mstrPluginsMasterDir
        End Get
    End Property

    Public ReadOnly Property UpdateUserid() As String
        Get
            Return mstrUpdateUserid
        End Get
    End Property

    Public ReadOnly Property UpdatePassword() As String
        Get
            Return mstrUpdatePassword
        End Get
    End Property

    Public ReadOnly Property QueryUserid() As String
        Get
            Return mstrQueryUserid
        End Get
    End Property

    Public ReadOnly Property QueryPassword() As String
        Get
            Return mstrQueryPassword
        End Get
    End Property

    Public ReadOnly Property ItemLibrary() As String
        Get
            Return mstrItemLibrary
        End Get
    End Property
#End Region

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' The values follow the slot order that the SerializedObject constructor reads. The two
        ' enums go in as their numbers and are cast back on reading.
        Return New SerializedObject(GetType(DbInfo).Name, Nothing, mstrID, meDBType, meConnectionType, mblnUnicode, mstrConnectionString, mstrOwner,
                                    mstrPluginsMasterDir, mstrUpdateUserid, mstrUpdatePassword, mstrQueryUserid, mstrQueryPassword, mstrItemLibrary)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' Only the string form of SerializeObject is written. The protected constructor reads that
        ' same key back, so the key name must stay the same in both places.
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
