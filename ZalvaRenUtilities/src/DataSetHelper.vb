''' <summary>
''' Summaries of DataTables for charts and grids: counts by one or two columns with the keys of
''' the rows counted, group-by with aggregates and optional rollup rows, sorting, and the extents
''' that chart axes are sized from. The Integer functions return 0 when they succeed and 8 when
''' they fail.
''' </summary>
Public Class DataSetHelper

    Private Const RC_OK As Integer = 0
    Private Const RC_ERROR As Integer = 8
    ''' <summary>The count column when there is no second group-by column.</summary>
    Private Const COUNT_COLUMN As String = "Count"
    ''' <summary>The label of an empty or null group value.</summary>
    Private Const BLANK_LABEL As String = "(blank)"

#Region "Counts"

    ''' <summary>
    ''' Counts the rows of rzSource for each value of rstrGroupBy1 (one row each, in the order the
    ''' values first appear) and, with rstrGroupBy2, for each value of that column (one column
    ''' each); otherwise in one "Count" column. rzKeys has the same shape and holds, comma
    ''' separated, the keys of the rows counted in each cell: the values of column rstrKeyColumn,
    ''' or of the column at rintKeyColumnIndex when no name is given.
    ''' </summary>
    Public Shared Function CreateSummaryCountTable(ByVal rzSource As DataTable, ByVal rstrGroupBy1 As String, ByVal rstrGroupBy2 As String, ByVal rstrKeyColumn As String, ByVal rintKeyColumnIndex As Integer, ByRef rzCount As DataTable, ByRef rzKeys As DataTable) As Integer
        Try
            Dim lzKeyColumn As DataColumn = If(String.IsNullOrEmpty(rstrKeyColumn), rzSource.Columns(rintKeyColumnIndex), rzSource.Columns(rstrKeyColumn))
            Dim lzColumn1 As DataColumn = rzSource.Columns(rstrGroupBy1)
            Dim lzColumn2 As DataColumn = If(String.IsNullOrEmpty(rstrGroupBy2), Nothing, rzSource.Columns(rstrGroupBy2))
            If lzKeyColumn Is Nothing OrElse lzColumn1 Is Nothing Then Return RC_ERROR
            If lzColumn2 Is Nothing AndAlso Not String.IsNullOrEmpty(rstrGroupBy2) Then Return RC_ERROR

            Dim lzCount As New DataTable(COUNT_COLUMN)
            Dim lzKeys As New DataTable("Keys")
            lzCount.Columns.Add(lzColumn1.ColumnName, GetType(String))
            lzKeys.Columns.Add(lzColumn1.ColumnName, GetType(String))
            Dim lzRowOf As New Dictionary(Of String, Integer)

            For Each lzRow As DataRow In rzSource.Rows
                Dim lstrItem As String = Label(lzRow(lzColumn1))
                Dim lstrSeries As String = If(lzColumn2 Is Nothing, COUNT_COLUMN, Label(lzRow(lzColumn2)))
                If Not lzCount.Columns.Contains(lstrSeries) Then
                    lzCount.Columns.Add(New DataColumn(lstrSeries, GetType(Integer)) With {.DefaultValue = 0})
                    lzKeys.Columns.Add(New DataColumn(lstrSeries, GetType(String)) With {.DefaultValue = ""})
                End If
                If Not lzRowOf.ContainsKey(lstrItem) Then
                    lzRowOf(lstrItem) = lzCount.Rows.Count
                    lzCount.Rows.Add(lstrItem)
                    lzKeys.Rows.Add(lstrItem)
                End If
                Dim lintRow As Integer = lzRowOf(lstrItem)
                lzCount.Rows(lintRow)(lstrSeries) = CInt(lzCount.Rows(lintRow)(lstrSeries)) + 1
                Dim lstrKeys As String = CStr(lzKeys.Rows(lintRow)(lstrSeries))
                Dim lstrKey As String = Convert.ToString(lzRow(lzKeyColumn))
                lzKeys.Rows(lintRow)(lstrSeries) = If(lstrKeys = "", lstrKey, lstrKeys & "," & lstrKey)
            Next

            rzCount = lzCount
            rzKeys = lzKeys
            Return RC_OK
        Catch ex As Exception
            Return RC_ERROR
        End Try
    End Function

    Private Shared Function Label(ByVal rzValue As Object) As String
        Dim lstrLabel As String = Convert.ToString(rzValue)
        Return If(lstrLabel = "", BLANK_LABEL, lstrLabel)
    End Function

    ''' <summary>
    ''' A copy of rzSource named rstrTableName whose rows come in the order of rstrValues by
    ''' column rstrField. A listed value with no row gets a row of zeros when rblnIncludeZeroRows
    ''' is set. Rows whose value is not listed follow in their own order.
    ''' </summary>
    Public Shared Function Copy_SortRowsSpecifiedOrder(ByVal rstrTableName As String, ByVal rzSource As DataTable, ByVal rstrValues() As String, ByVal rstrField As String, ByVal rblnIncludeZeroRows As Boolean) As DataTable
        Dim lzResult As DataTable = rzSource.Clone()
        lzResult.TableName = rstrTableName
        Dim lzCopied As New HashSet(Of DataRow)
        For Each lstrValue As String In rstrValues
            Dim lblnFound As Boolean = False
            For Each lzRow As DataRow In rzSource.Rows
                If Not lzCopied.Contains(lzRow) AndAlso Convert.ToString(lzRow(rstrField)) = lstrValue Then
                    lzResult.ImportRow(lzRow)
                    lzCopied.Add(lzRow)
                    lblnFound = True
                End If
            Next
            If Not lblnFound AndAlso rblnIncludeZeroRows Then
                Dim lzNew As DataRow = lzResult.NewRow()
                For Each lzColumn As DataColumn In lzResult.Columns
                    If String.Equals(lzColumn.ColumnName, rstrField, StringComparison.OrdinalIgnoreCase) Then
                        lzNew(lzColumn) = lstrValue
                    ElseIf IsNumeric(lzColumn) Then
                        lzNew(lzColumn) = 0
                    ElseIf lzColumn.DataType Is GetType(String) Then
                        lzNew(lzColumn) = ""
                    End If
                Next
                lzResult.Rows.Add(lzNew)
            End If
        Next
        For Each lzRow As DataRow In rzSource.Rows
            If Not lzCopied.Contains(lzRow) Then lzResult.ImportRow(lzRow)
        Next
        Return lzResult
    End Function

