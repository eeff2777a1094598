<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Grid
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents uc_Grid As UserControl_Grid
    Friend WithEvents cmdCloseHidden As Infragistics.Win.Misc.UltraButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Grid))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uc_Grid = New ZalvaRen.Cimera.Controls.UserControl_Grid()
        Me.cmdCloseHidden = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'uc_Grid
        '
        Me.uc_Grid.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.uc_Grid.Location = New System.Drawing.Point(56, 46)
        Me.uc_Grid.Name = "uc_Grid"
        Me.uc_Grid.Size = New System.Drawing.Size(560, 240)
        Me.uc_Grid.TabIndex = 0
        '
        'cmdCloseHidden
        '
        Me.cmdCloseHidden.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCloseHidden.Location = New System.Drawing.Point(344, 351)
        Me.cmdCloseHidden.Name = "cmdCloseHidden"
        Me.cmdCloseHidden.Size = New System.Drawing.Size(112, 26)
        Me.cmdCloseHidden.TabIndex = 1
        Me.cmdCloseHidden.Text = "cmdCloseHidden"
        '
        'Form_Grid
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCloseHidden
        Me.ClientSize = New System.Drawing.Size(800, 363)
        Me.Controls.Add(Me.uc_Grid)
        Me.Controls.Add(Me.cmdCloseHidden)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Grid"
        Me.Text = "Form_Grid"
        Me.Controls.SetChildIndex(Me.cmdCloseHidden, 0)
        Me.Controls.SetChildIndex(Me.uc_Grid, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.ResumeLayout(False)

    End Sub
End Class
