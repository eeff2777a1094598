' Stands in for Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter: writes the
' grid's shown rows and visible columns (in display order, with their captions) to a spreadsheet
' file in the SpreadsheetML 2003 XML form that spreadsheet programs open.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Xml

Namespace Win.UltraWinGrid.ExcelExport

    Public Class UltraGridExcelExporter
        Inherits Component

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Sub New(ByVal rzContainer As IContainer)
            If rzContainer IsNot Nothing Then rzContainer.Add(Me)
        End Sub

        ''' <summary>
        ''' Unlike the library's Export, which returns the Workbook it builds and raises its export
        ''' events along the way, this stub is a Sub that returns nothing and raises no events.
        ''' </summary>
        Public Sub Export(ByVal rzGrid As UltraGrid, ByVal rstrFileName As String)
            Dim lzColumns As New List(Of UltraGridColumn)
            ' Only the first band is read and child rows are never visited, whereas the library
            ' exporter also writes the rows of child bands.
            For Each lzColumn As UltraGridColumn In rzGrid.DisplayLayout.Bands(0).Columns
                If Not lzColumn.Hidden Then lzColumns.Add(lzColumn)
            Next
            lzColumns.Sort(Function(a, b) a.Header.VisiblePosition.CompareTo(b.Header.VisiblePosition))
            Dim lzSettings As New XmlWriterSettings With {.Indent = True, .Encoding = New System.Text.UTF8Encoding(False)}
            Const lcstrSS As String = "urn:schemas-microsoft-com:office:spreadsheet"
            ' The library writes a binary Excel workbook through its own document classes. This
            ' stub writes SpreadsheetML XML, whatever extension the file name has.
            Using lzWriter As XmlWriter = XmlWriter.Create(rstrFileName, lzSettings)
                lzWriter.WriteStartDocument()
                lzWriter.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                lzWriter.WriteStartElement("Workbook", lcstrSS)
                lzWriter.WriteAttributeString("xmlns", "ss", Nothing, lcstrSS)
                lzWriter.WriteStartElement("Styles", lcstrSS)
                WriteStyle(lzWriter, lcstrSS, "hdr", True, Nothing)
                WriteStyle(lzWriter, lcstrSS, "date", False, "General Date")
                lzWriter.WriteEndElement()
                lzWriter.WriteStartElement("Worksheet", lcstrSS)
                lzWriter.WriteAttributeString("Name", lcstrSS, "Sheet1")
                lzWriter.WriteStartElement("Table", lcstrSS)
                For Each lzColumn As UltraGridColumn In lzColumns
                    lzWriter.WriteStartElement("Column", lcstrSS)
                    lzWriter.WriteAttributeString("Width", lcstrSS, CStr(Math.Max(20, lzColumn.Width * 3 \ 4)))
                    lzWriter.WriteEndElement()
                Next
                lzWriter.WriteStartElement("Row", lcstrSS)
                For Each lzColumn As UltraGridColumn In lzColumns
                    WriteCell(lzWriter, lcstrSS, lzColumn.Header.Caption, "hdr")
                Next
                lzWriter.WriteEndElement()
                For Each lzRow As UltraGridRow In rzGrid.Rows
                    If lzRow.IsFilteredOut Then Continue For
                    lzWriter.WriteStartElement("Row", lcstrSS)
                    For Each lzColumn As UltraGridColumn In lzColumns
                        Dim lzCell As UltraGridCell = lzRow.Cells(lzColumn)
                        Dim loValue As Object = lzCell.Value
                        If lzColumn.ValueList IsNot Nothing OrElse lzColumn.Format <> "" Then loValue = lzCell.Text
                        WriteCell(lzWriter, lcstrSS, loValue, If(TypeOf loValue Is Date, "date", Nothing))
                    Next
                    lzWriter.WriteEndElement()
                Next
                lzWriter.WriteEndElement()
                lzWriter.WriteEndElement()
                lzWriter.WriteEndElement()
                lzWriter.WriteEndDocument()
            End Using
        End Sub

        Private Shared Sub WriteStyle(ByVal rzWriter As XmlWriter, ByVal rstrNs As String, ByVal rstrID As String, ByVal rblnBold As Boolean, ByVal rstrNumberFormat As String)
            rzWriter.WriteStartElement("Style", rstrNs)
            rzWriter.WriteAttributeString("ID", rstrNs, rstrID)
            If rblnBold Then
                rzWriter.WriteStartElement("Font", rstrNs)
                rzWriter.WriteAttributeString("Bold", rstrNs, "1")
                rzWriter.WriteEndElement()
            End If
            If rstrNumberFormat IsNot Nothing Then
                rzWriter.WriteStartElement("NumberFormat", rstrNs)
                rzWriter.WriteAttributeString("Format", rstrNs, rstrNumberFormat)
                rzWriter.WriteEndElement()
            End If
            rzWriter.WriteEndElement()
        End Sub

        ''' <summary>Numbers and dates keep their type; anything else is written as text.</summary>
        Private Shared Sub WriteCell(ByVal rzWriter As XmlWriter, ByVal rstrNs As String, ByVal roValue As Object, ByVal rstrStyle As String)
            rzWriter.WriteStartElement("Cell", rstrNs)
            If rstrStyle IsNot Nothing Then rzWriter.WriteAttributeString("StyleID", rstrNs, rstrStyle)
            If roValue IsNot Nothing AndAlso Not IsDBNull(roValue) Then
                Dim lstrType As String = "String"
                Dim lstrText As String
                If TypeOf roValue Is Date Then
                    lstrType = "DateTime"
                    lstrText = DirectCast(roValue, Date).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)
                ElseIf TypeOf roValue Is Boolean Then
                    lstrText = roValue.ToString
                ElseIf IsNumeric(roValue) AndAlso Not TypeOf roValue Is String Then
                    lstrType = "Number"
                    lstrText = Convert.ToString(roValue, CultureInfo.InvariantCulture)
                Else
                    lstrText = roValue.ToString
                End If
                rzWriter.WriteStartElement("Data", rstrNs)
                rzWriter.WriteAttributeString("Type", rstrNs, lstrType)
                rzWriter.WriteString(lstrText)
                rzWriter.WriteEndElement()
            End If
            rzWriter.WriteEndElement()
        End Sub
    End Class

End Namespace
