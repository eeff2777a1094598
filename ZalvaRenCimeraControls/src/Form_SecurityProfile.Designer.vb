<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_SecurityProfile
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtObjID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtResourceMask As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultAccess As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboClass As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents lvwAccessList As AccessListListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtResolvedResourceMask As Infragistics.Win.UltraWinEditors.UltraTextEditor

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_SecurityProfile))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtResolvedResourceMask = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cboClass = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cboDefaultAccess = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtObjID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtResourceMask = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lvwAccessList = New AccessListListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.txtResolvedResourceMask, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboClass, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboDefaultAccess, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtResourceMask, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtResolvedResourceMask)
        Me.Panel1.Controls.Add(Me.cboClass)
        Me.Panel1.Controls.Add(Me.cboDefaultAccess)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtObjID)
        Me.Panel1.Controls.Add(Me.txtResourceMask)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 157)
        Me.Panel1.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 25)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Resolved"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtResolvedResourceMask
        '
        Me.txtResolvedResourceMask.AlwaysInEditMode = True
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Me.txtResolvedResourceMask.Appearance = Appearance1
        Me.txtResolvedResourceMask.BackColor = System.Drawing.SystemColors.Control
        Me.txtResolvedResourceMask.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtResolvedResourceMask.Location = New System.Drawing.Point(112, 95)
        Me.txtResolvedResourceMask.MaxLength = 100
        Me.txtResolvedResourceMask.Name = "txtResolvedResourceMask"
        Me.txtResolvedResourceMask.ReadOnly = True
        Me.txtResolvedResourceMask.Size = New System.Drawing.Size(384, 17)
        Me.txtResolvedResourceMask.TabIndex = 10
        Me.txtResolvedResourceMask.TabStop = False
        Me.txtResolvedResourceMask.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        Me.txtResolvedResourceMask.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cboClass
        '
        Me.cboClass.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cboClass.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem1.DataValue = "BUCKETS"
        ValueListItem1.DisplayText = "BUCKETS"
        ValueListItem2.DataValue = "ITEMS"
        ValueListItem2.DisplayText = "ITEMS"
        ValueListItem3.DataValue = "VALIDLINKS"
        ValueListItem3.DisplayText = "VALIDLINKS"
        Me.cboClass.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.cboClass.Location = New System.Drawing.Point(112, 37)
        Me.cboClass.Name = "cboClass"
        Me.cboClass.Size = New System.Drawing.Size(104, 21)
        Me.cboClass.TabIndex = 1
        Me.cboClass.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'cboDefaultAccess
        '
        Me.cboDefaultAccess.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cboDefaultAccess.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        ValueListItem4.DataValue = 1
        ValueListItem4.DisplayText = "None"
        ValueListItem5.DataValue = 2
        ValueListItem5.DisplayText = "Execute"
        ValueListItem6.DataValue = 4
        ValueListItem6.DisplayText = "Read"
        ValueListItem7.DataValue = 8
        ValueListItem7.DisplayText = "Use"
        ValueListItem8.DataValue = 16
        ValueListItem8.DisplayText = "Update"
        ValueListItem9.DataValue = 32
        ValueListItem9.DisplayText = "Create"
        ValueListItem10.DataValue = 64
        ValueListItem10.DisplayText = "Delete"
        Me.cboDefaultAccess.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7, ValueListItem8, ValueListItem9, ValueListItem10})
        Me.cboDefaultAccess.Location = New System.Drawing.Point(112, 120)
        Me.cboDefaultAccess.Name = "cboDefaultAccess"
        Me.cboDefaultAccess.Size = New System.Drawing.Size(104, 21)
        Me.cboDefaultAccess.TabIndex = 3
        Me.cboDefaultAccess.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 118)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 24)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Default Access"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 24)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Class"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 24)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Resource Mask"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 24)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Profile ID"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtObjID
        '
        Me.txtObjID.Location = New System.Drawing.Point(112, 9)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.ReadOnly = True
        Me.txtObjID.Size = New System.Drawing.Size(100, 21)
        Me.txtObjID.TabIndex = 0
        Me.txtObjID.Text = "txtObjID"
        Me.txtObjID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'txtResourceMask
        '
        Me.txtResourceMask.AlwaysInEditMode = True
        Me.txtResourceMask.Location = New System.Drawing.Point(112, 65)
        Me.txtResourceMask.MaxLength = 100
        Me.txtResourceMask.Name = "txtResourceMask"
        Me.txtResourceMask.Size = New System.Drawing.Size(384, 21)
        Me.txtResourceMask.TabIndex = 2
        Me.txtResourceMask.Text = "txtResourceMask"
        Me.txtResourceMask.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 157)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(512, 227)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Access List"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(127, 157, 185)
        Me.Panel3.Controls.Add(Me.lvwAccessList)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 18)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel3.Size = New System.Drawing.Size(506, 206)
        Me.Panel3.TabIndex = 1
        '
        'lvwAccessList
        '
        Me.lvwAccessList.AllItems = Nothing
        Me.lvwAccessList.AllowColumnReorder = True
        Me.lvwAccessList.BackColor = System.Drawing.SystemColors.Window
        Me.lvwAccessList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwAccessList.ContextMenuStrip = Nothing
        Me.lvwAccessList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwAccessList.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwAccessList.FullRowSelect = True
        Me.lvwAccessList.HideSelection = False
        Me.lvwAccessList.IsSortOnColumnClickEnabled = True
        Me.lvwAccessList.Location = New System.Drawing.Point(1, 1)
        Me.lvwAccessList.Name = "lvwAccessList"
        Me.lvwAccessList.Size = New System.Drawing.Size(504, 204)
        Me.lvwAccessList.SortedColumn = 0
        Me.lvwAccessList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwAccessList.TabIndex = 10
        Me.lvwAccessList.UseCompatibleStateImageBehavior = False
        Me.lvwAccessList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Group"
        Me.ColumnHeader1.Width = 85
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "User Or Role"
        Me.ColumnHeader2.Width = 98
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Access"
        Me.ColumnHeader3.Width = 53
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 384)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(512, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(432, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(352, 9)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Form_SecurityProfile
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(512, 424)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_SecurityProfile"
        Me.Text = "Form_SecurityProfile"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtResolvedResourceMask, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboClass, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDefaultAccess, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtResourceMask, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
