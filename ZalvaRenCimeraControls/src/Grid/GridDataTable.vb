' Holds the rows of one grid and turns them into an ADO.NET DataTable shaped by the
' GridDefinition's summary settings. ToDataTable picks the standard, summarised-count or group-by
' conversion. Both summary paths start from ToDataTable_Standard and hand that table to
' Utilities.DataSetHelper. The summary results are kept in fields for
' GetDataTable_SummarisedCount_Keys and GetDataTable_SummarisedGroupBy, so those getters only work
' after the matching conversion has run. Rows are keyed on the text of their CIMERA_GRID_ID cell.
Imports ZalvaRen.Cimera.Common
Namespace Grid
Public Class GridDataTable
    Private mzGridDataRows As GridDataRows
    Private mzGridDefinition As GridDefinition
    ''' <summary>
    ''' Next candidate row ID. Add() only ever raises it, so IDs below it are never tried again.
    ''' </summary>
    Private mintRowCount As Integer = 1
    Private mzDataTable_SummaryCount_Count As DataTable
    Private mzDataTable_SummaryCount_Keys As DataTable
    Private mzDataTable_SummaryGroupBy As DataTable
    Public Sub New(ByVal rzGridDefinition As GridDefinition)
        mzGridDataRows = New GridDataRows
        mzGridDefinition = rzGridDefinition
    End Sub
    Public Sub Add(ByVal rzGridDataRow As GridDataRow)
        ' The key is the row's CIMERA_GRID_ID text, so a row keeps the ID it was given in its
        ' constructor.
        mzGridDataRows.Add(rzGridDataRow, rzGridDataRow("CIMERA_GRID_ID"))
    End Sub
    Public Function Add() As GridDataRow
        ' Skips IDs that are already taken. For example, with rows keyed "1" and "2", the counter
        ' moves from 1 to 3 and the new row gets ID 3. The counter stays at 3, so the next call
        ' starts by testing it again.
        While mzGridDataRows.Exists(mintRowCount.ToString)
            mintRowCount += 1
        End While
        Dim lzRow As New GridDataRow(mzGridDefinition, mintRowCount)
        Me.Add(lzRow)
        Return lzRow
    End Function
    Default ReadOnly Property Item(ByVal rintIndex As Int32) As GridDataRow
        Get
            Return DirectCast(mzGridDataRows.Item(rintIndex), GridDataRow)
        End Get
    End Property
    Default ReadOnly Property Item(ByVal rstrObjID As String) As GridDataRow
        Get
            Return DirectCast(mzGridDataRows.Item(rstrObjID), GridDataRow)
        End Get
    End Property
    Public Property GridDefinition() As GridDefinition
        Get
            Return mzGridDefinition
        End Get
        Set(ByVal Value As GridDefinition)
            mzGridDefinition = Value
        End Set
    End Property
    Public ReadOnly Property GridDataRows() As GridDataRows
        Get
            Return mzGridDataRows
        End Get
    End Property

    Public Function ToDataTable() As Data.DataTable
        ' The definition's summary type decides the shape of the result, and a value outside the
        ' enum throws.
        Select Case Me.GridDefinition.SummaryInformation.SummaryType
            Case GridSummaryInformation.eSummaryType.None
                Return ToDataTable_Standard()
            Case GridSummaryInformation.eSummaryType.CountOn1Column, GridSummaryInformation.eSummaryType.CountOn2Columns
                Return ToDataTable_SummarisedCount()
            Case GridSummaryInformation.eSummaryType.GroupBy
                Return ToDataTable_GroupBy()
            Case Else
                Throw New UnexpectedEnumValueException(Of GridSummaryInformation.eSummaryType)(Me.GridDefinition.SummaryInformation.SummaryType)
        End Select
    End Function

    Public Function ToDataTable_Standard() As DataTable
        Dim lzDatatable As New DataTable("GridDataTable")

        'Set up the Column definitions
        For Each lzColumn As GridColumn In Me.GridDefinition.GridColumns
            ' Every grid column becomes a DataColumn, hidden ones included, named by its ColumnID
            ' and typed by GetGridColumnType.
            Dim ldc As New DataColumn(lzColumn.ColumnID)
            ldc.DataType = lzColumn.GetGridColumnType
            lzDatatable.Columns.Add(ldc)
        Next

        'Now add in the data rows
        Dim lzNewRow As DataRow
        For Each lzRow As GridDataRow In mzGridDataRows
            lzNewRow = lzDatatable.NewRow()
            ' Only cells that were actually stored are copied, so absent cells keep the new row's
            ' DBNull. Each value is assigned to a typed column, so it must convert to that
            ' column's type.
            For Each lstrCol As String In lzRow.ColumnIDs
                ' Keys with this prefix are left out of the table.
                If Not lstrCol.StartsWith("Lookup-OBJID") Then
                    lzNewRow(lstrCol) = lzRow(lstrCol)
                End If
            Next
            lzDatatable.Rows.Add(lzNewRow)
        Next
        Return lzDatatable
    End Function

    Public Function ToDataTable_SummarisedCount() As Data.DataTable
        Dim lzSummaryInformation As GridSummaryInformation = Me.GridDefinition.SummaryInformation
        ' A new standard table is built on every call, so the summary reflects the current rows.
        ' The count and keys fields are passed to the helper, and the count field is returned
        ' afterwards.
        Utilities.DataSetHelper.CreateSummaryCountTable(ToDataTable_Standard(), _
                                                        lzSummaryInformation.SummaryCount_GroupByColumn1, _
                                                        lzSummaryInformation.SummaryCount_GroupByColumn2, _
                                                        lzSummaryInformation.SummaryCount_IDOfColumnHoldingTheKey, _
                                                        0, _
                                                        mzDataTable_SummaryCount_Count, _
                                                        mzDataTable_SummaryCount_Keys)
        Return mzDataTable_SummaryCount_Count
    End Function

    Public Function ToDataTable_GroupBy() As Data.DataTable
        Dim lzSummaryInformation As GridSummaryInformation = Me.GridDefinition.SummaryInformation
        Dim lzDataTable As DataTable = ToDataTable_Standard()
        Dim lzDSHelper As New Utilities.DataSetHelper
        ' The field list, row filter, group-by list and rollup flag all come from
        ' SummaryInformation. The result is kept for GetDataTable_SummarisedGroupBy.
        mzDataTable_SummaryGroupBy = lzDSHelper.SelectGroupByInto("SummaryTable", _
                                                                  lzDataTable, _
                                                                  lzSummaryInformation.SummaryGroupBy_FieldList_GroupByFieldsPlusAggFields, _
                                                                  lzSummaryInformation.SummaryGroupBy_RowFilter, _
                                                                  lzSummaryInformation.SummaryGroupBy_GroupByFieldList, _
                                                                  lzSummaryInformation.SummaryGroupBy_Rollup)
        Return mzDataTable_SummaryGroupBy
    End Function

    Public ReadOnly Property GetDataTable_SummarisedCount_Keys() As Data.DataTable
        Get
            ' This stays Nothing unless the helper called by ToDataTable_SummarisedCount sets it.
            If mzDataTable_SummaryCount_Keys Is Nothing Then
                Throw New CimeraGridException("Error: Trying to reference the SummaryCount 'Keys' DataTable but it has not been set up.")
            Else
                Return mzDataTable_SummaryCount_Keys
            End If
        End Get
    End Property
    Public ReadOnly Property GetDataTable_SummarisedGroupBy() As Data.DataTable
        Get
            ' Only ToDataTable_GroupBy sets this, so that method must run first.
            If mzDataTable_SummaryGroupBy Is Nothing Then
                Throw New CimeraGridException("Error: Trying to reference the SummaryGroupBy DataTable but it has not been set up.")
            Else
                Return mzDataTable_SummaryGroupBy
            End If
        End Get
    End Property

End Class
End Namespace
