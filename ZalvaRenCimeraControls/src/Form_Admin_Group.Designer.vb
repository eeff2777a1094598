<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_Group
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
    Friend WithEvents lblWorkflow As System.Windows.Forms.Label
    Friend WithEvents chkWorkflow As System.Windows.Forms.CheckBox
    Friend WithEvents lblNotifyees As System.Windows.Forms.Label
    Friend WithEvents txtNotifyees As System.Windows.Forms.TextBox
    Friend WithEvents ucRolesOnGroups As ZalvaRen.Cimera.Controls.UserControl_Admin_MemberGroupRole
    Friend WithEvents ucMembers As ZalvaRen.Cimera.Controls.UserControl_Admin_MemberGroupRole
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
        Me.lblWorkflow = New System.Windows.Forms.Label()
        Me.chkWorkflow = New System.Windows.Forms.CheckBox()
        Me.lblNotifyees = New System.Windows.Forms.Label()
        Me.txtNotifyees = New System.Windows.Forms.TextBox()
        Me.ucRolesOnGroups = New ZalvaRen.Cimera.Controls.UserControl_Admin_MemberGroupRole()
        Me.ucMembers = New ZalvaRen.Cimera.Controls.UserControl_Admin_MemberGroupRole()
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
        Me.txtObjID.Size = New System.Drawing.Size(372, 20)
        Me.txtObjID.TabIndex = 0
        Me.txtObjID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(12, 41)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 18)
        Me.lblName.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(136, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(372, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Location = New System.Drawing.Point(12, 69)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(120, 18)
        Me.lblDescription.Text = "Description"
        Me.txtDescription.Location = New System.Drawing.Point(136, 66)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(372, 60)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.lblWorkflow.Location = New System.Drawing.Point(12, 137)
        Me.lblWorkflow.Name = "lblWorkflow"
        Me.lblWorkflow.Size = New System.Drawing.Size(120, 18)
        Me.lblWorkflow.Text = "Workflow group"
        Me.chkWorkflow.Location = New System.Drawing.Point(136, 134)
        Me.chkWorkflow.Name = "chkWorkflow"
        Me.chkWorkflow.Size = New System.Drawing.Size(372, 20)
        Me.chkWorkflow.TabIndex = 3
        Me.chkWorkflow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNotifyees.Location = New System.Drawing.Point(12, 165)
        Me.lblNotifyees.Name = "lblNotifyees"
        Me.lblNotifyees.Size = New System.Drawing.Size(120, 18)
        Me.lblNotifyees.Text = "Notify (one a line)"
        Me.txtNotifyees.Location = New System.Drawing.Point(136, 162)
        Me.txtNotifyees.Name = "txtNotifyees"
        Me.txtNotifyees.Size = New System.Drawing.Size(372, 60)
        Me.txtNotifyees.TabIndex = 4
        Me.txtNotifyees.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotifyees.Multiline = True
        Me.txtNotifyees.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ucRolesOnGroups.Location = New System.Drawing.Point(12, 230)
        Me.ucRolesOnGroups.Name = "ucRolesOnGroups"
        Me.ucRolesOnGroups.Size = New System.Drawing.Size(496, 140)
        Me.ucRolesOnGroups.TabIndex = 5
        Me.ucRolesOnGroups.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ucMembers.Location = New System.Drawing.Point(12, 378)
        Me.ucMembers.Name = "ucMembers"
        Me.ucMembers.Size = New System.Drawing.Size(496, 140)
        Me.ucMembers.TabIndex = 6
        Me.ucMembers.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(520, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(432, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(352, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateMode.Location = New System.Drawing.Point(272, 8)
        Me.cmdUpdateMode.Name = "cmdUpdateMode"
        Me.cmdUpdateMode.Size = New System.Drawing.Size(74, 24)
        Me.cmdUpdateMode.TabIndex = 9
        Me.cmdUpdateMode.Text = "&Update"
        Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
        Me.cmdXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdXML.Location = New System.Drawing.Point(192, 8)
        Me.cmdXML.Name = "cmdXML"
        Me.cmdXML.Size = New System.Drawing.Size(74, 24)
        Me.cmdXML.TabIndex = 10
        Me.cmdXML.Text = "&XML"
        Me.pnlButtons.Controls.Add(Me.cmdXML)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(520, 570)
        Me.Controls.Add(Me.lblObjID)
        Me.Controls.Add(Me.txtObjID)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblWorkflow)
        Me.Controls.Add(Me.chkWorkflow)
        Me.Controls.Add(Me.lblNotifyees)
        Me.Controls.Add(Me.txtNotifyees)
        Me.Controls.Add(Me.ucRolesOnGroups)
        Me.Controls.Add(Me.ucMembers)
        Me.Controls.Add(Me.pnlButtons)
        Me.CancelButton = Me.cmdCancel
        Me.Name = "Form_Admin_Group"
        Me.Text = "Group"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
