''' <summary>
''' Displays up to three DataTables in the form's three grids. Display builds the form, has
''' Initialize bind each table that is not Nothing to its grid through a new DataView, and only then
''' shows it. A grid whose table is Nothing is shrunk to zero height, so only the grids with data
''' take up space.
''' </summary>
Public Class Form_DataGrids

   Public mzDataTable1 As System.Data.DataTable
   Public mzDataTable2 As System.Data.DataTable
   Public mzDataTable3 As System.Data.DataTable

   Public Shared Function Display(ByVal rzDataTable1 As System.Data.DataTable, ByVal rzDataTable2 As System.Data.DataTable, ByVal rzDataTable3 As System.Data.DataTable) As Form_DataGrids

      Dim rfrm As New Form_DataGrids
      rfrm.Initialize(rzDataTable1, rzDataTable2, rzDataTable3)
      rfrm.Show()
      Return rfrm

   End Function

   Private Sub Initialize(ByVal rzDataTable1 As System.Data.DataTable, ByVal rzDataTable2 As System.Data.DataTable, ByVal rzDataTable3 As System.Data.DataTable)

      mzDataTable1 = rzDataTable1
      mzDataTable2 = rzDataTable2
      mzDataTable3 = rzDataTable3

      LoadLocationAndSize()

      If Not mzDataTable1 Is Nothing Then
         ' Each grid is bound to its own new DataView over the table rather than to the table
         ' itself.
         Dim rzDataView As New System.Data.DataView
         rzDataView.Table = mzDataTable1
         Me.DataGrid1.DataSource = rzDataView
      Else
         ' Only grid 1 is also taken out of docking, because a docked grid would be sized by the
         ' layout and the zero height would not hold.
         Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.None
         Me.DataGrid1.Height = 0
      End If

      If Not mzDataTable2 Is Nothing Then
         Dim rzDataView As New System.Data.DataView
         rzDataView.Table = mzDataTable2
         Me.DataGrid2.DataSource = rzDataView
      Else
         Me.DataGrid2.Height = 0
      End If

      If Not mzDataTable3 Is Nothing Then
         Dim rzDataView3 As New System.Data.DataView
         rzDataView3.Table = mzDataTable3
         Me.DataGrid3.DataSource = rzDataView3
      Else
         Me.DataGrid3.Height = 0
      End If

   End Sub

   Private Sub cmdCancelHidden_Click(ByVal sender As System.Object, ByVal reEventArgs As System.EventArgs) Handles cmdCancelHidden.Click
      Try
         ' The form is disposed right after closing, and any error goes to the shared error
         ' display.
         Me.Close()
         Me.Dispose()

      Catch ex As Exception

         Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))

      End Try

   End Sub
   

End Class
