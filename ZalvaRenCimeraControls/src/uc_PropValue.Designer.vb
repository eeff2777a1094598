<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_PropValue
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' Init may have taken these off the control. They and the fonts are disposed here, not
            ' by the finalizer, which runs on its own thread while the editors may still draw.
            If disposing Then
                txtReadOnly.Dispose()
                cmdDisplayParent.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
            If disposing Then
                mNormalFont.Dispose()
                mBoldFont.Dispose()
            End If
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlEditControl = New System.Windows.Forms.Panel()
        Me.cmdDisplayParent = New Infragistics.Win.Misc.UltraButton()
        Me.txtReadOnly = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'pnlEditControl
        '
        Me.pnlEditControl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlEditControl.Location = New System.Drawing.Point(0, 21)
        Me.pnlEditControl.Name = "pnlEditControl"
        Me.pnlEditControl.Size = New System.Drawing.Size(400, 21)
        Me.pnlEditControl.TabIndex = 1
        '
        'cmdDisplayParent
        '
        Me.cmdDisplayParent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.Display_Property
        Me.cmdDisplayParent.Appearance = Appearance3
        Me.cmdDisplayParent.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cmdDisplayParent.Location = New System.Drawing.Point(379, 0)
        Me.cmdDisplayParent.Name = "cmdDisplayParent"
        Me.cmdDisplayParent.Size = New System.Drawing.Size(21, 21)
        Me.cmdDisplayParent.TabIndex = 0
        Me.cmdDisplayParent.TabStop = False
        Me.cmdDisplayParent.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtReadOnly
        '
        Me.txtReadOnly.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReadOnly.BackColor = System.Drawing.Color.White
        Me.txtReadOnly.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtReadOnly.ForeColor = System.Drawing.Color.Gray
        Me.txtReadOnly.Location = New System.Drawing.Point(3, 3)
        Me.txtReadOnly.Name = "txtReadOnly"
        Me.txtReadOnly.ReadOnly = True
        Me.txtReadOnly.Size = New System.Drawing.Size(376, 13)
        Me.txtReadOnly.TabIndex = 0
        Me.txtReadOnly.Text = "txtReadOnly"
        '
        'uc_PropValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.txtReadOnly)
        Me.Controls.Add(Me.cmdDisplayParent)
        Me.Controls.Add(Me.pnlEditControl)
        Me.Name = "uc_PropValue"
        Me.Size = New System.Drawing.Size(400, 42)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdDisplayParent As Infragistics.Win.Misc.UltraButton
    Protected WithEvents pnlEditControl As System.Windows.Forms.Panel
    Friend WithEvents txtReadOnly As System.Windows.Forms.TextBox

End Class
