<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_FormArea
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblArea = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.Sections = New System.Windows.Forms.Panel()
        Me.pnlBottomLeft = New System.Windows.Forms.Panel()
        Me.pnlBottomRight = New System.Windows.Forms.Panel()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblArea
        '
        Appearance1.ForeColor = System.Drawing.Color.Gray
        Appearance1.TextHAlignAsString = "Right"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblArea.Appearance = Appearance1
        Me.lblArea.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblArea.Location = New System.Drawing.Point(0, 0)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(527, 18)
        Me.lblArea.TabIndex = 0
        Me.lblArea.Text = "lblArea"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.Sections)
        Me.pnlBottom.Controls.Add(Me.pnlBottomLeft)
        Me.pnlBottom.Controls.Add(Me.pnlBottomRight)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 18)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(527, 346)
        Me.pnlBottom.TabIndex = 6
        '
        'Sections
        '
        Me.Sections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Sections.Location = New System.Drawing.Point(10, 0)
        Me.Sections.Name = "Sections"
        Me.Sections.Size = New System.Drawing.Size(507, 346)
        Me.Sections.TabIndex = 1
        '
        'pnlBottomLeft
        '
        Me.pnlBottomLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlBottomLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlBottomLeft.Name = "pnlBottomLeft"
        Me.pnlBottomLeft.Size = New System.Drawing.Size(10, 346)
        Me.pnlBottomLeft.TabIndex = 0
        '
        'pnlBottomRight
        '
        Me.pnlBottomRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBottomRight.Location = New System.Drawing.Point(517, 0)
        Me.pnlBottomRight.Name = "pnlBottomRight"
        Me.pnlBottomRight.Size = New System.Drawing.Size(10, 346)
        Me.pnlBottomRight.TabIndex = 2
        '
        'uc_FormArea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lblArea)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "uc_FormArea"
        Me.Size = New System.Drawing.Size(527, 364)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblArea As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents Sections As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomRight As System.Windows.Forms.Panel

End Class
