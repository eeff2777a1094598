<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Progress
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

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As Infragistics.Win.UltraWinProgressBar.UltraProgressBar
    Friend WithEvents pnlInterrupt As System.Windows.Forms.Panel
    Friend WithEvents btnInterruptProcess As Infragistics.Win.Misc.UltraButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Progress))
        Me.lblMessage = New System.Windows.Forms.Label
        Me.ProgressBar1 = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar
        Me.pnlInterrupt = New System.Windows.Forms.Panel
        Me.btnInterruptProcess = New Infragistics.Win.Misc.UltraButton
        Me.pnlInterrupt.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(8, 10)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(352, 56)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "lblMessage"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(8, 71)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(352, 28)
        Me.ProgressBar1.TabIndex = 3
        Me.ProgressBar1.Text = "[Formatted]"
        '
        'pnlInterrupt
        '
        Me.pnlInterrupt.Controls.Add(Me.btnInterruptProcess)
        Me.pnlInterrupt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlInterrupt.Location = New System.Drawing.Point(0, 101)
        Me.pnlInterrupt.Name = "pnlInterrupt"
        Me.pnlInterrupt.Size = New System.Drawing.Size(368, 33)
        Me.pnlInterrupt.TabIndex = 4
        '
        'btnInterruptProcess
        '
        Me.btnInterruptProcess.Location = New System.Drawing.Point(272, 5)
        Me.btnInterruptProcess.Name = "btnInterruptProcess"
        Me.btnInterruptProcess.Size = New System.Drawing.Size(88, 24)
        Me.btnInterruptProcess.TabIndex = 1
        Me.btnInterruptProcess.Text = "Stop"
        '
        'Form_Progress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(368, 134)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlInterrupt)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Progress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        Me.pnlInterrupt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
