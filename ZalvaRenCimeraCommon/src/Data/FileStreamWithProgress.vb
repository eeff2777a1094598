Imports System.IO

''' <summary>
''' A read stream over a file that reports, after each read, how much of the file has been read,
''' so that an upload can show its progress.
''' </summary>
Public Class FileStreamWithProgress
    Inherits Stream

    Public Class ProgressChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The wrapped file's position after the read, so it counts all bytes read so far, not just
        ''' the last read.
        ''' </summary>
        Public ReadOnly BytesRead As Long
        Public ReadOnly Length As Long

        Public Sub New(ByVal rlngBytesRead As Long, ByVal rlngLength As Long)
            BytesRead = rlngBytesRead
            Length = rlngLength
        End Sub
    End Class

    ''' <summary>
    ''' Raised on the reading thread once per Read call, including a final read that returns 0 at
    ''' the end of the file.
    ''' </summary>
    Public Event ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)

    ''' <summary>
    ''' The file this stream reads from; disposing this stream disposes it too.
    ''' </summary>
    Private mzFile As FileStream

    Public Sub New(ByVal rzFile As FileStream)
        mzFile = rzFile
    End Sub

    Public Overrides Function Read(ByVal rbytBuffer() As Byte, ByVal rintOffset As Integer, ByVal rintCount As Integer) As Integer
        Dim intRead As Integer = mzFile.Read(rbytBuffer, rintOffset, rintCount)
        ' Reports the position rather than intRead, so the values add up on their own: for a
        ' 10000-byte file, a first read of 4096 bytes gives 4096/10000.
        RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(mzFile.Position, mzFile.Length))
        Return intRead
    End Function

    Public Overrides ReadOnly Property CanRead As Boolean
        Get
            Return mzFile.CanRead
        End Get
    End Property

    Public Overrides ReadOnly Property CanSeek As Boolean
        Get
            ' Seeking is refused, so Seek and the Position setter below throw, and a reader can
            ' only move forward through the file.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property CanWrite As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return mzFile.Length
        End Get
    End Property

    Public Overrides Property Position As Long
        Get
            Return mzFile.Position
        End Get
        Set(ByVal value As Long)
            Throw New NotSupportedException()
        End Set
    End Property

    Public Overrides Sub Flush()
        mzFile.Flush()
    End Sub

    Public Overrides Function Seek(ByVal rlngOffset As Long, ByVal reOrigin As SeekOrigin) As Long
        Throw New NotSupportedException()
    End Function

    Public Overrides Sub SetLength(ByVal rlngValue As Long)
        Throw New NotSupportedException()
    End Sub

    Public Overrides Sub Write(ByVal rbytBuffer() As Byte, ByVal rintOffset As Integer, ByVal rintCount As Integer)
        Throw New NotSupportedException()
    End Sub

    Protected Overrides Sub Dispose(ByVal rblnDisposing As Boolean)
        ' The wrapped file is closed only on an explicit Dispose, not during finalization.
        If rblnDisposing Then mzFile.Dispose()
        MyBase.Dispose(rblnDisposing)
    End Sub

End Class
