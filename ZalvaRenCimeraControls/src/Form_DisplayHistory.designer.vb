<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_DisplayHistory
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DisplayHistory))
        Me.AuditHistory = New ZalvaRen.Cimera.Controls.UserControl_AuditHistory()
        Me.SuspendLayout()
        '
        'AuditHistory
        '
        Me.AuditHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AuditHistory.Location = New System.Drawing.Point(0, 0)
        Me.AuditHistory.Name = "AuditHistory"
        Me.AuditHistory.Size = New System.Drawing.Size(837, 432)
        Me.AuditHistory.TabIndex = 1
        '
        'Form_DisplayHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(837, 432)
        Me.Controls.Add(Me.AuditHistory)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_DisplayHistory"
        Me.Text = "Audit History"
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.Controls.SetChildIndex(Me.AuditHistory, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AuditHistory As ZalvaRen.Cimera.Controls.UserControl_AuditHistory
End Class
