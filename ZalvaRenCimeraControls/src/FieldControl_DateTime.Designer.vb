<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldControl_DateTime
    Inherits FieldControl_Base

    'FieldControl_DateTime overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents DateEditor As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents TimeEditor As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
    Friend WithEvents lblTime As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdNow As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblNowSpacer As Infragistics.Win.Misc.UltraLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.DateEditor = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Me.TimeEditor = New Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Me.lblTime = New Infragistics.Win.Misc.UltraLabel
        Me.cmdNow = New Infragistics.Win.Misc.UltraButton
        Me.lblNowSpacer = New Infragistics.Win.Misc.UltraLabel
        Me.pnlControl.SuspendLayout()
        CType(Me.DateEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.cmdNow)
        Me.pnlControl.Controls.Add(Me.lblNowSpacer)
        Me.pnlControl.Controls.Add(Me.TimeEditor)
        Me.pnlControl.Controls.Add(Me.lblTime)
        Me.pnlControl.Controls.Add(Me.DateEditor)
        Me.pnlControl.Size = New System.Drawing.Size(208, 24)
        '
        'DateEditor
        '
        Me.DateEditor.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.DateEditor.DateTime = New Date(1753, 1, 1, 0, 0, 0, 0)
        Me.DateEditor.Dock = System.Windows.Forms.DockStyle.Left
        Me.DateEditor.Location = New System.Drawing.Point(0, 0)
        Me.DateEditor.MaskInput = ""
        Me.DateEditor.Name = "DateEditor"
        Me.DateEditor.Size = New System.Drawing.Size(88, 24)
        Me.DateEditor.TabIndex = 0
        Me.DateEditor.Value = Nothing
        '
        'TimeEditor
        '
        Me.TimeEditor.Dock = System.Windows.Forms.DockStyle.Left
        Me.TimeEditor.EditAs = Infragistics.Win.UltraWinMaskedEdit.EditAsType.FormsTime
        Me.TimeEditor.InputMask = "{LOC}hh:mm"
        Me.TimeEditor.Location = New System.Drawing.Point(128, 0)
        Me.TimeEditor.Name = "TimeEditor"
        Me.TimeEditor.NonAutoSizeHeight = 22
        Me.TimeEditor.Padding = New System.Windows.Forms.Padding(2)
        Me.TimeEditor.Size = New System.Drawing.Size(37, 24)
        Me.TimeEditor.TabIndex = 1
        Me.TimeEditor.Text = ":"
        '
        'lblTime
        '
        Appearance1.TextHAlignAsString = "Right"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblTime.Appearance = Appearance1
        Me.lblTime.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTime.Location = New System.Drawing.Point(88, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblTime.Size = New System.Drawing.Size(40, 24)
        Me.lblTime.TabIndex = 2
        Me.lblTime.Text = "Time:"
        '
        'cmdNow
        '
        Me.cmdNow.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.cmdNow.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmdNow.Location = New System.Drawing.Point(168, 0)
        Me.cmdNow.Name = "cmdNow"
        Me.cmdNow.Size = New System.Drawing.Size(40, 24)
        Me.cmdNow.TabIndex = 3
        Me.cmdNow.Text = "Now"
        Me.cmdNow.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblNowSpacer
        '
        Appearance2.TextHAlignAsString = "Right"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblNowSpacer.Appearance = Appearance2
        Me.lblNowSpacer.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNowSpacer.Location = New System.Drawing.Point(165, 0)
        Me.lblNowSpacer.Name = "lblNowSpacer"
        Me.lblNowSpacer.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblNowSpacer.Size = New System.Drawing.Size(3, 24)
        Me.lblNowSpacer.TabIndex = 4
        '
        'FieldControl_DateTime
        '
        Me.Name = "FieldControl_DateTime"
        Me.Size = New System.Drawing.Size(211, 24)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        CType(Me.DateEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
