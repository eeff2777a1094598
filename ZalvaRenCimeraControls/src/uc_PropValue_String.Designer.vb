<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_PropValue_String
    Inherits uc_PropValue

    'UserControl overrides Dispose to clean up the component list.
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.cmdEditor = New Infragistics.Win.Misc.UltraButton()
        Me.pnlText = New System.Windows.Forms.Panel()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.cmdDisplay = New Infragistics.Win.Misc.UltraButton()
        Me.pnlEditControl.SuspendLayout()
        Me.pnlText.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlEditControl
        '
        Me.pnlEditControl.Controls.Add(Me.pnlText)
        Me.pnlEditControl.Controls.Add(Me.cmdEditor)
        Me.pnlEditControl.Controls.Add(Me.cmdDisplay)
        '
        'cmdEditor
        '
        Appearance1.Image = My.Resources.Resources.Edit_Property
        Me.cmdEditor.Appearance = Appearance1
        Me.cmdEditor.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Sparkline
        Me.cmdEditor.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdEditor.Location = New System.Drawing.Point(358, 0)
        Me.cmdEditor.Name = "cmdEditor"
        Me.cmdEditor.Size = New System.Drawing.Size(21, 21)
        Me.cmdEditor.TabIndex = 0
        Me.cmdEditor.TabStop = False
        Me.cmdEditor.Text = ".."
        Me.cmdEditor.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlText
        '
        Me.pnlText.Controls.Add(Me.txtValue)
        Me.pnlText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlText.Location = New System.Drawing.Point(0, 0)
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Padding = New System.Windows.Forms.Padding(3, 4, 0, 0)
        Me.pnlText.Size = New System.Drawing.Size(358, 21)
        Me.pnlText.TabIndex = 6
        '
        'txtValue
        '
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtValue.Location = New System.Drawing.Point(3, 4)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(355, 15)
        Me.txtValue.TabIndex = 0
        '
        'cmdDisplay
        '
        Appearance2.Image = My.Resources.Resources.Display_Property
        Me.cmdDisplay.Appearance = Appearance2
        Me.cmdDisplay.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Sparkline
        Me.cmdDisplay.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdDisplay.Location = New System.Drawing.Point(379, 0)
        Me.cmdDisplay.Name = "cmdDisplay"
        Me.cmdDisplay.Size = New System.Drawing.Size(21, 21)
        Me.cmdDisplay.TabIndex = 7
        Me.cmdDisplay.TabStop = False
        Me.cmdDisplay.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'uc_PropValue_String
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "uc_PropValue_String"
        Me.pnlEditControl.ResumeLayout(False)
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdEditor As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlText As System.Windows.Forms.Panel
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cmdDisplay As Infragistics.Win.Misc.UltraButton

End Class
