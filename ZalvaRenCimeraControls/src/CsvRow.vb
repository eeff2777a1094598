''' <summary>
''' Holds one parsed CSV row as an ordered list of field strings.
''' </summary>
Public Class CsvRow
  Inherits List(Of String)
End Class
