<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_CIExplorer
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CiExplorer1 As ZalvaRen.Cimera.Controls.UserControl_CiExplorer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_CIExplorer))
        Me.CiExplorer1 = New ZalvaRen.Cimera.Controls.UserControl_CiExplorer()
        Me.SuspendLayout()
        '
        'CiExplorer1
        '
        Me.CiExplorer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CiExplorer1.Location = New System.Drawing.Point(0, 0)
        Me.CiExplorer1.Name = "CiExplorer1"
        Me.CiExplorer1.Size = New System.Drawing.Size(760, 373)
        Me.CiExplorer1.TabIndex = 0
        '
        'Form_CIExplorer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(760, 373)
        Me.Controls.Add(Me.CiExplorer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_CIExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Item Explorer"
        Me.ResumeLayout(False)

    End Sub
End Class
