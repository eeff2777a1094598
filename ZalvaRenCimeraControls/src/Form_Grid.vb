' Puts tabular data into a grid form and then shows it, exports it to Excel or prints it. Calls
' that take a raw DataTable, with optional column names and order, go through DisplayDataTable.
' Calls that take a GridDataTable go through DisplayGridDataTable. Each of these helpers creates a
' new form, restores its saved position under the given sub-name, initialises the embedded grid
' and then acts on the chosen eGridOutputOptions value. The form is returned in every case, but
' only the Display option shows it.
#Region "Imports..."
Imports ZalvaRen.Cimera.Common
#End Region
Public Class Form_Grid
    Inherits CimeraForm

#Region "Form_Grid Displays..."

    ''' <summary>
    ''' Chooses what the helpers do once the grid is initialised; for DataTable input, Print also
    ''' changes which rows are used to size the columns.
    ''' </summary>
    Public Enum eGridOutputOptions
        Display
        DisplayInExcel
        Print
    End Enum

    Public Shared Function Display(rdtSourceDataTable As DataTable, rstrFormTitle As String, rstrFormSubName As String) As Form_Grid 'This is shared because the form needs a default constructor for MDI purposes...
        ' Passes Nothing for column names and order, so the grid gets no custom headings or
        ' ordering from this call.
        Display = Display(rdtSourceDataTable, rstrFormTitle, Nothing, Nothing, rstrFormSubName)
    End Function

    Public Shared Function Display(rdtSourceDataTable As DataTable, rstrFormTitle As String, rzColumnNames As KeyedCollection,
                                   rzColumnOrder As KeyList, rstrFormSubName As String) As Form_Grid 'This is shared because the form needs a default constructor for MDI purposes...
        Display = DisplayDataTable(rdtSourceDataTable, rstrFormTitle, rzColumnNames, rzColumnOrder, eGridOutputOptions.Display, rstrFormSubName)
    End Function

    Public Shared Function DisplayInExcel(rdtSourceDataTable As DataTable, rzColumnNames As KeyedCollection, rzColumnOrder As KeyList) As Form_Grid 'This is shared because the form needs a default constructor for MDI purposes...
        ' The empty title falls back to "Cimera Grid" in Initialize, and the fixed sub-name is the
        ' key for this form's stored position.
        DisplayInExcel = DisplayDataTable(rdtSourceDataTable, "", rzColumnNames, rzColumnOrder, eGridOutputOptions.DisplayInExcel, "GridDisplayInExcel")
    End Function

    Public Shared Function Print(rdtSourceDataTable As DataTable, rzColumnNames As KeyedCollection, rzColumnOrder As KeyList) As Form_Grid 'This is shared because the form needs a default constructor for MDI purposes...
        Print = DisplayDataTable(rdtSourceDataTable, "", rzColumnNames, rzColumnOrder, eGridOutputOptions.Print, "GridDataTablePrint")
    End Function

    Private Shared Function DisplayDataTable(rdtSourceDataTable As DataTable, rstrFormTitle As String, rzColumnNames As KeyedCollection, rzColumnOrder As KeyList,
                              reGridOutputOption As eGridOutputOptions, rstrFormSubName As String) As Form_Grid
        DisplayDataTable = New Form_Grid()
        ' Restores the stored position under the sub-name before the grid is filled.
        Call DisplayDataTable.LoadPosition(rstrFormSubName)

        Dim eGridPerformAutoSizeType As ZalvaRen.Cimera.Controls.Grid.GridPerformAutoSizeType

        ' Display and Excel export size columns from the visible rows only, while Print measures
        ' all rows in the band, so printed widths take into account rows that are not on screen.
        Select Case reGridOutputOption
            Case eGridOutputOptions.Display : eGridPerformAutoSizeType = ZalvaRen.Cimera.Controls.Grid.GridPerformAutoSizeType.VisibleRows
            Case eGridOutputOptions.DisplayInExcel : eGridPerformAutoSizeType = ZalvaRen.Cimera.Controls.Grid.GridPerformAutoSizeType.VisibleRows
            Case eGridOutputOptions.Print : eGridPerformAutoSizeType = ZalvaRen.Cimera.Controls.Grid.GridPerformAutoSizeType.AllRowsInBand
        End Select

        Call DisplayDataTable.Initialize(rdtSourceDataTable, rstrFormTitle, rzColumnNames, rzColumnOrder, rstrFormSubName, eGridPerformAutoSizeType)
        ' For DisplayInExcel and Print the form is never shown, so the caller gets back an
        ' instance that is initialised but hidden.
        Select Case reGridOutputOption
            Case eGridOutputOptions.Display
                Call DisplayDataTable.Show()
            Case eGridOutputOptions.DisplayInExcel
                Call DisplayDataTable.uc_Grid.ExportToExcel()
            Case eGridOutputOptions.Print
                Call DisplayDataTable.uc_Grid.PrintGrid()
        End Select
    End Function

    ''' <summary>
    ''' A GridDataTable carries its own definition, including the title, so no title or column
    ''' arguments are needed.
    ''' </summary>
    Public Shared Function Display(rzGridDataTable As Grid.GridDataTable, rstrFormSubName As String) As Form_Grid 'This is shared because the form needs a default constructor for MDI purposes...
        Display = DisplayGridDataTable(rzGridDataTable, eGridOutputOptions.Display, rstrFormSubName)
    End Function

    Public Shared Function DisplayInExcel(rzGridDataTable As Grid.GridDataTable, rstrFormSubName As String) As Form_Grid 'This is shared because the form needs a default constructor for MDI purposes...
        DisplayInExcel = DisplayGridDataTable(rzGridDataTable, eGridOutputOptions.DisplayInExcel, rstrFormSubName)
    End Function

    Public Shared Function Print(rzGridDataTable As Grid.GridDataTable, rstrFormSubName As String) As Form_Grid 'This is shared because the form needs a default constructor for MDI purposes...
        Print = DisplayGridDataTable(rzGridDataTable, eGridOutputOptions.Print, rstrFormSubName)
    End Function

    Private Shared Function DisplayGridDataTable(rzGridDataTable As Grid.GridDataTable, reGridOutputOption As eGridOutputOptions,
                                                 rstrFormSubName As String) As Form_Grid
        DisplayGridDataTable = New Form_Grid()
        Call DisplayGridDataTable.LoadPosition(rstrFormSubName)

        Call DisplayGridDataTable.Initialize(rzGridDataTable, rstrFormSubName)
        Select Case reGridOutputOption
            Case eGridOutputOptions.Display
                Call DisplayGridDataTable.Show()
            Case eGridOutputOptions.DisplayInExcel
                Call DisplayGridDataTable.uc_Grid.ExportToExcel()
            Case eGridOutputOptions.Print
                Call DisplayGridDataTable.uc_Grid.PrintGrid()
        End Select
    End Function

    ''' <summary>
    ''' Sets the caption, fills the grid and then docks it to fill the form. For example, Print
    ''' passes an empty title, so the caption becomes "Cimera Grid".
    ''' </summary>
    Private Sub Initialize(rdtSourceDataTable As DataTable, rstrFormTitle As String, rzColumnNames As KeyedCollection, rzColumnOrder As KeyList,
                           rstrFormSubName As String, reWhichRowsAreUsedWhenInitiallyAutoResizingColumnWidths As Grid.GridPerformAutoSizeType)
        Call LoadPosition(rstrFormSubName)

        If rstrFormTitle = "" Then Me.Text = "Cimera Grid" Else Me.Text = rstrFormTitle

        Call uc_Grid.Initialize(rdtSourceDataTable, rzColumnNames, rzColumnOrder, reWhichRowsAreUsedWhenInitiallyAutoResizingColumnWidths)

        uc_Grid.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Takes the caption from the table's GridDefinition.FormTitle, with the same "Cimera Grid"
    ''' fallback when it is empty, and passes no auto-size choice to the grid.
    ''' </summary>
    Private Sub Initialize(ByRef rzGridDataTable As Grid.GridDataTable, rstrFormSubName As String)
        Call LoadPosition(rstrFormSubName)

        If rzGridDataTable.GridDefinition.FormTitle = "" Then Me.Text = "Cimera Grid" Else Me.Text = rzGridDataTable.GridDefinition.FormTitle

        Call uc_Grid.Initialize(rzGridDataTable)

        uc_Grid.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' Wired to cmdCloseHidden. It closes and then disposes the form, and any exception is wrapped
    ''' by CimeraError.CIM001 and shown through Form_ErrorDisplay rather than thrown.
    ''' </summary>
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdCloseHidden.Click
        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            Call Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
