Partial Public Class FieldControl_Base
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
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
    Me.pnlIndicator = New System.Windows.Forms.Panel()
    Me.pnlControl = New System.Windows.Forms.Panel()
    Me.SuspendLayout()
    '
    'pnlIndicator
    '
    Me.pnlIndicator.BackColor = System.Drawing.Color.Red
    Me.pnlIndicator.Dock = System.Windows.Forms.DockStyle.Left
    Me.pnlIndicator.Location = New System.Drawing.Point(0, 0)
    Me.pnlIndicator.Name = "pnlIndicator"
    Me.pnlIndicator.Size = New System.Drawing.Size(3, 150)
    Me.pnlIndicator.TabIndex = 0
    '
    'pnlControl
    '
    Me.pnlControl.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlControl.Location = New System.Drawing.Point(3, 0)
    Me.pnlControl.Name = "pnlControl"
    Me.pnlControl.Size = New System.Drawing.Size(147, 150)
    Me.pnlControl.TabIndex = 1
    '
    'FieldControl_Base
    '
    Me.Controls.Add(Me.pnlControl)
    Me.Controls.Add(Me.pnlIndicator)
    Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "FieldControl_Base"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents pnlIndicator As System.Windows.Forms.Panel
  Protected WithEvents pnlControl As System.Windows.Forms.Panel

End Class
