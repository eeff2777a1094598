''' <summary>
'''   An exception to be thrown when there are errors loading the local cache file.
''' </summary>
Public Class LoadLocalCacheException
	Inherits Exception
	''' <summary>
	''' Path and exception text go on separate lines of the message. The text arrives as a string,
	''' so no inner exception is kept.
	''' </summary>
	Public Sub New(ByVal rstrCacheFilePath As String, ByVal rstrExceptionText As String)
        MyBase.New("Exception loading local cache " & vbCrLf & _
                                        vbTab & "Local Cache:" & vbTab & rstrCacheFilePath & vbCrLf & _
                                        "Exception: " & vbCrLf & rstrExceptionText)
    End Sub
End Class
