Imports System.IO
Imports System.Xml

''' <summary>
''' One Database entry of CimeraDB.config, with the attributes the installer writes.
''' </summary>
Public Class CimeraDBConfigEntry

    Public ID As String
    Public DBType As String
    Public ConnectionString As String
    Public ItemLibrary As String
    Public PluginsMasterDir As String
    Public IndexDir As String
    Public Description As String
    Public Enabled As Boolean
    Public Indexed As Boolean

    ''' <summary>
    ''' The SQLite file named by the Data Source part of the connection string.
    ''' </summary>
    Public ReadOnly Property DataSource() As String
        Get
            For Each lstrPart As String In ConnectionString.Split(";"c)
                Dim lintEquals As Integer = lstrPart.IndexOf("="c)
                If lintEquals > 0 AndAlso lstrPart.Substring(0, lintEquals).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return CimeraServerSettings.ResolvePath(lstrPart.Substring(lintEquals + 1).Trim)
                End If
            Next
            Return ""
        End Get
    End Property

End Class

''' <summary>
''' Reads CimeraDB.config (root Databases, one Database element per database). When the server
''' folder has no config yet, the starter config shipped with the server is copied there.
''' </summary>
Public NotInheritable Class CimeraDBConfig

    Private Sub New()
    End Sub

    Public Shared Function Load() As List(Of CimeraDBConfigEntry)
        Dim lstrConfig As String = CimeraServerSettings.ConfigFilePath
        If Not File.Exists(lstrConfig) Then
            Directory.CreateDirectory(CimeraServerSettings.ServerDir)
            File.Copy(Path.Combine(CimeraServerSettings.ShippedDatabaseDir, "CimeraDB.config"), lstrConfig)
        End If

        Dim ldomConfig As New XmlDocument()
        ldomConfig.XmlResolver = Nothing
        ldomConfig.Load(lstrConfig)

        Dim lzEntries As New List(Of CimeraDBConfigEntry)
        For Each lxelDb As XmlNode In ldomConfig.SelectNodes("Databases/Database")
            Dim lzEntry As New CimeraDBConfigEntry
            lzEntry.ID = Attr(lxelDb, "ID").ToUpper
            lzEntry.DBType = Attr(lxelDb, "DBType")
            lzEntry.ConnectionString = Attr(lxelDb, "ConnectionString")
            lzEntry.ItemLibrary = CimeraServerSettings.ResolvePath(Attr(lxelDb, "ItemLibrary"))
            lzEntry.PluginsMasterDir = CimeraServerSettings.ResolvePath(Attr(lxelDb, "PluginsMasterDir"))
            lzEntry.IndexDir = CimeraServerSettings.ResolvePath(Attr(lxelDb, "IndexDir"))
            lzEntry.Description = Attr(lxelDb, "Description")
            lzEntry.Enabled = Not Attr(lxelDb, "Enabled").Equals("False", StringComparison.OrdinalIgnoreCase)
            lzEntry.Indexed = Attr(lxelDb, "Indexed").Equals("True", StringComparison.OrdinalIgnoreCase)
            lzEntries.Add(lzEntry)
        Next
        Return lzEntries
    End Function

    Private Shared Function Attr(ByVal rxelNode As XmlNode, ByVal rstrName As String) As String
        Dim lxaAttribute As XmlAttribute = rxelNode.Attributes(rstrName)
        If lxaAttribute Is Nothing Then Return ""
        Return lxaAttribute.Value
    End Function

End Class
