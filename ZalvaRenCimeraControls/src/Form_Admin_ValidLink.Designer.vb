<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_ValidLink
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
    Friend WithEvents lblObjID As System.Windows.Forms.Label
    Friend WithEvents txtObjID As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblLink As System.Windows.Forms.Label
    Friend WithEvents cboLink As System.Windows.Forms.ComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents lblMultipleLinks As System.Windows.Forms.Label
    Friend WithEvents chkMultipleLinks As System.Windows.Forms.CheckBox
    Friend WithEvents ucPart1 As ZalvaRen.Cimera.Controls.UserControl_Admin_ValidLinkPart
    Friend WithEvents ucPart2 As ZalvaRen.Cimera.Controls.UserControl_Admin_ValidLinkPart
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUpdateMode As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdXML As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider()
        Me.lblObjID = New System.Windows.Forms.Label()
        Me.txtObjID = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.cboLink = New System.Windows.Forms.ComboBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.lblMultipleLinks = New System.Windows.Forms.Label()
        Me.chkMultipleLinks = New System.Windows.Forms.CheckBox()
        Me.ucPart1 = New ZalvaRen.Cimera.Controls.UserControl_Admin_ValidLinkPart()
        Me.ucPart2 = New ZalvaRen.Cimera.Controls.UserControl_Admin_ValidLinkPart()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUpdateMode = New Infragistics.Win.Misc.UltraButton()
        Me.cmdXML = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblObjID.Location = New System.Drawing.Point(12, 13)
        Me.lblObjID.Name = "lblObjID"
        Me.lblObjID.Size = New System.Drawing.Size(120, 18)
        Me.lblObjID.Text = "Object ID"
        Me.txtObjID.Location = New System.Drawing.Point(136, 10)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.Size = New System.Drawing.Size(492, 20)
        Me.txtObjID.TabIndex = 0
        Me.txtObjID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(12, 41)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 18)
        Me.lblName.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(136, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(492, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Location = New System.Drawing.Point(12, 69)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(120, 18)
        Me.lblDescription.Text = "Description"
        Me.txtDescription.Location = New System.Drawing.Point(136, 66)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(492, 40)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.lblLink.Location = New System.Drawing.Point(12, 117)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(120, 18)
        Me.lblLink.Text = "Link"
        Me.cboLink.Location = New System.Drawing.Point(136, 114)
        Me.cboLink.Name = "cboLink"
        Me.cboLink.Size = New System.Drawing.Size(492, 21)
        Me.cboLink.TabIndex = 3
        Me.cboLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLink.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLink.Sorted = True
        Me.lblType.Location = New System.Drawing.Point(12, 146)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(120, 18)
        Me.lblType.Text = "Type"
        Me.cboType.Location = New System.Drawing.Point(136, 143)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(492, 21)
        Me.cboType.TabIndex = 4
        Me.cboType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lblMultipleLinks.Location = New System.Drawing.Point(12, 175)
        Me.lblMultipleLinks.Name = "lblMultipleLinks"
        Me.lblMultipleLinks.Size = New System.Drawing.Size(120, 18)
        Me.lblMultipleLinks.Text = "Multiple links"
        Me.chkMultipleLinks.Location = New System.Drawing.Point(136, 172)
        Me.chkMultipleLinks.Name = "chkMultipleLinks"
        Me.chkMultipleLinks.Size = New System.Drawing.Size(492, 20)
        Me.chkMultipleLinks.TabIndex = 5
        Me.chkMultipleLinks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucPart1.Location = New System.Drawing.Point(12, 200)
        Me.ucPart1.Name = "ucPart1"
        Me.ucPart1.Size = New System.Drawing.Size(616, 200)
        Me.ucPart1.TabIndex = 6
        Me.ucPart1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucPart2.Location = New System.Drawing.Point(12, 408)
        Me.ucPart2.Name = "ucPart2"
        Me.ucPart2.Size = New System.Drawing.Size(616, 200)
        Me.ucPart2.TabIndex = 7
        Me.ucPart2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(640, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(552, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(472, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateMode.Location = New System.Drawing.Point(392, 8)
        Me.cmdUpdateMode.Name = "cmdUpdateMode"
        Me.cmdUpdateMode.Size = New System.Drawing.Size(74, 24)
        Me.cmdUpdateMode.TabIndex = 10
        Me.cmdUpdateMode.Text = "&Update"
        Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
        Me.cmdXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdXML.Location = New System.Drawing.Point(312, 8)
        Me.cmdXML.Name = "cmdXML"
        Me.cmdXML.Size = New System.Drawing.Size(74, 24)
        Me.cmdXML.TabIndex = 11
        Me.cmdXML.Text = "&XML"
        Me.pnlButtons.Controls.Add(Me.cmdXML)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(640, 660)
        Me.Controls.Add(Me.lblObjID)
        Me.Controls.Add(Me.txtObjID)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblLink)
        Me.Controls.Add(Me.cboLink)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.lblMultipleLinks)
        Me.Controls.Add(Me.chkMultipleLinks)
        Me.Controls.Add(Me.ucPart1)
        Me.Controls.Add(Me.ucPart2)
        Me.Controls.Add(Me.pnlButtons)
        Me.CancelButton = Me.cmdCancel
        Me.Name = "Form_Admin_ValidLink"
        Me.Text = "Valid Link"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