#End Region

#Region "Group by"

    Private Class GroupField
        Public Func As String
        Public Column As String
        Public Name As String
    End Class

    ''' <summary>
    ''' Groups the rows of rzSource that pass rstrRowFilter by the comma-separated columns of
    ''' rstrGroupBy into a new table. rstrFieldList lists the output columns, comma separated, each
    ''' "COLUMN [name]" or "func(COLUMN) [name]" with func one of sum, min, max, count, first,
    ''' last. With rblnRollup each group is followed by subtotal rows for the groups it is part of
    ''' (the finer group-by columns left null) and the table ends with a grand total row.
    ''' On failure it returns Nothing with rintErrNbr 8 and the message in rstrErrDescription.
    ''' </summary>
    Public Shared Function SelectGroupByInto(ByVal rstrTableName As String, ByVal rzSource As DataTable, ByVal rstrFieldList As String, ByVal rstrRowFilter As String, ByVal rstrGroupBy As String, ByVal rblnRollup As Boolean, Optional ByRef rintErrNbr As Integer = 0, Optional ByRef rstrErrDescription As String = "") As DataTable
        Try
            Dim lzFields As List(Of GroupField) = ParseFieldList(rstrFieldList)
            Dim lzGroupBy As New List(Of String)
            For Each lstrColumn As String In If(rstrGroupBy, "").Split(","c)
                If lstrColumn.Trim <> "" Then lzGroupBy.Add(lstrColumn.Trim)
            Next

            Dim lzResult As New DataTable(rstrTableName)
            For Each lzField As GroupField In lzFields
                Dim lzType As Type = rzSource.Columns(lzField.Column).DataType
                Select Case lzField.Func
                    Case "count" : lzType = GetType(Integer)
                    Case "sum" : lzType = If(lzType Is GetType(Double) OrElse lzType Is GetType(Single), GetType(Double), GetType(Decimal))
                End Select
                lzResult.Columns.Add(lzField.Name, lzType)
            Next

            Dim lintLevels As Integer = lzGroupBy.Count
            Dim lzPending(lintLevels) As List(Of DataRow)
            For lintLevel As Integer = 0 To lintLevels
                lzPending(lintLevel) = New List(Of DataRow)
            Next
            Dim lzPrevious As DataRow = Nothing
            For Each lzRow As DataRow In rzSource.Select(If(rstrRowFilter, ""), String.Join(",", lzGroupBy))
                If lzPrevious IsNot Nothing Then
                    ' The first group-by column that changes ends the groups of every finer level.
                    Dim lintChanged As Integer = lzGroupBy.FindIndex(Function(C) Not Object.Equals(lzPrevious(C), lzRow(C)))
                    If lintChanged >= 0 Then
                        For lintLevel As Integer = lintLevels To lintChanged + 1 Step -1
                            If lintLevel = lintLevels OrElse rblnRollup Then AddGroupRow(lzResult, lzFields, lzGroupBy, lzPending(lintLevel), lintLevel)
                            lzPending(lintLevel).Clear()
                        Next
                    End If
                End If
                For lintLevel As Integer = 0 To lintLevels
                    lzPending(lintLevel).Add(lzRow)
                Next
                lzPrevious = lzRow
            Next
            For lintLevel As Integer = lintLevels To 0 Step -1
                If lintLevel = lintLevels OrElse rblnRollup Then AddGroupRow(lzResult, lzFields, lzGroupBy, lzPending(lintLevel), lintLevel)
            Next

            rintErrNbr = RC_OK
            rstrErrDescription = ""
            Return lzResult
        Catch ex As Exception
            rintErrNbr = RC_ERROR
            rstrErrDescription = ex.Message
            Return Nothing
        End Try
    End Function

    Private Shared Function ParseFieldList(ByVal rstrFieldList As String) As List(Of GroupField)
        Dim lzFields As New List(Of GroupField)
        For Each lstrEntry As String In rstrFieldList.Split(","c)
            lstrEntry = lstrEntry.Trim
            If lstrEntry = "" Then Continue For
            Dim lzField As New GroupField With {.Func = ""}
            Dim lintOpen As Integer = lstrEntry.IndexOf("("c)
            Dim lstrRest As String
            If lintOpen > 0 Then
                Dim lintClose As Integer = lstrEntry.IndexOf(")"c, lintOpen)
                lzField.Func = lstrEntry.Substring(0, lintOpen).Trim.ToLower
                lzField.Column = lstrEntry.Substring(lintOpen + 1, lintClose - lintOpen - 1).Trim
                lstrRest = lstrEntry.Substring(lintClose + 1).Trim
            Else
                Dim lintSpace As Integer = lstrEntry.IndexOf(" "c)
                lzField.Column = If(lintSpace < 0, lstrEntry, lstrEntry.Substring(0, lintSpace))
                lstrRest = If(lintSpace < 0, "", lstrEntry.Substring(lintSpace + 1).Trim)
            End If
            lzField.Name = If(lstrRest = "", lzField.Column, lstrRest)
            lzFields.Add(lzField)
        Next
        Return lzFields
    End Function

    ''' <summary>
    ''' One output row for the rows of a group at rintLevel (grouped by the first rintLevel
    ''' group-by columns). Columns not grouped at that level are left null.
    ''' </summary>
    Private Shared Sub AddGroupRow(ByVal rzResult As DataTable, ByVal rzFields As List(Of GroupField), ByVal rzGroupBy As List(Of String), ByVal rzRows As List(Of DataRow), ByVal rintLevel As Integer)
        If rzRows.Count = 0 Then Exit Sub
        Dim lzNew As DataRow = rzResult.NewRow()
        For lintField As Integer = 0 To rzFields.Count - 1
            Dim lzField As GroupField = rzFields(lintField)
            Dim lzValues As New List(Of Object)
            For Each lzRow As DataRow In rzRows
                If Not IsDBNull(lzRow(lzField.Column)) Then lzValues.Add(lzRow(lzField.Column))
            Next
            Select Case lzField.Func
                Case ""
                    Dim lintPosition As Integer = rzGroupBy.FindIndex(Function(C) String.Equals(C, lzField.Column, StringComparison.OrdinalIgnoreCase))
                    If (lintPosition >= 0 AndAlso lintPosition < rintLevel) OrElse (lintPosition < 0 AndAlso rintLevel = rzGroupBy.Count) Then
                        lzNew(lintField) = rzRows(0)(lzField.Column)
                    End If
                Case "count"
                    lzNew(lintField) = lzValues.Count
                Case "sum"
                    If IsDoubleColumn(rzResult, lintField) Then
                        lzNew(lintField) = lzValues.Sum(Function(V) Convert.ToDouble(V))
                    Else
                        lzNew(lintField) = lzValues.Sum(Function(V) Convert.ToDecimal(V))
                    End If
                Case "min"
                    If lzValues.Count > 0 Then lzNew(lintField) = lzValues.OrderBy(Function(V) V, Comparer(Of Object).Default).First()
                Case "max"
                    If lzValues.Count > 0 Then lzNew(lintField) = lzValues.OrderBy(Function(V) V, Comparer(Of Object).Default).Last()
                Case "first"
                    lzNew(lintField) = rzRows(0)(lzField.Column)
                Case "last"
                    lzNew(lintField) = rzRows(rzRows.Count - 1)(lzField.Column)
                Case Else
                    Throw New ArgumentException("Unknown aggregate function: " & lzField.Func)
            End Select
        Next
        rzResult.Rows.Add(lzNew)
    End Sub

    Private Shared Function IsDoubleColumn(ByVal rzResult As DataTable, ByVal rintColumn As Integer) As Boolean
        Return rzResult.Columns(rintColumn).DataType Is GetType(Double)
    End Function

#End Region

#Region "Sorting"

    ''' <summary>A copy of rzSource sorted by rstrSort (as DataView.Sort takes it).</summary>
    Public Shared Function SortTable(ByVal rzSource As DataTable, ByVal rstrSort As String, ByRef rzSorted As DataTable) As Integer
        Try
            Dim lzView As New DataView(rzSource)
            lzView.Sort = rstrSort
            rzSorted = lzView.ToTable()
            Return RC_OK
        Catch ex As Exception
            Return RC_ERROR
        End Try
    End Function

#End Region

#Region "Extents for chart axes"

    ''' <summary>The smallest and largest value in the numeric columns (0 and 0 when there are none).</summary>
    Public Shared Sub FindMinAndMaxValues(ByVal rzTable As DataTable, ByRef rlngMin As Long, ByRef rlngMax As Long)
        Dim lzValues As New List(Of Double)
        For Each lzRow As DataRow In rzTable.Rows
            For Each lzColumn As DataColumn In rzTable.Columns
                If IsNumeric(lzColumn) AndAlso Not IsDBNull(lzRow(lzColumn)) Then lzValues.Add(Convert.ToDouble(lzRow(lzColumn)))
            Next
        Next
        SetExtent(lzValues, rlngMin, rlngMax)
    End Sub

    ''' <summary>
    ''' The smallest and largest row total over the numeric columns: the heights of the stacks of
    ''' a stacked chart, one stack per row.
    ''' </summary>
    Public Shared Sub FindMinAndMaxColumnTotal(ByVal rzTable As DataTable, ByRef rlngMin As Long, ByRef rlngMax As Long)
        Dim lzTotals As New List(Of Double)
        For Each lzRow As DataRow In rzTable.Rows
            Dim ldblTotal As Double = 0
            For Each lzColumn As DataColumn In rzTable.Columns
                If IsNumeric(lzColumn) AndAlso Not IsDBNull(lzRow(lzColumn)) Then ldblTotal += Convert.ToDouble(lzRow(lzColumn))
            Next
            lzTotals.Add(ldblTotal)
        Next
        SetExtent(lzTotals, rlngMin, rlngMax)
    End Sub

    Private Shared Sub SetExtent(ByVal rzValues As List(Of Double), ByRef rlngMin As Long, ByRef rlngMax As Long)
        rlngMin = If(rzValues.Count = 0, 0, CLng(Math.Floor(rzValues.Min())))
        rlngMax = If(rzValues.Count = 0, 0, CLng(Math.Ceiling(rzValues.Max())))
    End Sub

    ''' <summary>
    ''' Measures a chart table whose first column holds the item labels and whose other columns
    ''' are the series: the longest entry of column rstrColumn (or of the column at
    ''' rintColumnIndex when no name is given), the longest data value, the longest series name
    ''' and the longest item label. With rblnInPixels the lengths are text widths in rzFont drawn
    ''' on rzGraphics, otherwise numbers of characters.
    ''' </summary>
    Public Shared Sub FindLongestEntryInColumn(ByVal rzTable As DataTable, ByVal rstrColumn As String, ByVal rintColumnIndex As Integer, ByVal rzFont As Font, ByVal rzGraphics As Graphics, ByRef rintLongestEntry As Integer, ByRef rintLongestDataValue As Integer, ByRef rintLongestSeriesLabel As Integer, ByRef rintLongestItemLabel As Integer, ByVal rblnInPixels As Boolean)
        Dim lzMeasure As Func(Of Object, Integer) = Function(V)
                                                        Dim lstrText As String = Convert.ToString(V)
                                                        If Not rblnInPixels Then Return lstrText.Length
                                                        Return CInt(Math.Ceiling(rzGraphics.MeasureString(lstrText, rzFont).Width))
                                                    End Function
        Dim lzColumn As DataColumn = If(String.IsNullOrEmpty(rstrColumn), rzTable.Columns(rintColumnIndex), rzTable.Columns(rstrColumn))
        rintLongestEntry = 0
        rintLongestDataValue = 0
        rintLongestSeriesLabel = 0
        rintLongestItemLabel = 0
        For lintColumn As Integer = 1 To rzTable.Columns.Count - 1
            rintLongestSeriesLabel = Math.Max(rintLongestSeriesLabel, lzMeasure(rzTable.Columns(lintColumn).ColumnName))
        Next
        For Each lzRow As DataRow In rzTable.Rows
            rintLongestEntry = Math.Max(rintLongestEntry, lzMeasure(lzRow(lzColumn)))
            rintLongestItemLabel = Math.Max(rintLongestItemLabel, lzMeasure(lzRow(0)))
            For lintColumn As Integer = 1 To rzTable.Columns.Count - 1
                rintLongestDataValue = Math.Max(rintLongestDataValue, lzMeasure(lzRow(lintColumn)))
            Next
        Next
    End Sub

#End Region

    Private Shared Function IsNumeric(ByVal rzColumn As DataColumn) As Boolean
        Select Case Type.GetTypeCode(rzColumn.DataType)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, _
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
        End Select
        Return False
    End Function

End Class
