Partial Public Class Form_GridHideColumns

    Private mzGridDefinition As Grid.GridDefinition
    Private WithEvents mzUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid

    ''' ---------------------------------------------------------------------------------------------
    ''' <summary>   Initializes a new instance of the <see cref="Form_GridHideColumns"/> class. </summary>
    ''' ---------------------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' ---------------------------------------------------------------------------------------------
    ''' <summary>   Shows a window to choose the visible columns of the specified grid. </summary>
    ''' ---------------------------------------------------------------------------------------------
    Public Shared Function Display(ByVal rzUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid) As Form_GridHideColumns

        ' Declares the GridHideColumns form
        Dim rzGridHideColumns As Form_GridHideColumns

        ' Creates a New instance of rzGridHideColumns
        rzGridHideColumns = New Form_GridHideColumns()
        ' Runs before Show so the restored position and size and the bound grid are in place
        ' before the window first appears.
        rzGridHideColumns.Initialise(rzUltraGrid)

        ' Displays the form
        rzGridHideColumns.Show()

        ' Returns the form
        Return rzGridHideColumns

    End Function

    ''' ---------------------------------------------------------------------------------------------
    ''' <summary> Initialises the form. </summary>
    ''' ---------------------------------------------------------------------------------------------
    Private Sub Initialise(ByVal rzUltraGrid As Infragistics.Win.UltraWinGrid.UltraGrid)

        ' Restores previous form position to last position
        LoadLocationAndSize()

        ' Assigns the provided datagrid to the mzUltraGrid var
        mzUltraGrid = rzUltraGrid

        ' Docks the user control
        Me.UserControl_Grid_HideColumns1.Dock = DockStyle.Fill

        ' Initialises the user control
        Me.UserControl_Grid_HideColumns1.Initialise(mzUltraGrid)

    End Sub

    ''' ---------------------------------------------------------------------------------------------
    ''' <summary> Closes the form. </summary>
    ''' ---------------------------------------------------------------------------------------------
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click

        ' The button is also the form's CancelButton, so Escape runs this handler too. The form is
        ' shown modeless, so the button's Cancel DialogResult alone does not close it and Close is
        ' needed.
        Try
            ' Close the form
            Me.Close()

        Catch ex As Exception
            ' Any error raised while closing is reported here rather than escaping the click
            ' event.
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub
End Class
