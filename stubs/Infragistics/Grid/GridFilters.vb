' Stands in for Infragistics.Win.UltraWinGrid.ColumnFilter, ColumnFiltersCollection,
' FilterCondition(s), SortedColumnsCollection and SummarySettings(Collection): row filters turned
' into a DataView row filter, multi-column and group-by sorting, and summaries over the shown rows.
Imports System.Globalization

Namespace Win.UltraWinGrid

    Public Class ColumnFiltersCollection
        Implements IEnumerable

        Private ReadOnly mzBand As UltraGridBand
        Private ReadOnly mzFilters As New Dictionary(Of UltraGridColumn, ColumnFilter)

        Friend Sub New(ByVal rzBand As UltraGridBand)
            mzBand = rzBand
        End Sub

        Default Public ReadOnly Property Item(ByVal rzColumn As UltraGridColumn) As ColumnFilter
            Get
                Dim lzFilter As ColumnFilter = Nothing
                If Not mzFilters.TryGetValue(rzColumn, lzFilter) Then
                    lzFilter = New ColumnFilter(rzColumn)
                    mzFilters(rzColumn) = lzFilter
                End If
                Return lzFilter
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rstrKey As String) As ColumnFilter
            Get
                Return Item(mzBand.Columns(rstrKey))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As ColumnFilter
            Get
                Return Item(mzBand.Columns(rintIndex))
            End Get
        End Property

        Public Sub ClearAllFilters()
            For Each lzFilter As ColumnFilter In Me
                lzFilter.ClearFilterConditions()
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim lzList As New List(Of ColumnFilter)
            For Each lzColumn As UltraGridColumn In mzBand.Columns
                lzList.Add(Item(lzColumn))
            Next
            Return lzList.GetEnumerator
        End Function
    End Class

    Public Class ColumnFilter
        Private ReadOnly mzColumn As UltraGridColumn
        Private ReadOnly mzConditions As FilterConditionsCollection

        Friend Sub New(ByVal rzColumn As UltraGridColumn)
            mzColumn = rzColumn
            mzConditions = New FilterConditionsCollection(Me)
        End Sub

        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return mzColumn
            End Get
        End Property

        Public ReadOnly Property FilterConditions As FilterConditionsCollection
            Get
                Return mzConditions
            End Get
        End Property

        Public Sub ClearFilterConditions()
            mzConditions.Clear()
        End Sub

        Friend Sub Changed()
            Dim lzGrid As UltraGrid = mzColumn.Band.Grid
            If lzGrid IsNot Nothing Then lzGrid.ApplyFilters()
        End Sub

        ''' <summary>The DataView filter text for this column's conditions (ORed), "" when none.</summary>
        Friend ReadOnly Property Expression As String
            Get
                Dim lzParts As New List(Of String)
                For Each lzCondition As FilterCondition In mzConditions
                    lzParts.Add(lzCondition.Expression("[" & mzColumn.Key.Replace("]", "\]") & "]"))
                Next
                Return String.Join(" OR ", lzParts)
            End Get
        End Property
    End Class

    Public Class FilterConditionsCollection
        Implements IEnumerable

        Private ReadOnly mzFilter As ColumnFilter
        Private ReadOnly mzConditions As New List(Of FilterCondition)

        Friend Sub New(ByVal rzFilter As ColumnFilter)
            mzFilter = rzFilter
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mzConditions.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As FilterCondition
            Get
                Return mzConditions(rintIndex)
            End Get
        End Property

        Public Function Add(ByVal reOperator As FilterComparisionOperator, ByVal roCompareValue As Object) As FilterCondition
            Dim lzCondition As New FilterCondition(reOperator, roCompareValue)
            mzConditions.Add(lzCondition)
            mzFilter.Changed()
            Return lzCondition
        End Function

        Public Sub Clear()
            mzConditions.Clear()
            mzFilter.Changed()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mzConditions.GetEnumerator
        End Function
    End Class

    Public Class FilterCondition
        Public Sub New(ByVal reOperator As FilterComparisionOperator, ByVal roCompareValue As Object)
            ComparisionOperator = reOperator
            CompareValue = roCompareValue
        End Sub

        Public ReadOnly Property ComparisionOperator As FilterComparisionOperator
        Public ReadOnly Property CompareValue As Object

        Friend Function Expression(ByVal rstrColumn As String) As String
            Dim loValue As Object = CompareValue
            If loValue Is Nothing OrElse IsDBNull(loValue) Then
                Return If(ComparisionOperator = FilterComparisionOperator.NotEquals, rstrColumn & " IS NOT NULL", rstrColumn & " IS NULL")
            End If
            Select Case ComparisionOperator
                ' Conditions become DataView row-filter text here, so Like and Contains follow the
                ' DataColumn expression LIKE rules on the value converted to a string: only * and
                ' % act as wildcards, and a wildcard in the middle of the pattern is rejected.
                ' Infragistics instead matches each condition against the cell itself.
                Case FilterComparisionOperator.Like
                    Return "Convert(" & rstrColumn & ", 'System.String') LIKE " & Literal(loValue.ToString)
                Case FilterComparisionOperator.Contains
                    Return "Convert(" & rstrColumn & ", 'System.String') LIKE " & Literal("*" & loValue.ToString.Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "*")
            End Select
            Dim lstrOperator As String = {"=", "<>", "<", "<=", ">", ">="}(CInt(ComparisionOperator))
            Return rstrColumn & " " & lstrOperator & " " & Literal(loValue)
        End Function

        Private Shared Function Literal(ByVal roValue As Object) As String
            If TypeOf roValue Is String Then Return "'" & DirectCast(roValue, String).Replace("'", "''") & "'"
            If TypeOf roValue Is Date Then Return "#" & DirectCast(roValue, Date).ToString("MM/dd/yyyy HH:mm:ss.fff", CultureInfo.InvariantCulture) & "#"
            If TypeOf roValue Is Boolean Then Return If(CBool(roValue), "true", "false")
            If TypeOf roValue Is IFormattable Then Return DirectCast(roValue, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
            Return "'" & roValue.ToString.Replace("'", "''") & "'"
        End Function
    End Class

    Public Class SortedColumnsCollection
        Implements IEnumerable

        Friend Class Entry
            Public Column As UltraGridColumn
            Public Descending As Boolean
            Public GroupBy As Boolean
        End Class

        Private ReadOnly mzBand As UltraGridBand
        Private ReadOnly mzEntries As New List(Of Entry)

        Friend Sub New(ByVal rzBand As UltraGridBand)
            mzBand = rzBand
        End Sub

        Public Function Add(ByVal rzColumn As UltraGridColumn, ByVal rblnDescending As Boolean) As Integer
            Return Add(rzColumn, rblnDescending, False)
        End Function

        ''' <summary>Sorts by the column; with rblnGroupBy the band also groups its rows by it.</summary>
        Public Function Add(ByVal rzColumn As UltraGridColumn, ByVal rblnDescending As Boolean, ByVal rblnGroupBy As Boolean) As Integer
            mzEntries.RemoveAll(Function(e) e.Column Is rzColumn)
            mzEntries.Add(New Entry With {.Column = rzColumn, .Descending = rblnDescending, .GroupBy = rblnGroupBy})
            mzBand.ApplySorting()
            Return mzEntries.Count - 1
        End Function

        Public Sub Remove(ByVal rzColumn As UltraGridColumn)
            mzEntries.RemoveAll(Function(e) e.Column Is rzColumn)
            mzBand.ApplySorting()
        End Sub

        Public Sub Clear()
            mzEntries.Clear()
            ' Clearing also empties the Sort of the DataView the grid is bound to. Infragistics
            ' sorts its own rows and leaves the data source's sort untouched.
            If mzBand.Grid IsNot Nothing AndAlso mzBand.Grid.DataView IsNot Nothing Then mzBand.Grid.DataView.Sort = ""
            mzBand.ApplySorting()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mzEntries.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As UltraGridColumn
            Get
                Return mzEntries(rintIndex).Column
            End Get
        End Property

        ''' <summary>Group-by entries first, each group in the order added, then the plain sorts.</summary>
        Friend Function Ordered() As List(Of Entry)
            Dim lzList As List(Of Entry) = mzEntries.FindAll(Function(e) e.GroupBy)
            lzList.AddRange(mzEntries.FindAll(Function(e) Not e.GroupBy))
            Return lzList
        End Function

        Friend Function GroupByColumns() As List(Of UltraGridColumn)
            Return mzEntries.FindAll(Function(e) e.GroupBy).ConvertAll(Function(e) e.Column)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Ordered.ConvertAll(Function(e) e.Column).GetEnumerator
        End Function
    End Class

    Public Class SummarySettingsCollection
        Implements IEnumerable

        Private ReadOnly mzBand As UltraGridBand
        Private ReadOnly mzSummaries As New List(Of SummarySettings)

        Friend Sub New(ByVal rzBand As UltraGridBand)
            mzBand = rzBand
        End Sub

        Public Function Add(ByVal reType As SummaryType, ByVal rzColumn As UltraGridColumn) As SummarySettings
            Return Add(reType.ToString & rzColumn.Key, reType, rzColumn)
        End Function

        Public Function Add(ByVal rstrKey As String, ByVal reType As SummaryType, ByVal rzColumn As UltraGridColumn) As SummarySettings
            Dim lzSummary As New SummarySettings(mzBand, rstrKey, reType, rzColumn)
            mzSummaries.Add(lzSummary)
            If mzBand.Grid IsNot Nothing Then mzBand.Grid.UpdateFooter()
            Return lzSummary
        End Function

        Public Sub Clear()
            mzSummaries.Clear()
            If mzBand.Grid IsNot Nothing Then mzBand.Grid.UpdateFooter()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mzSummaries.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As SummarySettings
            Get
                Return mzSummaries(rintIndex)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mzSummaries.GetEnumerator
        End Function
    End Class

    ''' <summary>A summary of one column over the rows the filters leave, shown in the grid's footer.</summary>
    Public Class SummarySettings
        Private ReadOnly mzBand As UltraGridBand

        Friend Sub New(ByVal rzBand As UltraGridBand, ByVal rstrKey As String, ByVal reType As SummaryType, ByVal rzColumn As UltraGridColumn)
            mzBand = rzBand
            Key = rstrKey
            SummaryType = reType
            SourceColumn = rzColumn
        End Sub

        Public ReadOnly Property Key As String
        Public Property SummaryType As SummaryType
        Public Property SourceColumn As UltraGridColumn
        ''' <summary>Composite format of the footer text; {0} is the value.</summary>
        Public Property DisplayFormat As String

        Public ReadOnly Property Value As Object
            Get
                Dim lzValues As New List(Of Double)
                Dim lintCount As Integer = 0
                For Each lzRow As UltraGridRow In mzBand.Grid.Rows
                    If lzRow.IsFilteredOut Then Continue For
                    lintCount += 1
                    Dim loValue As Object = lzRow.Cells(SourceColumn).Value
                    Dim ldblValue As Double
                    If loValue IsNot Nothing AndAlso Not IsDBNull(loValue) AndAlso Double.TryParse(Convert.ToString(loValue, CultureInfo.InvariantCulture), NumberStyles.Any, CultureInfo.InvariantCulture, ldblValue) Then lzValues.Add(ldblValue)
                Next
                Select Case SummaryType
                    Case SummaryType.Count : Return lintCount
                    Case SummaryType.Sum : Return lzValues.Sum
                    Case SummaryType.Average : Return If(lzValues.Count = 0, 0.0, lzValues.Average)
                    Case SummaryType.Maximum : Return If(lzValues.Count = 0, CObj(DBNull.Value), lzValues.Max)
                    Case Else : Return If(lzValues.Count = 0, CObj(DBNull.Value), lzValues.Min)
                End Select
            End Get
        End Property

        Friend ReadOnly Property Text As String
            Get
                If Not String.IsNullOrEmpty(DisplayFormat) Then Return String.Format(DisplayFormat, Value)
                Return SummaryType.ToString & " (" & SourceColumn.Header.Caption & ") = " & Convert.ToString(Value)
            End Get
        End Property
    End Class

End Namespace
