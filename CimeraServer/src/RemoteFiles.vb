Imports System.IO

''' <summary>
''' A server file read in chunks by an in-process caller (item library members, plug-in files).
''' The file stays open until the last chunk has been read or the object is disposed.
''' </summary>
Public Class ReadOnlyRemoteFile
    Implements IReadOnlyRemoteFile

    Private mzInfo As FileInfo
    Private mzStream As FileStream

    Public Sub New(ByVal rstrPath As String)
        mzInfo = New FileInfo(rstrPath)
        mzStream = New FileStream(rstrPath, FileMode.Open, FileAccess.Read, FileShare.Read)
    End Sub

    ''' <summary>
    ''' The next chunk of at most rintChunkSize bytes; an empty array at the end of the file.
    ''' </summary>
    Public Function GetChunk(ByVal rintChunkSize As Integer) As Byte() Implements IReadOnlyRemoteFile.GetChunk
        If mzStream Is Nothing Then Return New Byte() {}
        Dim lbytChunk(rintChunkSize - 1) As Byte
        Dim lintRead As Integer = mzStream.Read(lbytChunk, 0, rintChunkSize)
        If lintRead < rintChunkSize Then
            ReDim Preserve lbytChunk(lintRead - 1)
            If lintRead = 0 Then Dispose()
        End If
        Return lbytChunk
    End Function

    Public Function GetTotalSize() As Integer Implements IReadOnlyRemoteFile.GetTotalSize
        Return CInt(mzInfo.Length)
    End Function

    Public Function GetLastUpdatedTimeUTC() As Date Implements IReadOnlyRemoteFile.GetLastUpdatedTimeUTC
        Return mzInfo.LastWriteTimeUtc
    End Function

    Public Function GetAttributes() As FileAttributes Implements IReadOnlyRemoteFile.GetAttributes
        Return mzInfo.Attributes
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mzStream IsNot Nothing Then
            mzStream.Dispose()
            mzStream = Nothing
        End If
    End Sub

End Class

''' <summary>
''' A new server file written in chunks by an in-process caller. The chunks gather in a
''' temporary file beside the target; Save puts it in place.
''' </summary>
Public Class NewRemoteFileWriter
    Implements INewRemoteFile

    Private mstrPath As String
    Private mstrTempPath As String
    Private mzStream As FileStream

    Public Sub New(ByVal rstrPath As String)
        mstrPath = rstrPath
        If File.Exists(rstrPath) Then Throw New FileAlreadyExistsException(rstrPath)
        Directory.CreateDirectory(Path.GetDirectoryName(rstrPath))
        mstrTempPath = rstrPath & ".part"
        mzStream = New FileStream(mstrTempPath, FileMode.Create, FileAccess.Write)
    End Sub

    Public Sub SendChunk(ByVal rbytChunk() As Byte, ByVal rintLength As Integer) Implements INewRemoteFile.SendChunk
        mzStream.Write(rbytChunk, 0, rintLength)
    End Sub

    Public Sub Save() Implements INewRemoteFile.Save
        mzStream.Dispose()
        mzStream = Nothing
        File.Move(mstrTempPath, mstrPath)
    End Sub

    ''' <summary>
    ''' Ends the transfer; the chunks of a file never saved are thrown away.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If mzStream Is Nothing Then Return
        mzStream.Dispose()
        mzStream = Nothing
        File.Delete(mstrTempPath)
    End Sub

End Class
