''' <summary>
''' Label of a segment of a stacked chart grouped on two fields: the segment's series (the value of
''' the second field) and its count, for example "Open: 12".
''' </summary>
Public Class StackSeriesRenderer
    Implements Infragistics.UltraChart.Resources.IRenderLabel

    Public Overloads Function ToString(ByVal context As Hashtable) As String Implements Infragistics.UltraChart.Resources.IRenderLabel.ToString
        Dim lstrSeries As String = CStr(If(context("SERIES_LABEL"), ""))
        Dim lobjValue As Object = context("DATA_VALUE")
        If lobjValue Is Nothing Then Return lstrSeries
        Return lstrSeries & ": " & CDbl(lobjValue).ToString("0.##")
    End Function

End Class
