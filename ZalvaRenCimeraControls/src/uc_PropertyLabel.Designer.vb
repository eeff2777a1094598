<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_PropertyLabel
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdOverride = New Infragistics.Win.Misc.UltraButton()
        Me.lblOverride = New Infragistics.Win.Misc.UltraLabel()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblTitle.Appearance = Appearance1
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(389, 21)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "lblTitle"
        '
        'cmdOverride
        '
        Me.cmdOverride.AcceptsFocus = False
        Me.cmdOverride.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.Color.Silver
        Appearance2.ForeColor = System.Drawing.Color.White
        Me.cmdOverride.Appearance = Appearance2
        Me.cmdOverride.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdOverride.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOverride.Location = New System.Drawing.Point(330, 2)
        Me.cmdOverride.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdOverride.Name = "cmdOverride"
        Me.cmdOverride.Size = New System.Drawing.Size(55, 17)
        Me.cmdOverride.TabIndex = 7
        Me.cmdOverride.TabStop = False
        Me.cmdOverride.Text = "OVERRIDE"
        Me.cmdOverride.UseAppStyling = False
        Me.cmdOverride.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblOverride
        '
        Appearance14.TextHAlignAsString = "Right"
        Appearance14.TextVAlignAsString = "Middle"
        Me.lblOverride.Appearance = Appearance14
        Me.lblOverride.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblOverride.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOverride.Location = New System.Drawing.Point(0, 21)
        Me.lblOverride.Name = "lblOverride"
        Me.lblOverride.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblOverride.Size = New System.Drawing.Size(389, 21)
        Me.lblOverride.TabIndex = 8
        Me.lblOverride.Text = "Override value"
        '
        'uc_PropertyLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblOverride)
        Me.Controls.Add(Me.cmdOverride)
        Me.Controls.Add(Me.lblTitle)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "uc_PropertyLabel"
        Me.Size = New System.Drawing.Size(389, 42)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdOverride As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblOverride As Infragistics.Win.Misc.UltraLabel

End Class
