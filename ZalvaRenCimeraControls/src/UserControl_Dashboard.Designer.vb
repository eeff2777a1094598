<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Dashboard
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlDashboard = New ZalvaRen.Cimera.Controls.DashboardPanel()
        Me.LayoutTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'pnlDashboard
        '
        Me.pnlDashboard.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDashboard.HorizontalGap = 5
        Me.pnlDashboard.Location = New System.Drawing.Point(0, 0)
        Me.pnlDashboard.Name = "pnlDashboard"
        Me.pnlDashboard.Size = New System.Drawing.Size(200, 5)
        Me.pnlDashboard.TabIndex = 0
        Me.pnlDashboard.VerticalGap = 5
        '
        'LayoutTimer
        '
        '
        'UserControl_Dashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlDashboard)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Dashboard"
        Me.Size = New System.Drawing.Size(337, 329)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlDashboard As DashboardPanel
    Friend WithEvents LayoutTimer As System.Windows.Forms.Timer
End Class
