''' <summary>
''' Copies files between the local disk and a remote server in chunks of up to 65500 bytes, wrapping
''' the server's file interfaces. ReadOnlyRemoteFile downloads: it pulls chunks until the server's
''' reported total size is written, then stamps the local file with the remote write time and
''' attributes. NewRemoteFile uploads: it reads a caller-owned stream, sends each chunk, then saves
''' and disposes the remote file. Both raise FileTransferProgress with 0, per-chunk percentages, 100
''' and finally Integer.MaxValue once the whole operation is done.
''' </summary>
Public Class ReadOnlyRemoteFile : Implements IDisposable


#Region " Declarations "

  Private miReadOnlyRemoteFile As Server.IReadOnlyRemoteFile

  Public Event FileTransferProgress(ByVal rstrMessage As String, ByVal rintProgressPercent As Integer)

#End Region


#Region " Constructors "

  Public Sub New(ByVal riReadOnlyRemoteFile As Server.IReadOnlyRemoteFile)
    miReadOnlyRemoteFile = riReadOnlyRemoteFile
  End Sub

#End Region


#Region " Public Methods "

  Public Sub Save(ByVal rstrLocalPath As String)
    Save(rstrLocalPath, "Fetching: " + IO.Path.GetFileName(rstrLocalPath))
  End Sub

  Public Sub Save(ByVal rstrLocalPath As String, ByVal rstrFileTransferMsg As String)
    Dim zChunk() As Byte
    ' The local file is created before the size is fetched and is closed in Finally, so a failed
    ' transfer leaves no open handle and skips the metadata steps.
    Dim zLocalFile As IO.FileStream = IO.File.Create(rstrLocalPath)
    Try
    Dim lngTotalSize As Integer = miReadOnlyRemoteFile.GetTotalSize()
    Dim lngChunkSize As Integer = 65500
    Dim lngDataRemaining As Integer = lngTotalSize
    RaiseEvent FileTransferProgress(rstrFileTransferMsg, 0)
    Do While lngDataRemaining > 0
      'Transfer the file down
      zChunk = miReadOnlyRemoteFile.GetChunk(lngChunkSize)
      zLocalFile.Write(zChunk, 0, zChunk.Length)
      lngDataRemaining -= Math.Min(lngChunkSize, lngDataRemaining)
      ' Example: total 100000, first chunk leaves 34500, 34.5 rounds to even 34, giving 66
      ' percent.
      RaiseEvent FileTransferProgress(rstrFileTransferMsg, 100 - Convert.ToInt32(lngDataRemaining / lngTotalSize * 100.0))
    Loop
    RaiseEvent FileTransferProgress(rstrFileTransferMsg, 100)
    Finally
    zLocalFile.Close()
    End Try
    zLocalFile = Nothing
    ' Timestamp and attributes are set only after the stream is closed, so the final write cannot
    ' overwrite the copied time.
    IO.File.SetLastWriteTimeUtc(rstrLocalPath, miReadOnlyRemoteFile.GetLastUpdatedTimeUTC())
    IO.File.SetAttributes(rstrLocalPath, miReadOnlyRemoteFile.GetAttributes())
    RaiseEvent FileTransferProgress(rstrFileTransferMsg, Integer.MaxValue)
  End Sub

#End Region

#Region " IDisposable Members "
  Sub Dispose() Implements IDisposable.Dispose
    miReadOnlyRemoteFile.Dispose()
    miReadOnlyRemoteFile = Nothing
  End Sub
#End Region

End Class

Public Class NewRemoteFile : Implements IDisposable


#Region " Declarations "

  Private miNewRemoteFile As Server.INewRemoteFile

#End Region

#Region " Events "
  Public Event FileTransferProgress(ByVal rstrMessage As String, ByVal rintProgressPercent As Integer)
#End Region

#Region " Constructors "

  Public Sub New(ByVal riNewRemoteFile As Server.INewRemoteFile)
    miNewRemoteFile = riNewRemoteFile
  End Sub

#End Region

#Region " Public Methods "

  Public Sub Save(ByVal rzLocalFileStream As IO.FileStream, ByVal rstrLocalFilePath As String)
    Dim lngTotalSize, lngDataRemaining, lngCount, lngChunkSize As Integer
    Dim strMsg As String = "Uploading: " + rstrLocalFilePath + ControlChars.NewLine
    RaiseEvent FileTransferProgress(strMsg, 0)
    lngTotalSize = Convert.ToInt32(rzLocalFileStream.Length)
    lngDataRemaining = lngTotalSize
    lngChunkSize = 65500
    ' The VB upper bound gives 65501 bytes, and only the first lngCount are sent each pass.
    Dim zBuffer(lngChunkSize) As Byte
    Do While lngDataRemaining > 0
      lngCount = Math.Min(lngChunkSize, lngDataRemaining)
      rzLocalFileStream.Read(zBuffer, 0, lngCount)
      miNewRemoteFile.SendChunk(zBuffer, lngCount)
      lngDataRemaining -= lngCount
      RaiseEvent FileTransferProgress(strMsg, 100 - Convert.ToInt32(lngDataRemaining / lngTotalSize * 100.0))
    Loop
    RaiseEvent FileTransferProgress(strMsg, 100)
    ' The remote file is committed only after every chunk is sent; clearing the field makes the
    ' later Dispose a no-op.
    miNewRemoteFile.Save()
    miNewRemoteFile.Dispose()
    miNewRemoteFile = Nothing
    RaiseEvent FileTransferProgress(strMsg, Integer.MaxValue)
  End Sub
#End Region

#Region " IDisposable Members "
  Public Sub Dispose() Implements IDisposable.Dispose
    If (miNewRemoteFile IsNot Nothing) Then
      miNewRemoteFile.Dispose()
      miNewRemoteFile = Nothing
    End If
  End Sub
#End Region

End Class

Public Delegate Function GetUpdateServer(ByRef rzUpdateServer As Server.IUpdateServer, ByRef rzErr As Cimera.Common.ErrorInfo) As Integer
