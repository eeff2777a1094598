Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Shows a table in a grid laid out by a GridDefinition (captions, order, hidden, sorted and
''' grouped columns), with export to Excel, printing and choosing the columns shown.
''' </summary>
Public Class UserControl_Grid

    ''' <summary>
    ''' The definition the grid was last laid out from. ApplyDefinition reads it, and PrintGrid
    ''' hands it to the print form.
    ''' </summary>
    Private mzGridDefinition As Grid.GridDefinition

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Initialise"

    ''' <summary>
    ''' Shows a plain table: column captions come from rzColumnNames (keyed by column name) and the
    ''' columns listed in rzColumnOrder come first, in that order.
    ''' </summary>
    Public Sub Initialize(ByVal rdtSourceDataTable As DataTable, ByVal rzColumnNames As KeyedCollection, ByVal rzColumnOrder As KeyList,
                          ByVal reWhichRowsAreUsedWhenInitiallyAutoResizingColumnWidths As Grid.GridPerformAutoSizeType)
        Dim lzDefinition As New Grid.GridDefinition
        lzDefinition.WhichRowsAreUsedWhenAutoResizingColumnWidths = reWhichRowsAreUsedWhenInitiallyAutoResizingColumnWidths
        For Each lzColumn As DataColumn In rdtSourceDataTable.Columns
            ' The ID column gets no entry in the definition; ApplyDefinition hides it after the
            ' loop.
            If lzColumn.ColumnName = Grid.GridDefinition.gcstrCimera_Grid_ID Then Continue For
            Dim lstrTitle As String = lzColumn.ColumnName
            ' Without a caption entry the title is the column name. For example, a column "Owner"
            ' with no entry in rzColumnNames is headed "Owner".
            If rzColumnNames IsNot Nothing AndAlso rzColumnNames.Exists(lzColumn.ColumnName) Then lstrTitle = CStr(rzColumnNames(lzColumn.ColumnName))
            lzDefinition.GridColumns.AddColumn(lzColumn.ColumnName, lstrTitle)
        Next
        If rzColumnOrder IsNot Nothing AndAlso rzColumnOrder.Count > 0 Then lzDefinition.AlterGrid_SetColumnOrder_MoveToStart(rzColumnOrder)
        ShowTable(rdtSourceDataTable, lzDefinition)
    End Sub

    Public Sub Initialize(ByVal rzGridDataTable As Grid.GridDataTable)
        ' The definition arrives ready-made, so no captions or ordering are worked out here.
        ShowTable(rzGridDataTable.ToDataTable, rzGridDataTable.GridDefinition)
    End Sub

    Private Sub ShowTable(ByVal rdtTable As DataTable, ByVal rzDefinition As Grid.GridDefinition)
        ' The order matters. The definition is stored first, and the table must be bound before
        ' ApplyDefinition runs, because that method looks the columns up in band 0.
        mzGridDefinition = rzDefinition
        ugGrid.DataSource = rdtTable
        ApplyDefinition()
    End Sub

    ''' <summary>
    ''' Lays the grid out as the definition says. Columns of the table the definition does not name
    ''' stay as they are, after the named ones.
    ''' </summary>
    Private Sub ApplyDefinition()
        Dim lzDef As Grid.GridDefinition = mzGridDefinition
        With ugGrid.DisplayLayout
            .Override.AllowRowFiltering = If(lzDef.AllowRowFiltering, DefaultableBoolean.True, DefaultableBoolean.False)
            .Override.HeaderClickAction = If(lzDef.AllowSorting, HeaderClickAction.SortMulti, HeaderClickAction.Select)
            .GroupByBox.Hidden = Not lzDef.AllowGroupBy
            .UseFixedHeaders = lzDef.UseFixedHeaders
            ' Any other fit style turns automatic fitting off.
            Select Case lzDef.ForceAllColumnsToFitOntoScreen
                Case Grid.GridAutoFitStyle.ExtendLastColumnToFillSpace : .AutoFitStyle = AutoFitStyle.ExtendLastColumn
                Case Grid.GridAutoFitStyle.ResizeAllColumnsToFitTheSpace : .AutoFitStyle = AutoFitStyle.ResizeAllColumns
                Case Else : .AutoFitStyle = AutoFitStyle.None
            End Select
        End With

        Dim lzBand As UltraGridBand = ugGrid.DisplayLayout.Bands(0)
        ' The position counter only advances for columns found in the band, so visible positions
        ' stay contiguous. With a definition of A, X, B where X is not in the table, A gets
        ' position 0 and B gets position 1.
        Dim lintPosition As Integer = 0
        ' GridColumns is indexed from 1.
        For lintIndex As Integer = 1 To lzDef.GridColumns.Count
            Dim lzGridColumn As Grid.GridColumn = lzDef.GridColumns(lintIndex)
            If Not lzBand.Columns.Exists(lzGridColumn.ColumnID) Then Continue For
            Dim lzColumn As UltraGridColumn = lzBand.Columns(lzGridColumn.ColumnID)
            lzColumn.Header.Caption = lzGridColumn.Title
            lzColumn.Header.VisiblePosition = lintPosition
            lintPosition += 1
            lzColumn.Hidden = lzGridColumn.Hidden
            lzColumn.Header.Fixed = lzGridColumn.FixedColumn
            If lzGridColumn.Format <> "" Then lzColumn.Format = lzGridColumn.Format
            If lzGridColumn.MultiLine Then lzColumn.CellMultiLine = DefaultableBoolean.True
            ' Sorted and grouped columns are added in definition order. Grouping only takes effect
            ' when the definition allows group-by; otherwise a group-by column is just sorted.
            If lzGridColumn.IsSorted OrElse lzGridColumn.GroupBy Then
                lzBand.SortedColumns.Add(lzColumn, lzGridColumn.SortDescended, lzGridColumn.GroupBy AndAlso lzDef.AllowGroupBy)
            End If
            ' A stored width wins. Without one, the column is auto-sized from all rows only for
            ' AllRowsInBand and from the visible rows for any other setting, unless no cell data
            ' is to be used.
            If lzGridColumn.Width > 0 Then
                lzColumn.Width = lzGridColumn.Width
            ElseIf lzDef.WhichRowsAreUsedWhenAutoResizingColumnWidths <> Grid.GridPerformAutoSizeType.DoNotBaseWidthOnAnyCellData Then
                lzColumn.PerformAutoResize(If(lzDef.WhichRowsAreUsedWhenAutoResizingColumnWidths = Grid.GridPerformAutoSizeType.AllRowsInBand, PerformAutoSizeType.AllRowsInBand, PerformAutoSizeType.VisibleRows))
            End If
        Next
        ' This runs after the loop, so the ID column stays hidden even if a supplied definition
        ' lists it as shown.
        If lzBand.Columns.Exists(Grid.GridDefinition.gcstrCimera_Grid_ID) Then lzBand.Columns(Grid.GridDefinition.gcstrCimera_Grid_ID).Hidden = True
    End Sub

#End Region

#Region "Output"

    Public ReadOnly Property UltraGrid As UltraGrid
        Get
            Return ugGrid
        End Get
    End Property

    ''' <summary>
    ''' Writes the shown columns to a workbook in the temporary folder and opens it.
    ''' </summary>
    Public Sub ExportToExcel()
        ' The file name comes from the shared temp-file helper under a "Grid Exports" folder. The
        ' exporter writes it, then it is opened with the shared open-file helper.
        Dim lstrFile As String = CimeraCommonFunctions.GetCimeraTempFileName("Grid Exports", "Grid", "xls")
        ugExcelExporter.Export(ugGrid, lstrFile)
        CimeraCommonFunctions.CimeraOpenFile(lstrFile)
    End Sub

    Public Sub PrintGrid()
        Form_GridPrint.Display(ugGrid, mzGridDefinition)
    End Sub

    ''' <summary>
    ''' The menu handlers catch every exception and show it in the error form, so a failed export,
    ''' print or column choice does not escape the click event.
    ''' </summary>
    Private Sub mnuExportExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExportExcel.Click
        Try
            ExportToExcel()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrint.Click
        Try
            PrintGrid()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuHideColumns_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHideColumns.Click
        Try
            ' The hide-columns form works on the grid itself, so what it changes is not written
            ' back to mzGridDefinition.
            Form_GridHideColumns.Display(ugGrid)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
