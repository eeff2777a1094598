<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_SectionArea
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblArea = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.FDIs = New System.Windows.Forms.Panel()
        Me.pnlBottomLeft = New System.Windows.Forms.Panel()
        Me.pnlBottomRight = New System.Windows.Forms.Panel()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblArea
        '
        Appearance2.ForeColor = System.Drawing.Color.LightGray
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblArea.Appearance = Appearance2
        Me.lblArea.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblArea.Location = New System.Drawing.Point(0, 0)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(583, 18)
        Me.lblArea.TabIndex = 1
        Me.lblArea.Text = "lblArea"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.FDIs)
        Me.pnlBottom.Controls.Add(Me.pnlBottomLeft)
        Me.pnlBottom.Controls.Add(Me.pnlBottomRight)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBottom.Location = New System.Drawing.Point(0, 18)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(583, 352)
        Me.pnlBottom.TabIndex = 6
        '
        'FDIs
        '
        Me.FDIs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FDIs.Location = New System.Drawing.Point(10, 0)
        Me.FDIs.Name = "FDIs"
        Me.FDIs.Size = New System.Drawing.Size(563, 352)
        Me.FDIs.TabIndex = 1
        '
        'pnlBottomLeft
        '
        Me.pnlBottomLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlBottomLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlBottomLeft.Name = "pnlBottomLeft"
        Me.pnlBottomLeft.Size = New System.Drawing.Size(10, 352)
        Me.pnlBottomLeft.TabIndex = 0
        '
        'pnlBottomRight
        '
        Me.pnlBottomRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlBottomRight.Location = New System.Drawing.Point(573, 0)
        Me.pnlBottomRight.Name = "pnlBottomRight"
        Me.pnlBottomRight.Size = New System.Drawing.Size(10, 352)
        Me.pnlBottomRight.TabIndex = 2
        '
        'uc_SectionArea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(113, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lblArea)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "uc_SectionArea"
        Me.Size = New System.Drawing.Size(583, 370)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblArea As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents FDIs As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlBottomRight As System.Windows.Forms.Panel

End Class
