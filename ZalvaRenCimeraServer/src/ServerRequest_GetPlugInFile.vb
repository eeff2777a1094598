' Carries a query for a plug-in file by its relative path. It needs no database access and has a
' field that holds the returned read-only remote file.
Imports ZalvaRen.Cimera.Common
Imports System

<Serializable()> Public Class ServerRequest_GetPlugInFile
    Inherits ZalvaRen.Cimera.Server.QueryServerRequest

    Public RelativeFilePath As String

    Public PlugInFile As IReadOnlyRemoteFile

    Public Sub New(ByVal rstrPlugInRelativePath As String)
        ' The path is stored as given, unlike the upper-cased item library member ID.
        RelativeFilePath = rstrPlugInRelativePath
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        DBAccessRequired = DBAccessLevel.None
    End Function

End Class
