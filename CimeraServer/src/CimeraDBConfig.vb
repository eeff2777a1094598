Imports System.IO
Imports System.Xml
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Reads CimeraDB.config (root Databases, one Database element per database, as the installer
''' writes it). When the server folder has no config yet, the starter config shipped with the
''' server is written there, its relative paths made full paths inside the server folder.
''' </summary>
Public NotInheritable Class CimeraDBConfig

    Private Sub New()
    End Sub

    Public Shared Function Load() As CimeraDbCollection
        Dim lstrConfig As String = CimeraServerSettings.ConfigFilePath
        If Not File.Exists(lstrConfig) Then WriteStarterConfig(lstrConfig)
        Return CimeraDbCollection.LoadFromFile(lstrConfig)
    End Function

    Private Shared Sub WriteStarterConfig(ByVal rstrConfig As String)
        Dim ldomConfig As New XmlDocument()
        ldomConfig.XmlResolver = Nothing
        ldomConfig.Load(Path.Combine(CimeraServerSettings.ShippedDatabaseDir, "CimeraDB.config"))
        For Each lxelDb As XmlElement In ldomConfig.SelectNodes("Databases/Database")
            lxelDb.SetAttribute("ConnectionString", "Data Source=" & CimeraServerSettings.ResolvePath(DataSourceOf(lxelDb.GetAttribute("ConnectionString"))))
            lxelDb.SetAttribute("ItemLibrary", CimeraServerSettings.ResolvePath(lxelDb.GetAttribute("ItemLibrary")))
            For Each lxelReporting As XmlElement In lxelDb.SelectNodes("ReportingDatabase")
                lxelReporting.SetAttribute("ConnectionString", "Data Source=" & CimeraServerSettings.ResolvePath(DataSourceOf(lxelReporting.GetAttribute("ConnectionString"))))
            Next
        Next
        Directory.CreateDirectory(CimeraServerSettings.ServerDir)
        ldomConfig.Save(rstrConfig)
    End Sub

    ''' <summary>
    ''' The Data Source part of a connection string.
    ''' </summary>
    Public Shared Function DataSourceOf(ByVal rstrConnectionString As String) As String
        For Each lstrPart As String In If(rstrConnectionString, "").Split(";"c)
            Dim lintEquals As Integer = lstrPart.IndexOf("="c)
            If lintEquals > 0 AndAlso lstrPart.Substring(0, lintEquals).Trim.Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                Return lstrPart.Substring(lintEquals + 1).Trim
            End If
        Next
        Return ""
    End Function

End Class
