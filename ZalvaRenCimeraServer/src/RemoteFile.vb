Imports System.IO
Imports System.ServiceModel

''' <summary>
''' WCF message contract: the file details travel as headers so that the body holds only the
''' stream, and the content can then be sent without buffering it whole.
''' </summary>
<MessageContract()>
Public Class RemoteFile
    Implements IDisposable

    <MessageHeader(MustUnderstand:=True)> Public LastUpdatedTimeUTC As DateTime
    <MessageHeader(MustUnderstand:=True)> Public Attributes As FileAttributes
    <MessageHeader(MustUnderstand:=True)> Public Length As Long

    ''' <summary>
    ''' A streamed body must be the only body member, so any new field on this class has to be a
    ''' header.
    ''' </summary>
    <MessageBodyMember(Order:=1)> Public FileByteStream As Stream

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The stream is kept as given, not read or copied. The caller must leave it open until the
    ''' message is sent, and Dispose closes it.
    ''' </summary>
    Public Sub New(ByVal rzFileInfo As FileInfo, ByVal rzFileStream As Stream)

        Length = rzFileInfo.Length
        Attributes = rzFileInfo.Attributes
        LastUpdatedTimeUTC = rzFileInfo.LastWriteTimeUtc
        FileByteStream = rzFileStream

    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If FileByteStream IsNot Nothing Then
                    FileByteStream.Close()
                    FileByteStream = Nothing
                End If
            End If
        End If
        ' This is set even when disposing is False, so a later Dispose(True) will not close
        ' the stream.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
