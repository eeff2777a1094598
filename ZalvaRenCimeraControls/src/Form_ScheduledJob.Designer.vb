<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ScheduledJob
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
    Friend WithEvents lblJobClass As System.Windows.Forms.Label
    Friend WithEvents txtJobClass As System.Windows.Forms.TextBox
    Friend WithEvents lblParameters As System.Windows.Forms.Label
    Friend WithEvents txtParameters As System.Windows.Forms.TextBox
    Friend WithEvents lblEnabled As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblSunday As System.Windows.Forms.Label
    Friend WithEvents chkSunday As System.Windows.Forms.CheckBox
    Friend WithEvents lblMonday As System.Windows.Forms.Label
    Friend WithEvents chkMonday As System.Windows.Forms.CheckBox
    Friend WithEvents lblTuesday As System.Windows.Forms.Label
    Friend WithEvents chkTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents lblWednesday As System.Windows.Forms.Label
    Friend WithEvents chkWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents lblThursday As System.Windows.Forms.Label
    Friend WithEvents chkThursday As System.Windows.Forms.CheckBox
    Friend WithEvents lblFriday As System.Windows.Forms.Label
    Friend WithEvents chkFriday As System.Windows.Forms.CheckBox
    Friend WithEvents lblSaturday As System.Windows.Forms.Label
    Friend WithEvents chkSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents txtStartTime As System.Windows.Forms.TextBox
    Friend WithEvents lblEndTime As System.Windows.Forms.Label
    Friend WithEvents txtEndTime As System.Windows.Forms.TextBox
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents numMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUpdateMode As Infragistics.Win.Misc.UltraButton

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
        Me.lblJobClass = New System.Windows.Forms.Label()
        Me.txtJobClass = New System.Windows.Forms.TextBox()
        Me.lblParameters = New System.Windows.Forms.Label()
        Me.txtParameters = New System.Windows.Forms.TextBox()
        Me.lblEnabled = New System.Windows.Forms.Label()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.lblSunday = New System.Windows.Forms.Label()
        Me.chkSunday = New System.Windows.Forms.CheckBox()
        Me.lblMonday = New System.Windows.Forms.Label()
        Me.chkMonday = New System.Windows.Forms.CheckBox()
        Me.lblTuesday = New System.Windows.Forms.Label()
        Me.chkTuesday = New System.Windows.Forms.CheckBox()
        Me.lblWednesday = New System.Windows.Forms.Label()
        Me.chkWednesday = New System.Windows.Forms.CheckBox()
        Me.lblThursday = New System.Windows.Forms.Label()
        Me.chkThursday = New System.Windows.Forms.CheckBox()
        Me.lblFriday = New System.Windows.Forms.Label()
        Me.chkFriday = New System.Windows.Forms.CheckBox()
        Me.lblSaturday = New System.Windows.Forms.Label()
        Me.chkSaturday = New System.Windows.Forms.CheckBox()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.txtStartTime = New System.Windows.Forms.TextBox()
        Me.lblEndTime = New System.Windows.Forms.Label()
        Me.txtEndTime = New System.Windows.Forms.TextBox()
        Me.lblMinutes = New System.Windows.Forms.Label()
        Me.numMinutes = New System.Windows.Forms.NumericUpDown()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUpdateMode = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        Me.lblObjID.Location = New System.Drawing.Point(12, 13)
        Me.lblObjID.Name = "lblObjID"
        Me.lblObjID.Size = New System.Drawing.Size(120, 18)
        Me.lblObjID.Text = "Object ID"
        Me.txtObjID.Location = New System.Drawing.Point(136, 10)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.Size = New System.Drawing.Size(332, 20)
        Me.txtObjID.TabIndex = 0
        Me.txtObjID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Location = New System.Drawing.Point(12, 41)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(120, 18)
        Me.lblName.Text = "Name"
        Me.txtName.Location = New System.Drawing.Point(136, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(332, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Location = New System.Drawing.Point(12, 69)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(120, 18)
        Me.lblDescription.Text = "Description"
        Me.txtDescription.Location = New System.Drawing.Point(136, 66)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(332, 40)
        Me.txtDescription.TabIndex = 2
        Me.txtDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Multiline = True
        Me.lblJobClass.Location = New System.Drawing.Point(12, 117)
        Me.lblJobClass.Name = "lblJobClass"
        Me.lblJobClass.Size = New System.Drawing.Size(120, 18)
        Me.lblJobClass.Text = "Job class"
        Me.txtJobClass.Location = New System.Drawing.Point(136, 114)
        Me.txtJobClass.Name = "txtJobClass"
        Me.txtJobClass.Size = New System.Drawing.Size(332, 20)
        Me.txtJobClass.TabIndex = 3
        Me.txtJobClass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblParameters.Location = New System.Drawing.Point(12, 145)
        Me.lblParameters.Name = "lblParameters"
        Me.lblParameters.Size = New System.Drawing.Size(120, 18)
        Me.lblParameters.Text = "Parameters"
        Me.txtParameters.Location = New System.Drawing.Point(136, 142)
        Me.txtParameters.Name = "txtParameters"
        Me.txtParameters.Size = New System.Drawing.Size(332, 60)
        Me.txtParameters.TabIndex = 4
        Me.txtParameters.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtParameters.Multiline = True
        Me.txtParameters.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lblEnabled.Location = New System.Drawing.Point(12, 213)
        Me.lblEnabled.Name = "lblEnabled"
        Me.lblEnabled.Size = New System.Drawing.Size(120, 18)
        Me.lblEnabled.Text = "Enabled"
        Me.chkEnabled.Location = New System.Drawing.Point(136, 210)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(332, 20)
        Me.chkEnabled.TabIndex = 5
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSunday.Location = New System.Drawing.Point(12, 241)
        Me.lblSunday.Name = "lblSunday"
        Me.lblSunday.Size = New System.Drawing.Size(120, 18)
        Me.lblSunday.Text = "Run on Sunday"
        Me.chkSunday.Location = New System.Drawing.Point(136, 238)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(332, 18)
        Me.chkSunday.TabIndex = 6
        Me.chkSunday.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMonday.Location = New System.Drawing.Point(12, 267)
        Me.lblMonday.Name = "lblMonday"
        Me.lblMonday.Size = New System.Drawing.Size(120, 18)
        Me.lblMonday.Text = "Run on Monday"
        Me.chkMonday.Location = New System.Drawing.Point(136, 264)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(332, 18)
        Me.chkMonday.TabIndex = 7
        Me.chkMonday.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTuesday.Location = New System.Drawing.Point(12, 293)
        Me.lblTuesday.Name = "lblTuesday"
        Me.lblTuesday.Size = New System.Drawing.Size(120, 18)
        Me.lblTuesday.Text = "Run on Tuesday"
        Me.chkTuesday.Location = New System.Drawing.Point(136, 290)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(332, 18)
        Me.chkTuesday.TabIndex = 8
        Me.chkTuesday.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWednesday.Location = New System.Drawing.Point(12, 319)
        Me.lblWednesday.Name = "lblWednesday"
        Me.lblWednesday.Size = New System.Drawing.Size(120, 18)
        Me.lblWednesday.Text = "Run on Wednesday"
        Me.chkWednesday.Location = New System.Drawing.Point(136, 316)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(332, 18)
        Me.chkWednesday.TabIndex = 9
        Me.chkWednesday.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblThursday.Location = New System.Drawing.Point(12, 345)
        Me.lblThursday.Name = "lblThursday"
        Me.lblThursday.Size = New System.Drawing.Size(120, 18)
        Me.lblThursday.Text = "Run on Thursday"
        Me.chkThursday.Location = New System.Drawing.Point(136, 342)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(332, 18)
        Me.chkThursday.TabIndex = 10
        Me.chkThursday.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFriday.Location = New System.Drawing.Point(12, 371)
        Me.lblFriday.Name = "lblFriday"
        Me.lblFriday.Size = New System.Drawing.Size(120, 18)
        Me.lblFriday.Text = "Run on Friday"
        Me.chkFriday.Location = New System.Drawing.Point(136, 368)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(332, 18)
        Me.chkFriday.TabIndex = 11
        Me.chkFriday.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSaturday.Location = New System.Drawing.Point(12, 397)
        Me.lblSaturday.Name = "lblSaturday"
        Me.lblSaturday.Size = New System.Drawing.Size(120, 18)
        Me.lblSaturday.Text = "Run on Saturday"
        Me.chkSaturday.Location = New System.Drawing.Point(136, 394)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(332, 18)
        Me.chkSaturday.TabIndex = 12
        Me.chkSaturday.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStartTime.Location = New System.Drawing.Point(12, 423)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(120, 18)
        Me.lblStartTime.Text = "Start time (hh:mm)"
        Me.txtStartTime.Location = New System.Drawing.Point(136, 420)
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.Size = New System.Drawing.Size(332, 20)
        Me.txtStartTime.TabIndex = 13
        Me.txtStartTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEndTime.Location = New System.Drawing.Point(12, 451)
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.Size = New System.Drawing.Size(120, 18)
        Me.lblEndTime.Text = "End time (hh:mm)"
        Me.txtEndTime.Location = New System.Drawing.Point(136, 448)
        Me.txtEndTime.Name = "txtEndTime"
        Me.txtEndTime.Size = New System.Drawing.Size(332, 20)
        Me.txtEndTime.TabIndex = 14
        Me.txtEndTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMinutes.Location = New System.Drawing.Point(12, 479)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(120, 18)
        Me.lblMinutes.Text = "Repeat (minutes)"
        Me.numMinutes.Location = New System.Drawing.Point(136, 476)
        Me.numMinutes.Name = "numMinutes"
        Me.numMinutes.Size = New System.Drawing.Size(332, 20)
        Me.numMinutes.TabIndex = 15
        Me.numMinutes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numMinutes.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(480, 40)
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(392, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "&Cancel"
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(312, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 24)
        Me.cmdOK.TabIndex = 17
        Me.cmdOK.Text = "&OK"
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateMode.Location = New System.Drawing.Point(232, 8)
        Me.cmdUpdateMode.Name = "cmdUpdateMode"
        Me.cmdUpdateMode.Size = New System.Drawing.Size(74, 24)
        Me.cmdUpdateMode.TabIndex = 18
        Me.cmdUpdateMode.Text = "&Update"
        Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
        Me.ErrorProvider1.ContainerControl = Me
        Me.ClientSize = New System.Drawing.Size(480, 548)
        Me.Controls.Add(Me.lblObjID)
        Me.Controls.Add(Me.txtObjID)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblJobClass)
        Me.Controls.Add(Me.txtJobClass)
        Me.Controls.Add(Me.lblParameters)
        Me.Controls.Add(Me.txtParameters)
        Me.Controls.Add(Me.lblEnabled)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.lblSunday)
        Me.Controls.Add(Me.chkSunday)
        Me.Controls.Add(Me.lblMonday)
        Me.Controls.Add(Me.chkMonday)
        Me.Controls.Add(Me.lblTuesday)
        Me.Controls.Add(Me.chkTuesday)
        Me.Controls.Add(Me.lblWednesday)
        Me.Controls.Add(Me.chkWednesday)
        Me.Controls.Add(Me.lblThursday)
        Me.Controls.Add(Me.chkThursday)
        Me.Controls.Add(Me.lblFriday)
        Me.Controls.Add(Me.chkFriday)
        Me.Controls.Add(Me.lblSaturday)
        Me.Controls.Add(Me.chkSaturday)
        Me.Controls.Add(Me.lblStartTime)
        Me.Controls.Add(Me.txtStartTime)
        Me.Controls.Add(Me.lblEndTime)
        Me.Controls.Add(Me.txtEndTime)
        Me.Controls.Add(Me.lblMinutes)
        Me.Controls.Add(Me.numMinutes)
        Me.Controls.Add(Me.pnlButtons)
        Me.CancelButton = Me.cmdCancel
        Me.Name = "Form_ScheduledJob"
        Me.Text = "Scheduled Job"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
