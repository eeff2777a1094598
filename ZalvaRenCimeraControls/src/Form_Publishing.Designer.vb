<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Publishing
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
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
    Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
    Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Publishing))
    Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
    Me.cboOwnerGroup = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.lstPermittedGroups = New System.Windows.Forms.CheckedListBox()
    Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
    Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
    Me.pnlButtons = New System.Windows.Forms.Panel()
    Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
    Me.cmdSave = New Infragistics.Win.Misc.UltraButton()
    Me.cboCategory = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.txtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
    Me.pnlBasicDetail = New System.Windows.Forms.Panel()
    Me.optType = New UserControl_ReadOnlyOptionSet()
    Me.pnlPrivateOptions = New System.Windows.Forms.Panel()
    Me.cboOwnerUser = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
    Me.lblOwnerUser = New Infragistics.Win.Misc.UltraLabel()
    Me.pnlPublicOptions = New System.Windows.Forms.Panel()
    CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.cboOwnerGroup, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlButtons.SuspendLayout()
    CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlBasicDetail.SuspendLayout()
    CType(Me.optType, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlPrivateOptions.SuspendLayout()
    CType(Me.cboOwnerUser, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlPublicOptions.SuspendLayout()
    Me.SuspendLayout()
    '
    'txtDescription
    '
    Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtDescription.Location = New System.Drawing.Point(83, 39)
    Me.txtDescription.MaxLength = 255
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Size = New System.Drawing.Size(412, 21)
    Me.txtDescription.TabIndex = 1
    Me.txtDescription.Text = "txtDescription"
    Me.txtDescription.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
    '
    'UltraLabel6
    '
    Me.UltraLabel6.Location = New System.Drawing.Point(10, 42)
    Me.UltraLabel6.Name = "UltraLabel6"
    Me.UltraLabel6.Size = New System.Drawing.Size(67, 23)
    Me.UltraLabel6.TabIndex = 16
    Me.UltraLabel6.Text = "Description"
    '
    'cboOwnerGroup
    '
    Me.cboOwnerGroup.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
    Me.cboOwnerGroup.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
    Me.cboOwnerGroup.LimitToList = True
    Me.cboOwnerGroup.Location = New System.Drawing.Point(115, 2)
    Me.cboOwnerGroup.MaxDropDownItems = 25
    Me.cboOwnerGroup.Name = "cboOwnerGroup"
    Me.cboOwnerGroup.Size = New System.Drawing.Size(231, 21)
    Me.cboOwnerGroup.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
    Me.cboOwnerGroup.TabIndex = 0
    Me.cboOwnerGroup.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
    '
    'lstPermittedGroups
    '
    Me.lstPermittedGroups.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lstPermittedGroups.FormattingEnabled = True
    Me.lstPermittedGroups.Location = New System.Drawing.Point(115, 29)
    Me.lstPermittedGroups.Name = "lstPermittedGroups"
    Me.lstPermittedGroups.Size = New System.Drawing.Size(231, 70)
    Me.lstPermittedGroups.Sorted = True
    Me.lstPermittedGroups.TabIndex = 1
    '
    'UltraLabel5
    '
    Me.UltraLabel5.Location = New System.Drawing.Point(10, 28)
    Me.UltraLabel5.Name = "UltraLabel5"
    Me.UltraLabel5.Size = New System.Drawing.Size(101, 41)
    Me.UltraLabel5.TabIndex = 8
    Me.UltraLabel5.Text = "Restrict access to these groups"
    '
    'UltraLabel4
    '
    Me.UltraLabel4.Location = New System.Drawing.Point(10, 6)
    Me.UltraLabel4.Name = "UltraLabel4"
    Me.UltraLabel4.Size = New System.Drawing.Size(101, 23)
    Me.UltraLabel4.TabIndex = 6
    Me.UltraLabel4.Text = "Owning Group"
    '
    'UltraLabel3
    '
    Me.UltraLabel3.Location = New System.Drawing.Point(10, 69)
    Me.UltraLabel3.Name = "UltraLabel3"
    Me.UltraLabel3.Size = New System.Drawing.Size(57, 23)
    Me.UltraLabel3.TabIndex = 14
    Me.UltraLabel3.Text = "Category"
    '
    'UltraLabel2
    '
    Me.UltraLabel2.Location = New System.Drawing.Point(10, 95)
    Me.UltraLabel2.Name = "UltraLabel2"
    Me.UltraLabel2.Size = New System.Drawing.Size(57, 23)
    Me.UltraLabel2.TabIndex = 12
    Me.UltraLabel2.Text = "Visibility"
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdCancel)
    Me.pnlButtons.Controls.Add(Me.cmdSave)
    Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.pnlButtons.Location = New System.Drawing.Point(0, 261)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(508, 40)
    Me.pnlButtons.TabIndex = 99
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(428, 8)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
    Me.cmdCancel.TabIndex = 1
    Me.cmdCancel.Text = "&Cancel"
    '
    'cmdSave
    '
    Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdSave.Location = New System.Drawing.Point(348, 8)
    Me.cmdSave.Name = "cmdSave"
    Me.cmdSave.Size = New System.Drawing.Size(72, 24)
    Me.cmdSave.TabIndex = 0
    Me.cmdSave.Text = "&Save"
    '
    'cboCategory
    '
    Me.cboCategory.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
    Me.cboCategory.Location = New System.Drawing.Point(83, 66)
    Me.cboCategory.MaxDropDownItems = 25
    Me.cboCategory.MaxLength = 50
    Me.cboCategory.Name = "cboCategory"
    Me.cboCategory.Size = New System.Drawing.Size(184, 21)
    Me.cboCategory.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
    Me.cboCategory.TabIndex = 2
    Me.cboCategory.Text = "cboCategory"
    Me.cboCategory.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
    '
    'txtName
    '
    Me.txtName.Location = New System.Drawing.Point(83, 12)
    Me.txtName.MaxLength = 50
    Me.txtName.Name = "txtName"
    Me.txtName.Size = New System.Drawing.Size(345, 21)
    Me.txtName.TabIndex = 0
    Me.txtName.Text = "txtName"
    Me.txtName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
    '
    'UltraLabel1
    '
    Me.UltraLabel1.Location = New System.Drawing.Point(10, 15)
    Me.UltraLabel1.Name = "UltraLabel1"
    Me.UltraLabel1.Size = New System.Drawing.Size(67, 23)
    Me.UltraLabel1.TabIndex = 101
    Me.UltraLabel1.Text = "Name"
    '
    'pnlBasicDetail
    '
    Me.pnlBasicDetail.Controls.Add(Me.txtName)
    Me.pnlBasicDetail.Controls.Add(Me.optType)
    Me.pnlBasicDetail.Controls.Add(Me.UltraLabel2)
    Me.pnlBasicDetail.Controls.Add(Me.UltraLabel3)
    Me.pnlBasicDetail.Controls.Add(Me.UltraLabel1)
    Me.pnlBasicDetail.Controls.Add(Me.UltraLabel6)
    Me.pnlBasicDetail.Controls.Add(Me.cboCategory)
    Me.pnlBasicDetail.Controls.Add(Me.txtDescription)
    Me.pnlBasicDetail.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlBasicDetail.Location = New System.Drawing.Point(0, 0)
    Me.pnlBasicDetail.Name = "pnlBasicDetail"
    Me.pnlBasicDetail.Size = New System.Drawing.Size(508, 115)
    Me.pnlBasicDetail.TabIndex = 103
    '
    'optType
    '
    Me.optType.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
    ValueListItem1.DataValue = "PRIVATE"
    ValueListItem1.DisplayText = "Private"
    ValueListItem2.DataValue = "PUBLIC"
    ValueListItem2.DisplayText = "Public"
    Me.optType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2})
    Me.optType.Location = New System.Drawing.Point(83, 95)
    Me.optType.Name = "optType"
    Me.optType.Size = New System.Drawing.Size(153, 19)
    Me.optType.TabIndex = 102
    '
    'pnlPrivateOptions
    '
    Me.pnlPrivateOptions.Controls.Add(Me.cboOwnerUser)
    Me.pnlPrivateOptions.Controls.Add(Me.lblOwnerUser)
    Me.pnlPrivateOptions.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlPrivateOptions.Location = New System.Drawing.Point(0, 115)
    Me.pnlPrivateOptions.Name = "pnlPrivateOptions"
    Me.pnlPrivateOptions.Size = New System.Drawing.Size(508, 30)
    Me.pnlPrivateOptions.TabIndex = 104
    '
    'cboOwnerUser
    '
    Me.cboOwnerUser.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
    Me.cboOwnerUser.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
    Me.cboOwnerUser.LimitToList = True
    Me.cboOwnerUser.Location = New System.Drawing.Point(83, 3)
    Me.cboOwnerUser.MaxDropDownItems = 25
    Me.cboOwnerUser.Name = "cboOwnerUser"
    Me.cboOwnerUser.Size = New System.Drawing.Size(231, 21)
    Me.cboOwnerUser.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
    Me.cboOwnerUser.TabIndex = 7
    Me.cboOwnerUser.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
    '
    'lblOwnerUser
    '
    Me.lblOwnerUser.Location = New System.Drawing.Point(10, 6)
    Me.lblOwnerUser.Name = "lblOwnerUser"
    Me.lblOwnerUser.Size = New System.Drawing.Size(101, 23)
    Me.lblOwnerUser.TabIndex = 8
    Me.lblOwnerUser.Text = "Owner"
    '
    'pnlPublicOptions
    '
    Me.pnlPublicOptions.Controls.Add(Me.cboOwnerGroup)
    Me.pnlPublicOptions.Controls.Add(Me.lstPermittedGroups)
    Me.pnlPublicOptions.Controls.Add(Me.UltraLabel5)
    Me.pnlPublicOptions.Controls.Add(Me.UltraLabel4)
    Me.pnlPublicOptions.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlPublicOptions.Location = New System.Drawing.Point(0, 145)
    Me.pnlPublicOptions.Name = "pnlPublicOptions"
    Me.pnlPublicOptions.Size = New System.Drawing.Size(508, 113)
    Me.pnlPublicOptions.TabIndex = 105
    '
    'Form_Publishing
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(508, 301)
    Me.Controls.Add(Me.pnlPublicOptions)
    Me.Controls.Add(Me.pnlPrivateOptions)
    Me.Controls.Add(Me.pnlBasicDetail)
    Me.Controls.Add(Me.pnlButtons)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Form_Publishing"
    Me.Text = "Publishing Options"
    CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.cboOwnerGroup, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlButtons.ResumeLayout(False)
    CType(Me.cboCategory, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlBasicDetail.ResumeLayout(False)
    Me.pnlBasicDetail.PerformLayout()
    CType(Me.optType, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlPrivateOptions.ResumeLayout(False)
    Me.pnlPrivateOptions.PerformLayout()
    CType(Me.cboOwnerUser, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlPublicOptions.ResumeLayout(False)
    Me.pnlPublicOptions.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents lstPermittedGroups As System.Windows.Forms.CheckedListBox
  Friend WithEvents pnlButtons As System.Windows.Forms.Panel
  Friend WithEvents pnlBasicDetail As System.Windows.Forms.Panel
  Friend WithEvents pnlPrivateOptions As System.Windows.Forms.Panel
  Friend WithEvents pnlPublicOptions As System.Windows.Forms.Panel
  Private WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Private WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
  Private WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
  Private WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
  Private WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
  Private WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
  Private WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
  Private WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
  Private WithEvents cboCategory As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Private WithEvents cboOwnerGroup As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Private WithEvents txtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Private WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
  Private WithEvents optType As UserControl_ReadOnlyOptionSet
  Private WithEvents cboOwnerUser As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Private WithEvents lblOwnerUser As Infragistics.Win.Misc.UltraLabel
End Class
