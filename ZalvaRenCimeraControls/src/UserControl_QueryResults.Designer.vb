<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_QueryResults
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
        Me.tsViews = New System.Windows.Forms.ToolStrip()
        Me.cmdGridView = New System.Windows.Forms.ToolStripButton()
        Me.cmdChartView = New System.Windows.Forms.ToolStripButton()
        Me.lblCount = New System.Windows.Forms.ToolStripLabel()
        Me.ucGrid = New ZalvaRen.Cimera.Controls.UserControl_Grid()
        Me.ResultsChart = New ZalvaRen.Cimera.Controls.UserControl_ChartManager()
        Me.tsViews.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsViews
        '
        Me.tsViews.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsViews.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdGridView, Me.cmdChartView, Me.lblCount})
        Me.tsViews.Location = New System.Drawing.Point(0, 0)
        Me.tsViews.Name = "tsViews"
        Me.tsViews.Size = New System.Drawing.Size(500, 25)
        Me.tsViews.TabIndex = 0
        '
        'cmdGridView
        '
        Me.cmdGridView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdGridView.Name = "cmdGridView"
        Me.cmdGridView.Text = "Grid"
        '
        'cmdChartView
        '
        Me.cmdChartView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cmdChartView.Name = "cmdChartView"
        Me.cmdChartView.Text = "Chart"
        '
        'lblCount
        '
        Me.lblCount.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblCount.Name = "lblCount"
        '
        'ucGrid
        '
        Me.ucGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucGrid.Location = New System.Drawing.Point(0, 25)
        Me.ucGrid.Name = "ucGrid"
        Me.ucGrid.Size = New System.Drawing.Size(500, 275)
        Me.ucGrid.TabIndex = 1
        '
        'ResultsChart
        '
        Me.ResultsChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsChart.Location = New System.Drawing.Point(0, 25)
        Me.ResultsChart.Name = "ResultsChart"
        Me.ResultsChart.Size = New System.Drawing.Size(500, 275)
        Me.ResultsChart.TabIndex = 2
        '
        'UserControl_QueryResults
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.ucGrid)
        Me.Controls.Add(Me.ResultsChart)
        Me.Controls.Add(Me.tsViews)
        Me.Name = "UserControl_QueryResults"
        Me.Size = New System.Drawing.Size(500, 300)
        Me.tsViews.ResumeLayout(False)
        Me.tsViews.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tsViews As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdGridView As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdChartView As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ucGrid As ZalvaRen.Cimera.Controls.UserControl_Grid
    Friend WithEvents ResultsChart As ZalvaRen.Cimera.Controls.UserControl_ChartManager

End Class
