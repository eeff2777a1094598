''' <summary>
''' Builds a three-line message: the failing line number, that line's text, then the reason.
''' </summary>
Public Class CsvParseException
  Inherits Exception
  Sub New(ByVal rintLine As Integer, ByVal rstrLine As String, ByVal rstrMsg As String)
    MyBase.New("CSV parsing failed on line " & rintLine & ":" & vbCrLf _
               & rstrLine & vbCrLf & rstrMsg)
  End Sub
End Class
