<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Chart
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BucketTypeTree1 As ZalvaRen.Cimera.Controls.UserControl_BucketTypeTree
    Friend WithEvents cmdHiddenCancelButton As Infragistics.Win.Misc.UltraButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Chart))
        Me.cmdHiddenCancelButton = New Infragistics.Win.Misc.UltraButton()
        Me.ChartControl1 = New ZalvaRen.Cimera.Controls.UserControl_ChartManager()
        Me.SuspendLayout()
        '
        'cmdHiddenCancelButton
        '
        Me.cmdHiddenCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdHiddenCancelButton.Location = New System.Drawing.Point(317, 348)
        Me.cmdHiddenCancelButton.Name = "cmdHiddenCancelButton"
        Me.cmdHiddenCancelButton.Size = New System.Drawing.Size(96, 27)
        Me.cmdHiddenCancelButton.TabIndex = 1
        Me.cmdHiddenCancelButton.Text = "Hidden Cancel"
        '
        'ChartControl1
        '
        Me.ChartControl1.ChartType = ZalvaRen.Cimera.Common.ChartUserConfig.ChartType.StackedBar
        Me.ChartControl1.CIQuery = Nothing
        Me.ChartControl1.DataFormat = ZalvaRen.Cimera.Common.ChartUserConfig.ChartDataFormat.NumCIs
        Me.ChartControl1.DataTable_Base = Nothing
        Me.ChartControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ChartControl1.GroupBy_Field1 = ""
        Me.ChartControl1.GroupBy_Field2 = ""
        Me.ChartControl1.GroupingPeriod = ZalvaRen.Cimera.Common.ChartUserConfig.DateGroupingPeriod.Month
        Me.ChartControl1.LiveObjects = Nothing
        Me.ChartControl1.Location = New System.Drawing.Point(0, 0)
        Me.ChartControl1.Name = "ChartControl1"
        Me.ChartControl1.Options_Visible = True
        Me.ChartControl1.Size = New System.Drawing.Size(456, 382)
        Me.ChartControl1.TabIndex = 2
        '
        'Form_Chart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdHiddenCancelButton
        Me.ClientSize = New System.Drawing.Size(456, 382)
        Me.Controls.Add(Me.ChartControl1)
        Me.Controls.Add(Me.cmdHiddenCancelButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Chart"
        Me.Text = "Form_Chart"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ChartControl1 As UserControl_ChartManager
End Class
