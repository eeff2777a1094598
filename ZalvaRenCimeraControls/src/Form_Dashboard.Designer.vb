<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Dashboard
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Dashboard))
        Me.Dashboard = New ZalvaRen.Cimera.Controls.UserControl_Dashboard()
        Me.SuspendLayout()
        '
        'Dashboard
        '
        Me.Dashboard.AutoScroll = True
        Me.Dashboard.BackColor = System.Drawing.SystemColors.Control
        Me.Dashboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dashboard.Location = New System.Drawing.Point(0, 0)
        Me.Dashboard.Name = "Dashboard"
        Me.Dashboard.Size = New System.Drawing.Size(631, 476)
        Me.Dashboard.TabIndex = 0
        '
        'Form_Dashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 476)
        Me.Controls.Add(Me.Dashboard)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Dashboard"
        Me.Text = "Form_Dashboard"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Dashboard As UserControl_Dashboard
End Class
