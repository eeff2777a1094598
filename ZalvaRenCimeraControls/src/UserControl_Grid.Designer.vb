<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Grid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ugGrid = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ugExcelExporter = New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
        Me.mnuGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuExportExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHideColumns = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'ugGrid
        '
        Me.ugGrid.ContextMenuStrip = Me.mnuGrid
        Me.ugGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ugGrid.Location = New System.Drawing.Point(0, 0)
        Me.ugGrid.Name = "ugGrid"
        Me.ugGrid.Size = New System.Drawing.Size(560, 240)
        Me.ugGrid.TabIndex = 0
        '
        'mnuGrid
        '
        Me.mnuGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportExcel, Me.mnuPrint, Me.mnuHideColumns})
        Me.mnuGrid.Name = "mnuGrid"
        '
        'mnuExportExcel
        '
        Me.mnuExportExcel.Name = "mnuExportExcel"
        Me.mnuExportExcel.Text = "Export to Excel"
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Text = "Print..."
        '
        'mnuHideColumns
        '
        Me.mnuHideColumns.Name = "mnuHideColumns"
        Me.mnuHideColumns.Text = "Show/Hide Columns..."
        '
        'UserControl_Grid
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.ugGrid)
        Me.Name = "UserControl_Grid"
        Me.Size = New System.Drawing.Size(560, 240)
        Me.mnuGrid.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ugGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ugExcelExporter As Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    Friend WithEvents mnuGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuExportExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHideColumns As System.Windows.Forms.ToolStripMenuItem

End Class
