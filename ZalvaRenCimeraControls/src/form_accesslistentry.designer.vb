<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_AccessListEntry
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_AccessListEntry))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.grpRoleUser = New System.Windows.Forms.GroupBox()
        Me.cboRoleUser_User = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.optRoleUser = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.cboRoleUser_Role = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtRoleUser_Field = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cboRoleUser_Fields = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.grpGroup = New System.Windows.Forms.GroupBox()
        Me.optGroup = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.cboGroup_Group = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.txtGroup_Field = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cboGroup_Fields = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cboAccess = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.pnlMain.SuspendLayout()
        Me.grpRoleUser.SuspendLayout()
        CType(Me.cboRoleUser_User, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optRoleUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRoleUser_Role, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRoleUser_Field, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboRoleUser_Fields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGroup.SuspendLayout()
        CType(Me.optGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGroup_Group, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGroup_Field, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGroup_Fields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.grpRoleUser)
        Me.pnlMain.Controls.Add(Me.grpGroup)
        Me.pnlMain.Controls.Add(Me.cboAccess)
        Me.pnlMain.Controls.Add(Me.Label7)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlMain.Size = New System.Drawing.Size(380, 290)
        Me.pnlMain.TabIndex = 0
        '
        'grpRoleUser
        '
        Me.grpRoleUser.Controls.Add(Me.cboRoleUser_User)
        Me.grpRoleUser.Controls.Add(Me.optRoleUser)
        Me.grpRoleUser.Controls.Add(Me.cboRoleUser_Role)
        Me.grpRoleUser.Controls.Add(Me.txtRoleUser_Field)
        Me.grpRoleUser.Controls.Add(Me.cboRoleUser_Fields)
        Me.grpRoleUser.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpRoleUser.Location = New System.Drawing.Point(5, 116)
        Me.grpRoleUser.Name = "grpRoleUser"
        Me.grpRoleUser.Size = New System.Drawing.Size(370, 136)
        Me.grpRoleUser.TabIndex = 1
        Me.grpRoleUser.TabStop = False
        Me.grpRoleUser.Text = "Role or User"
        '
        'cboRoleUser_User
        '
        Me.cboRoleUser_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRoleUser_User.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboRoleUser_User.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboRoleUser_User.Location = New System.Drawing.Point(80, 74)
        Me.cboRoleUser_User.MaxDropDownItems = 35
        Me.cboRoleUser_User.Name = "cboRoleUser_User"
        Me.cboRoleUser_User.Size = New System.Drawing.Size(284, 24)
        Me.cboRoleUser_User.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboRoleUser_User.TabIndex = 2
        '
        'optRoleUser
        '
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance1.TextVAlignAsString = "Middle"
        Me.optRoleUser.Appearance = Appearance1
        Me.optRoleUser.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem1.DataValue = "ANY"
        ValueListItem1.DisplayText = "Any"
        ValueListItem2.DataValue = "ROL"
        ValueListItem2.DisplayText = "Role"
        ValueListItem3.DataValue = "USR"
        ValueListItem3.DisplayText = "User"
        ValueListItem4.DataValue = "FLD"
        ValueListItem4.DisplayText = "Field"
        Me.optRoleUser.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4})
        Me.optRoleUser.ItemSpacingVertical = 10
        Me.optRoleUser.Location = New System.Drawing.Point(16, 18)
        Me.optRoleUser.Name = "optRoleUser"
        Me.optRoleUser.Size = New System.Drawing.Size(48, 111)
        Me.optRoleUser.TabIndex = 0
        '
        'cboRoleUser_Role
        '
        Me.cboRoleUser_Role.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRoleUser_Role.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboRoleUser_Role.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboRoleUser_Role.Location = New System.Drawing.Point(80, 46)
        Me.cboRoleUser_Role.MaxDropDownItems = 25
        Me.cboRoleUser_Role.Name = "cboRoleUser_Role"
        Me.cboRoleUser_Role.Size = New System.Drawing.Size(284, 24)
        Me.cboRoleUser_Role.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboRoleUser_Role.TabIndex = 1
        '
        'txtRoleUser_Field
        '
        Me.txtRoleUser_Field.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRoleUser_Field.Location = New System.Drawing.Point(80, 102)
        Me.txtRoleUser_Field.Name = "txtRoleUser_Field"
        Me.txtRoleUser_Field.Size = New System.Drawing.Size(262, 24)
        Me.txtRoleUser_Field.TabIndex = 3
        Me.txtRoleUser_Field.Text = "txtUserField"
        '
        'cboRoleUser_Fields
        '
        Me.cboRoleUser_Fields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRoleUser_Fields.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboRoleUser_Fields.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboRoleUser_Fields.Location = New System.Drawing.Point(80, 102)
        Me.cboRoleUser_Fields.MaxDropDownItems = 35
        Me.cboRoleUser_Fields.Name = "cboRoleUser_Fields"
        Me.cboRoleUser_Fields.Size = New System.Drawing.Size(284, 24)
        Me.cboRoleUser_Fields.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboRoleUser_Fields.TabIndex = 4
        '
        'grpGroup
        '
        Me.grpGroup.Controls.Add(Me.optGroup)
        Me.grpGroup.Controls.Add(Me.cboGroup_Group)
        Me.grpGroup.Controls.Add(Me.txtGroup_Field)
        Me.grpGroup.Controls.Add(Me.cboGroup_Fields)
        Me.grpGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGroup.Location = New System.Drawing.Point(5, 5)
        Me.grpGroup.Name = "grpGroup"
        Me.grpGroup.Size = New System.Drawing.Size(370, 111)
        Me.grpGroup.TabIndex = 0
        Me.grpGroup.TabStop = False
        Me.grpGroup.Text = "Group"
        '
        'optGroup
        '
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance2.TextVAlignAsString = "Middle"
        Me.optGroup.Appearance = Appearance2
        Me.optGroup.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        ValueListItem5.DataValue = "ANY"
        ValueListItem5.DisplayText = "Any"
        ValueListItem6.DataValue = "GRP"
        ValueListItem6.DisplayText = "Group"
        ValueListItem7.DataValue = "FLD"
        ValueListItem7.DisplayText = "Field"
        Me.optGroup.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem5, ValueListItem6, ValueListItem7})
        Me.optGroup.ItemSpacingVertical = 10
        Me.optGroup.Location = New System.Drawing.Point(16, 18)
        Me.optGroup.Name = "optGroup"
        Me.optGroup.Size = New System.Drawing.Size(64, 84)
        Me.optGroup.TabIndex = 0
        '
        'cboGroup_Group
        '
        Me.cboGroup_Group.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGroup_Group.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboGroup_Group.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboGroup_Group.Location = New System.Drawing.Point(80, 46)
        Me.cboGroup_Group.MaxDropDownItems = 35
        Me.cboGroup_Group.Name = "cboGroup_Group"
        Me.cboGroup_Group.Size = New System.Drawing.Size(284, 24)
        Me.cboGroup_Group.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboGroup_Group.TabIndex = 1
        '
        'txtGroup_Field
        '
        Me.txtGroup_Field.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGroup_Field.Location = New System.Drawing.Point(80, 74)
        Me.txtGroup_Field.Name = "txtGroup_Field"
        Me.txtGroup_Field.Size = New System.Drawing.Size(262, 24)
        Me.txtGroup_Field.TabIndex = 2
        Me.txtGroup_Field.Text = "txtGroup_Field"
        '
        'cboGroup_Fields
        '
        Me.cboGroup_Fields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGroup_Fields.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboGroup_Fields.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboGroup_Fields.Location = New System.Drawing.Point(80, 74)
        Me.cboGroup_Fields.MaxDropDownItems = 35
        Me.cboGroup_Fields.Name = "cboGroup_Fields"
        Me.cboGroup_Fields.Size = New System.Drawing.Size(284, 24)
        Me.cboGroup_Fields.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboGroup_Fields.TabIndex = 3
        '
        'cboAccess
        '
        Me.cboAccess.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cboAccess.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem8.DataValue = 1
        ValueListItem8.DisplayText = "None"
        ValueListItem9.DataValue = 2
        ValueListItem9.DisplayText = "Execute"
        ValueListItem10.DataValue = 4
        ValueListItem10.DisplayText = "Read"
        ValueListItem11.DataValue = 8
        ValueListItem11.DisplayText = "Use"
        ValueListItem12.DataValue = 16
        ValueListItem12.DisplayText = "Update"
        ValueListItem13.DataValue = 32
        ValueListItem13.DisplayText = "Create"
        ValueListItem14.DataValue = 64
        ValueListItem14.DisplayText = "Delete"
        Me.cboAccess.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem8, ValueListItem9, ValueListItem10, ValueListItem11, ValueListItem12, ValueListItem13, ValueListItem14})
        Me.cboAccess.Location = New System.Drawing.Point(85, 258)
        Me.cboAccess.MaxDropDownItems = 20
        Me.cboAccess.Name = "cboAccess"
        Me.cboAccess.Size = New System.Drawing.Size(104, 24)
        Me.cboAccess.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(20, 258)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 25)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Access"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 289)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(380, 40)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(300, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2013Button
        Me.cmdOK.Location = New System.Drawing.Point(220, 9)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'Form_AccessListEntry
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(380, 329)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_AccessListEntry"
        Me.Text = "Set Access List Entry"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.grpRoleUser.ResumeLayout(False)
        Me.grpRoleUser.PerformLayout()
        CType(Me.cboRoleUser_User, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optRoleUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRoleUser_Role, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRoleUser_Field, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboRoleUser_Fields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGroup.ResumeLayout(False)
        Me.grpGroup.PerformLayout()
        CType(Me.optGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGroup_Group, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGroup_Field, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGroup_Fields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboAccess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cboAccess As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents optGroup As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents optRoleUser As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents grpGroup As System.Windows.Forms.GroupBox
    Friend WithEvents cboRoleUser_User As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboRoleUser_Role As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtRoleUser_Field As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboRoleUser_Fields As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboGroup_Group As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtGroup_Field As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cboGroup_Fields As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents grpRoleUser As System.Windows.Forms.GroupBox
End Class
