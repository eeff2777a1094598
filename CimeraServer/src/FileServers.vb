Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports System.ServiceModel

''' <summary>
''' Receives uploaded files (item library members, plug-in files) and writes them at their server
''' path. Only paths inside the item library or plug-ins folder of a started database are taken.
''' </summary>
Public Class FileUploadServer
    Implements IUploadFiles

    Public Sub UploadFile(ByVal rzRemoteFile As NewRemoteFile) Implements IUploadFiles.UploadFile
        Dim lstrPath As String = ServerFilePath(rzRemoteFile.Filepath)
        If File.Exists(lstrPath) Then Throw New FileAlreadyExistsException(rzRemoteFile.Filepath)
        Directory.CreateDirectory(Path.GetDirectoryName(lstrPath))
        Try
            Using lzTarget As New FileStream(lstrPath, FileMode.CreateNew, FileAccess.Write)
                rzRemoteFile.FileByteStream.CopyTo(lzTarget)
            End Using
        Catch
            If File.Exists(lstrPath) Then File.Delete(lstrPath)
            Throw
        End Try
        File.SetLastWriteTimeUtc(lstrPath, rzRemoteFile.LastUpdatedTimeUTC)
    End Sub

    ''' <summary>
    ''' The full local path of a server file path, or an UnauthorizedAccessException when it lies
    ''' outside every started database's item library and plug-ins folder.
    ''' </summary>
    Friend Shared Function ServerFilePath(ByVal rstrPath As String) As String
        Dim lstrPath As String = Path.GetFullPath(CimeraServerSettings.ResolvePath(rstrPath))
        For Each lzManager As CimeraDBManager In UpdateServer.DBManagers
            For Each lstrRoot As String In New String() {lzManager.ItemLibraryDir, lzManager.PlugInsDir}
                If Not String.IsNullOrEmpty(lstrRoot) Then
                    Dim lstrFullRoot As String = Path.GetFullPath(lstrRoot).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
                    If lstrPath.StartsWith(lstrFullRoot, StringComparison.Ordinal) Then Return lstrPath
                End If
            Next
        Next
        Throw New UnauthorizedAccessException("The file is outside the server's file folders: " & rstrPath)
    End Function

End Class

''' <summary>
''' Streams a server file (an item library member or a plug-in file) to the caller.
''' </summary>
Public Class FileDownloadServer
    Implements IDownloadFiles

    Public Function DownloadFile(ByVal rzRequest As DownloadRequest) As RemoteFile Implements IDownloadFiles.DownloadFile
        Dim lstrPath As String = FileUploadServer.ServerFilePath(rzRequest.FilePath)
        If Not File.Exists(lstrPath) Then
            Dim lzNotFound As New FileNotFoundException("File not found: " & rzRequest.FilePath, rzRequest.FilePath)
            Throw New FaultException(Of FileNotFoundException)(lzNotFound, lzNotFound.Message)
        End If
        Return New RemoteFile(New FileInfo(lstrPath), New FileStream(lstrPath, FileMode.Open, FileAccess.Read, FileShare.Read))
    End Function

End Class
