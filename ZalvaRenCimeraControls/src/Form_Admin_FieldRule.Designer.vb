<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_FieldRule
    Inherits CimeraForm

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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblInherit As System.Windows.Forms.Label
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultValue As System.Windows.Forms.Label
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents lblReadOnly As System.Windows.Forms.Label
    Friend WithEvents txtReadOnly As System.Windows.Forms.TextBox
    Friend WithEvents lblMandatory As System.Windows.Forms.Label
    Friend WithEvents txtMandatory As System.Windows.Forms.TextBox
    Friend WithEvents lblCalculation As System.Windows.Forms.Label
    Friend WithEvents txtCalculation As System.Windows.Forms.TextBox
    Friend WithEvents lblSimpleValidation As System.Windows.Forms.Label
    Friend WithEvents txtSimpleValidation As System.Windows.Forms.TextBox
    Friend WithEvents lblSimpleValidationMessage As System.Windows.Forms.Label
    Friend WithEvents txtSimpleValidationMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblCrossFieldValidation As System.Windows.Forms.Label
    Friend WithEvents txtCrossFieldValidation As System.Windows.Forms.TextBox
    Friend WithEvents lblCrossFieldValidationMessage As System.Windows.Forms.Label
    Friend WithEvents txtCrossFieldValidationMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblConditionalValues As System.Windows.Forms.Label
    Friend WithEvents txtConditionalValues As System.Windows.Forms.TextBox
    Friend WithEvents lblThresholds As System.Windows.Forms.Label
    Friend WithEvents txtThresholds As System.Windows.Forms.TextBox
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdHelp As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.lblInherit = New System.Windows.Forms.Label()
        Me.lblField = New System.Windows.Forms.Label()
        Me.cboField = New System.Windows.Forms.ComboBox()
        Me.lblDefaultValue = New System.Windows.Forms.Label()
        Me.txtDefaultValue = New System.Windows.Forms.TextBox()
        Me.lblReadOnly = New System.Windows.Forms.Label()
        Me.txtReadOnly = New System.Windows.Forms.TextBox()
        Me.lblMandatory = New System.Windows.Forms.Label()
        Me.txtMandatory = New System.Windows.Forms.TextBox()
        Me.lblCalculation = New System.Windows.Forms.Label()
        Me.txtCalculation = New System.Windows.Forms.TextBox()
        Me.lblSimpleValidation = New System.Windows.Forms.Label()
        Me.txtSimpleValidation = New System.Windows.Forms.TextBox()
        Me.lblSimpleValidationMessage = New System.Windows.Forms.Label()
        Me.txtSimpleValidationMessage = New System.Windows.Forms.TextBox()
        Me.lblCrossFieldValidation = New System.Windows.Forms.Label()
        Me.txtCrossFieldValidation = New System.Windows.Forms.TextBox()
        Me.lblCrossFieldValidationMessage = New System.Windows.Forms.Label()
        Me.txtCrossFieldValidationMessage = New System.Windows.Forms.TextBox()
        Me.lblConditionalValues = New System.Windows.Forms.Label()
        Me.txtConditionalValues = New System.Windows.Forms.TextBox()
        Me.lblThresholds = New System.Windows.Forms.Label()
        Me.txtThresholds = New System.Windows.Forms.TextBox()
        Me.lblComments = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.cmdHelp = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblInherit.Location = New System.Drawing.Point(12, 10)
        Me.lblInherit.Name = "lblInherit"
        Me.lblInherit.Size = New System.Drawing.Size(536, 18)
        Me.lblInherit.TabIndex = 0
        Me.lblInherit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInherit.Text = "#I in a setting inherits it from the parent rule."
        Me.lblField.Location = New System.Drawing.Point(12, 39)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(120, 18)
        Me.lblField.Text = "Field"
        Me.cboField.Location = New System.Drawing.Point(136, 36)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(412, 21)
        Me.cboField.TabIndex = 1
        Me.cboField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.Sorted = True
        Me.lblDefaultValue.Location = New System.Drawing.Point(12, 68)
        Me.lblDefaultValue.Name = "lblDefaultValue"
        Me.lblDefaultValue.Size = New System.Drawing.Size(120, 18)
        Me.lblDefaultValue.Text = "Default value"
        Me.txtDefaultValue.Location = New System.Drawing.Point(136, 65)
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.Size = New System.Drawing.Size(412, 20)
        Me.txtDefaultValue.TabIndex = 2
        Me.txtDefaultValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblReadOnly.Location = New System.Drawing.Point(12, 96)
        Me.lblReadOnly.Name = "lblReadOnly"
        Me.lblReadOnly.Size = New System.Drawing.Size(120, 18)
        Me.lblReadOnly.Text = "Read-only when"
        Me.txtReadOnly.Location = New System.Drawing.Point(136, 93)
        Me.txtReadOnly.Name = "txtReadOnly"
        Me.txtReadOnly.Size = New System.Drawing.Size(412, 34)
        Me.txtReadOnly.TabIndex = 3
        Me.txtReadOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReadOnly.Multiline = True
        Me.txtReadOnly.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblMandatory.Location = New System.Drawing.Point(12, 138)
        Me.lblMandatory.Name = "lblMandatory"
        Me.lblMandatory.Size = New System.Drawing.Size(120, 18)
        Me.lblMandatory.Text = "Mandatory when"
        Me.txtMandatory.Location = New System.Drawing.Point(136, 135)
        Me.txtMandatory.Name = "txtMandatory"
        Me.txtMandatory.Size = New System.Drawing.Size(412, 34)
        Me.txtMandatory.TabIndex = 4
        Me.txtMandatory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMandatory.Multiline = True
        Me.txtMandatory.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblCalculation.Location = New System.Drawing.Point(12, 180)
        Me.lblCalculation.Name = "lblCalculation"
        Me.lblCalculation.Size = New System.Drawing.Size(120, 18)
        Me.lblCalculation.Text = "Calculation"
        Me.txtCalculation.Location = New System.Drawing.Point(136, 177)
        Me.txtCalculation.Name = "txtCalculation"
        Me.txtCalculation.Size = New System.Drawing.Size(412, 34)
        Me.txtCalculation.TabIndex = 5
        Me.txtCalculation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCalculation.Multiline = True
        Me.txtCalculation.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblSimpleValidation.Location = New System.Drawing.Point(12, 222)
        Me.lblSimpleValidation.Name = "lblSimpleValidation"
        Me.lblSimpleValidation.Size = New System.Drawing.Size(120, 18)
        Me.lblSimpleValidation.Text = "Validation"
        Me.txtSimpleValidation.Location = New System.Drawing.Point(136, 219)
        Me.txtSimpleValidation.Name = "txtSimpleValidation"
        Me.txtSimpleValidation.Size = New System.Drawing.Size(412, 20)
        Me.txtSimpleValidation.TabIndex = 6
        Me.txtSimpleValidation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSimpleValidationMessage.Location = New System.Drawing.Point(12, 250)
        Me.lblSimpleValidationMessage.Name = "lblSimpleValidationMessage"
        Me.lblSimpleValidationMessage.Size = New System.Drawing.Size(120, 18)
        Me.lblSimpleValidationMessage.Text = "Validation message"
        Me.txtSimpleValidationMessage.Location = New System.Drawing.Point(136, 247)
        Me.txtSimpleValidationMessage.Name = "txtSimpleValidationMessage"
        Me.txtSimpleValidationMessage.Size = New System.Drawing.Size(412, 20)
        Me.txtSimpleValidationMessage.TabIndex = 7
        Me.txtSimpleValidationMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCrossFieldValidation.Location = New System.Drawing.Point(12, 278)
        Me.lblCrossFieldValidation.Name = "lblCrossFieldValidation"
        Me.lblCrossFieldValidation.Size = New System.Drawing.Size(120, 18)
        Me.lblCrossFieldValidation.Text = "Cross-field validation"
        Me.txtCrossFieldValidation.Location = New System.Drawing.Point(136, 275)
        Me.txtCrossFieldValidation.Name = "txtCrossFieldValidation"
        Me.txtCrossFieldValidation.Size = New System.Drawing.Size(412, 34)
        Me.txtCrossFieldValidation.TabIndex = 8
        Me.txtCrossFieldValidation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCrossFieldValidation.Multiline = True
        Me.txtCrossFieldValidation.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblCrossFieldValidationMessage.Location = New System.Drawing.Point(12, 320)
        Me.lblCrossFieldValidationMessage.Name = "lblCrossFieldValidationMessage"
        Me.lblCrossFieldValidationMessage.Size = New System.Drawing.Size(120, 18)
        Me.lblCrossFieldValidationMessage.Text = "Cross-field message"
        Me.txtCrossFieldValidationMessage.Location = New System.Drawing.Point(136, 317)
        Me.txtCrossFieldValidationMessage.Name = "txtCrossFieldValidationMessage"
        Me.txtCrossFieldValidationMessage.Size = New System.Drawing.Size(412, 20)
        Me.txtCrossFieldValidationMessage.TabIndex = 9
        Me.txtCrossFieldValidationMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblConditionalValues.Location = New System.Drawing.Point(12, 348)
        Me.lblConditionalValues.Name = "lblConditionalValues"
        Me.lblConditionalValues.Size = New System.Drawing.Size(120, 18)
        Me.lblConditionalValues.Text = "Conditional values"
        Me.txtConditionalValues.Location = New System.Drawing.Point(136, 345)
        Me.txtConditionalValues.Name = "txtConditionalValues"
        Me.txtConditionalValues.Size = New System.Drawing.Size(412, 50)
        Me.txtConditionalValues.TabIndex = 10
        Me.txtConditionalValues.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConditionalValues.Multiline = True
        Me.txtConditionalValues.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblThresholds.Location = New System.Drawing.Point(12, 406)
        Me.lblThresholds.Name = "lblThresholds"
        Me.lblThresholds.Size = New System.Drawing.Size(120, 18)
        Me.lblThresholds.Text = "Thresholds"
        Me.txtThresholds.Location = New System.Drawing.Point(136, 403)
        Me.txtThresholds.Name = "txtThresholds"
        Me.txtThresholds.Size = New System.Drawing.Size(412, 50)
        Me.txtThresholds.TabIndex = 11
        Me.txtThresholds.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtThresholds.Multiline = True
        Me.txtThresholds.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblComments.Location = New System.Drawing.Point(12, 464)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(120, 18)
        Me.lblComments.Text = "Comments"
        Me.txtComments.Location = New System.Drawing.Point(136, 461)
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(412, 34)
        Me.txtComments.TabIndex = 12
        Me.txtComments.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Multiline = True
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(560, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(472, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(392, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(312, 8)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(74, 24)
        Me.cmdHelp.TabIndex = 15
        Me.cmdHelp.Text = "&Help"
        Me.pnlButtons.Controls.Add(Me.cmdHelp)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(560, 547)
        Me.Controls.Add(Me.lblInherit)
        Me.Controls.Add(Me.lblField)
        Me.Controls.Add(Me.cboField)
        Me.Controls.Add(Me.lblDefaultValue)
        Me.Controls.Add(Me.txtDefaultValue)
        Me.Controls.Add(Me.lblReadOnly)
        Me.Controls.Add(Me.txtReadOnly)
        Me.Controls.Add(Me.lblMandatory)
        Me.Controls.Add(Me.txtMandatory)
        Me.Controls.Add(Me.lblCalculation)
        Me.Controls.Add(Me.txtCalculation)
        Me.Controls.Add(Me.lblSimpleValidation)
        Me.Controls.Add(Me.txtSimpleValidation)
        Me.Controls.Add(Me.lblSimpleValidationMessage)
        Me.Controls.Add(Me.txtSimpleValidationMessage)
        Me.Controls.Add(Me.lblCrossFieldValidation)
        Me.Controls.Add(Me.txtCrossFieldValidation)
        Me.Controls.Add(Me.lblCrossFieldValidationMessage)
        Me.Controls.Add(Me.txtCrossFieldValidationMessage)
        Me.Controls.Add(Me.lblConditionalValues)
        Me.Controls.Add(Me.txtConditionalValues)
        Me.Controls.Add(Me.lblThresholds)
        Me.Controls.Add(Me.txtThresholds)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.pnlButtons)
        Me.CancelButton = Me.cmdCancel
        Me.Name = "Form_Admin_FieldRule"
        Me.Text = "Field Rule"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
