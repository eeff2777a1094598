<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_FormSection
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
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents cboID As System.Windows.Forms.ComboBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblShowExpanded As System.Windows.Forms.Label
    Friend WithEvents cboShowExpanded As System.Windows.Forms.ComboBox
    Friend WithEvents lblPreferredPosition As System.Windows.Forms.Label
    Friend WithEvents cboPreferredPosition As System.Windows.Forms.ComboBox
    Friend WithEvents lblPositionNegotiation As System.Windows.Forms.Label
    Friend WithEvents cboPositionNegotiation As System.Windows.Forms.ComboBox
    Friend WithEvents lblReadOnly As System.Windows.Forms.Label
    Friend WithEvents txtReadOnly As System.Windows.Forms.TextBox
    Friend WithEvents lblMandatory As System.Windows.Forms.Label
    Friend WithEvents txtMandatory As System.Windows.Forms.TextBox
    Friend WithEvents lblHideFromLists As System.Windows.Forms.Label
    Friend WithEvents cboHideFromLists As System.Windows.Forms.ComboBox
    Friend WithEvents lblHideFromDisplay As System.Windows.Forms.Label
    Friend WithEvents txtHideFromDisplay As System.Windows.Forms.TextBox
    Friend WithEvents lblComments As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.lblInherit = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.cboID = New System.Windows.Forms.ComboBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblShowExpanded = New System.Windows.Forms.Label()
        Me.cboShowExpanded = New System.Windows.Forms.ComboBox()
        Me.lblPreferredPosition = New System.Windows.Forms.Label()
        Me.cboPreferredPosition = New System.Windows.Forms.ComboBox()
        Me.lblPositionNegotiation = New System.Windows.Forms.Label()
        Me.cboPositionNegotiation = New System.Windows.Forms.ComboBox()
        Me.lblReadOnly = New System.Windows.Forms.Label()
        Me.txtReadOnly = New System.Windows.Forms.TextBox()
        Me.lblMandatory = New System.Windows.Forms.Label()
        Me.txtMandatory = New System.Windows.Forms.TextBox()
        Me.lblHideFromLists = New System.Windows.Forms.Label()
        Me.cboHideFromLists = New System.Windows.Forms.ComboBox()
        Me.lblHideFromDisplay = New System.Windows.Forms.Label()
        Me.txtHideFromDisplay = New System.Windows.Forms.TextBox()
        Me.lblComments = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblInherit.Location = New System.Drawing.Point(12, 10)
        Me.lblInherit.Name = "lblInherit"
        Me.lblInherit.Size = New System.Drawing.Size(496, 18)
        Me.lblInherit.TabIndex = 0
        Me.lblInherit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInherit.Text = "#I in a setting inherits it from the parent section."
        Me.lblID.Location = New System.Drawing.Point(12, 39)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(120, 18)
        Me.lblID.Text = "ID"
        Me.cboID.Location = New System.Drawing.Point(136, 36)
        Me.cboID.Name = "cboID"
        Me.cboID.Size = New System.Drawing.Size(372, 21)
        Me.cboID.TabIndex = 1
        Me.cboID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(12, 68)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 18)
        Me.lblName.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(136, 65)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(372, 20)
        Me.txtName.TabIndex = 2
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.MaxLength = 50
        Me.lblDescription.Location = New System.Drawing.Point(12, 96)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(120, 18)
        Me.lblDescription.Text = "Description"
        Me.txtDescription.Location = New System.Drawing.Point(136, 93)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(372, 40)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.lblShowExpanded.Location = New System.Drawing.Point(12, 144)
        Me.lblShowExpanded.Name = "lblShowExpanded"
        Me.lblShowExpanded.Size = New System.Drawing.Size(120, 18)
        Me.lblShowExpanded.Text = "Show expanded"
        Me.cboShowExpanded.Location = New System.Drawing.Point(136, 141)
        Me.cboShowExpanded.Name = "cboShowExpanded"
        Me.cboShowExpanded.Size = New System.Drawing.Size(372, 21)
        Me.cboShowExpanded.TabIndex = 4
        Me.cboShowExpanded.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboShowExpanded.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblPreferredPosition.Location = New System.Drawing.Point(12, 173)
        Me.lblPreferredPosition.Name = "lblPreferredPosition"
        Me.lblPreferredPosition.Size = New System.Drawing.Size(120, 18)
        Me.lblPreferredPosition.Text = "Preferred position"
        Me.cboPreferredPosition.Location = New System.Drawing.Point(136, 170)
        Me.cboPreferredPosition.Name = "cboPreferredPosition"
        Me.cboPreferredPosition.Size = New System.Drawing.Size(372, 21)
        Me.cboPreferredPosition.TabIndex = 5
        Me.cboPreferredPosition.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPreferredPosition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblPositionNegotiation.Location = New System.Drawing.Point(12, 202)
        Me.lblPositionNegotiation.Name = "lblPositionNegotiation"
        Me.lblPositionNegotiation.Size = New System.Drawing.Size(120, 18)
        Me.lblPositionNegotiation.Text = "Position negotiation"
        Me.cboPositionNegotiation.Location = New System.Drawing.Point(136, 199)
        Me.cboPositionNegotiation.Name = "cboPositionNegotiation"
        Me.cboPositionNegotiation.Size = New System.Drawing.Size(372, 21)
        Me.cboPositionNegotiation.TabIndex = 6
        Me.cboPositionNegotiation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPositionNegotiation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblReadOnly.Location = New System.Drawing.Point(12, 231)
        Me.lblReadOnly.Name = "lblReadOnly"
        Me.lblReadOnly.Size = New System.Drawing.Size(120, 18)
        Me.lblReadOnly.Text = "Read-only when"
        Me.txtReadOnly.Location = New System.Drawing.Point(136, 228)
        Me.txtReadOnly.Name = "txtReadOnly"
        Me.txtReadOnly.Size = New System.Drawing.Size(372, 40)
        Me.txtReadOnly.TabIndex = 7
        Me.txtReadOnly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReadOnly.Multiline = True
        Me.lblMandatory.Location = New System.Drawing.Point(12, 279)
        Me.lblMandatory.Name = "lblMandatory"
        Me.lblMandatory.Size = New System.Drawing.Size(120, 18)
        Me.lblMandatory.Text = "Mandatory when"
        Me.txtMandatory.Location = New System.Drawing.Point(136, 276)
        Me.txtMandatory.Name = "txtMandatory"
        Me.txtMandatory.Size = New System.Drawing.Size(372, 40)
        Me.txtMandatory.TabIndex = 8
        Me.txtMandatory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMandatory.Multiline = True
        Me.lblHideFromLists.Location = New System.Drawing.Point(12, 327)
        Me.lblHideFromLists.Name = "lblHideFromLists"
        Me.lblHideFromLists.Size = New System.Drawing.Size(120, 18)
        Me.lblHideFromLists.Text = "Hide from lists"
        Me.cboHideFromLists.Location = New System.Drawing.Point(136, 324)
        Me.cboHideFromLists.Name = "cboHideFromLists"
        Me.cboHideFromLists.Size = New System.Drawing.Size(372, 21)
        Me.cboHideFromLists.TabIndex = 9
        Me.cboHideFromLists.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboHideFromLists.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblHideFromDisplay.Location = New System.Drawing.Point(12, 356)
        Me.lblHideFromDisplay.Name = "lblHideFromDisplay"
        Me.lblHideFromDisplay.Size = New System.Drawing.Size(120, 18)
        Me.lblHideFromDisplay.Text = "Hide when"
        Me.txtHideFromDisplay.Location = New System.Drawing.Point(136, 353)
        Me.txtHideFromDisplay.Name = "txtHideFromDisplay"
        Me.txtHideFromDisplay.Size = New System.Drawing.Size(372, 40)
        Me.txtHideFromDisplay.TabIndex = 10
        Me.txtHideFromDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHideFromDisplay.Multiline = True
        Me.lblComments.Location = New System.Drawing.Point(12, 404)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(120, 18)
        Me.lblComments.Text = "Comments"
        Me.txtComments.Location = New System.Drawing.Point(136, 401)
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(372, 40)
        Me.txtComments.TabIndex = 11
        Me.txtComments.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Multiline = True
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(520, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(432, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(352, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(520, 493)
        Me.Controls.Add(Me.lblInherit)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.cboID)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblShowExpanded)
        Me.Controls.Add(Me.cboShowExpanded)
        Me.Controls.Add(Me.lblPreferredPosition)
        Me.Controls.Add(Me.cboPreferredPosition)
        Me.Controls.Add(Me.lblPositionNegotiation)
        Me.Controls.Add(Me.cboPositionNegotiation)
        Me.Controls.Add(Me.lblReadOnly)
        Me.Controls.Add(Me.txtReadOnly)
        Me.Controls.Add(Me.lblMandatory)
        Me.Controls.Add(Me.txtMandatory)
        Me.Controls.Add(Me.lblHideFromLists)
        Me.Controls.Add(Me.cboHideFromLists)
        Me.Controls.Add(Me.lblHideFromDisplay)
        Me.Controls.Add(Me.txtHideFromDisplay)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.pnlButtons)
        Me.CancelButton = Me.cmdCancel
        Me.Name = "Form_Admin_FormSection"
        Me.Text = "Form Section"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
