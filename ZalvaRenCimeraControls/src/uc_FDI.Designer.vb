<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_FDI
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
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.IconBox = New System.Windows.Forms.PictureBox()
        Me.PadlockBox = New System.Windows.Forms.PictureBox()
        CType(Me.IconBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PadlockBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblTitle.Appearance = Appearance1
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Location = New System.Drawing.Point(20, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(219, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "lblControl"
        Me.lblTitle.WrapText = False
        '
        'IconBox
        '
        Me.IconBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.IconBox.Location = New System.Drawing.Point(0, 0)
        Me.IconBox.Name = "IconBox"
        Me.IconBox.Size = New System.Drawing.Size(20, 20)
        Me.IconBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.IconBox.TabIndex = 1
        Me.IconBox.TabStop = False
        '
        'PadlockBox
        '
        Me.PadlockBox.Dock = System.Windows.Forms.DockStyle.Right
        Me.PadlockBox.Image = My.Resources.Resources.Padlock
        Me.PadlockBox.Location = New System.Drawing.Point(239, 0)
        Me.PadlockBox.Name = "PadlockBox"
        Me.PadlockBox.Size = New System.Drawing.Size(20, 20)
        Me.PadlockBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PadlockBox.TabIndex = 2
        Me.PadlockBox.TabStop = False
        '
        'uc_FDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.PadlockBox)
        Me.Controls.Add(Me.IconBox)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "uc_FDI"
        Me.Size = New System.Drawing.Size(259, 20)
        CType(Me.IconBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PadlockBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents IconBox As PictureBox
    Friend WithEvents PadlockBox As PictureBox
End Class
