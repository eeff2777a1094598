<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_FieldDefs
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_Admin_FieldDefs))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlFieldDefs = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdMoveDown5 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMoveUp5 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMoveDown1 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMoveUp1 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDisplayFieldDef = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUpdateFieldDef = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDeleteFieldDef = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCreateFieldDef = New Infragistics.Win.Misc.UltraButton()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlFields = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lvwList = New CimeraListView()
        Me.pnlFieldDefs.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFieldDefs
        '
        Me.pnlFieldDefs.Controls.Add(Me.lvwList)
        Me.pnlFieldDefs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFieldDefs.Location = New System.Drawing.Point(0, 24)
        Me.pnlFieldDefs.Name = "pnlFieldDefs"
        Me.pnlFieldDefs.Size = New System.Drawing.Size(760, 72)
        Me.pnlFieldDefs.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdMoveDown5)
        Me.pnlButtons.Controls.Add(Me.cmdMoveUp5)
        Me.pnlButtons.Controls.Add(Me.cmdMoveDown1)
        Me.pnlButtons.Controls.Add(Me.cmdMoveUp1)
        Me.pnlButtons.Controls.Add(Me.cmdDisplayFieldDef)
        Me.pnlButtons.Controls.Add(Me.cmdUpdateFieldDef)
        Me.pnlButtons.Controls.Add(Me.cmdDeleteFieldDef)
        Me.pnlButtons.Controls.Add(Me.cmdCreateFieldDef)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 96)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(760, 32)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdMoveDown5
        '
        Me.cmdMoveDown5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = resources.GetObject("Appearance1.Image")
        Me.cmdMoveDown5.Appearance = Appearance1
        Me.cmdMoveDown5.Location = New System.Drawing.Point(104, 3)
        Me.cmdMoveDown5.Name = "cmdMoveDown5"
        Me.cmdMoveDown5.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveDown5.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.cmdMoveDown5, "Move Field Def down 5")
        Me.cmdMoveDown5.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveUp5
        '
        Me.cmdMoveUp5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance2.Image = resources.GetObject("Appearance2.Image")
        Me.cmdMoveUp5.Appearance = Appearance2
        Me.cmdMoveUp5.Location = New System.Drawing.Point(71, 3)
        Me.cmdMoveUp5.Name = "cmdMoveUp5"
        Me.cmdMoveUp5.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveUp5.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.cmdMoveUp5, "Move Field Def up 5")
        Me.cmdMoveUp5.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveDown1
        '
        Me.cmdMoveDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance3.Image = resources.GetObject("Appearance3.Image")
        Me.cmdMoveDown1.Appearance = Appearance3
        Me.cmdMoveDown1.Location = New System.Drawing.Point(40, 3)
        Me.cmdMoveDown1.Name = "cmdMoveDown1"
        Me.cmdMoveDown1.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveDown1.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.cmdMoveDown1, "Move Field Def down 1")
        Me.cmdMoveDown1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveUp1
        '
        Me.cmdMoveUp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance4.Image = resources.GetObject("Appearance4.Image")
        Me.cmdMoveUp1.Appearance = Appearance4
        Me.cmdMoveUp1.Location = New System.Drawing.Point(8, 3)
        Me.cmdMoveUp1.Name = "cmdMoveUp1"
        Me.cmdMoveUp1.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveUp1.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.cmdMoveUp1, "Move Field Def up 1")
        Me.cmdMoveUp1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDisplayFieldDef
        '
        Me.cmdDisplayFieldDef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDisplayFieldDef.Location = New System.Drawing.Point(136, 4)
        Me.cmdDisplayFieldDef.Name = "cmdDisplayFieldDef"
        Me.cmdDisplayFieldDef.Size = New System.Drawing.Size(56, 22)
        Me.cmdDisplayFieldDef.TabIndex = 19
        Me.cmdDisplayFieldDef.Text = "Display"
        Me.cmdDisplayFieldDef.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdUpdateFieldDef
        '
        Me.cmdUpdateFieldDef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateFieldDef.Location = New System.Drawing.Point(248, 4)
        Me.cmdUpdateFieldDef.Name = "cmdUpdateFieldDef"
        Me.cmdUpdateFieldDef.Size = New System.Drawing.Size(56, 22)
        Me.cmdUpdateFieldDef.TabIndex = 17
        Me.cmdUpdateFieldDef.Text = "Update"
        Me.cmdUpdateFieldDef.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDeleteFieldDef
        '
        Me.cmdDeleteFieldDef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteFieldDef.Location = New System.Drawing.Point(304, 4)
        Me.cmdDeleteFieldDef.Name = "cmdDeleteFieldDef"
        Me.cmdDeleteFieldDef.Size = New System.Drawing.Size(56, 22)
        Me.cmdDeleteFieldDef.TabIndex = 16
        Me.cmdDeleteFieldDef.Text = "Delete"
        Me.cmdDeleteFieldDef.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCreateFieldDef
        '
        Me.cmdCreateFieldDef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateFieldDef.Location = New System.Drawing.Point(192, 4)
        Me.cmdCreateFieldDef.Name = "cmdCreateFieldDef"
        Me.cmdCreateFieldDef.Size = New System.Drawing.Size(56, 22)
        Me.cmdCreateFieldDef.TabIndex = 15
        Me.cmdCreateFieldDef.Text = "Create"
        Me.cmdCreateFieldDef.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(760, 24)
        Me.pnlHeader.TabIndex = 2
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(100, 14)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "lblHeader"
        '
        'pnlFields
        '
        Me.pnlFields.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFields.Location = New System.Drawing.Point(0, 128)
        Me.pnlFields.Name = "pnlFields"
        Me.pnlFields.Size = New System.Drawing.Size(760, 16)
        Me.pnlFields.TabIndex = 1
        '
        'lvwList
        '
        Me.lvwList.AllItems = Nothing
        Me.lvwList.AllowColumnReorder = True
        Me.lvwList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwList.FullRowSelect = True
        Me.lvwList.HideSelection = False
        Me.lvwList.IsSortOnColumnClickEnabled = True
        Me.lvwList.Location = New System.Drawing.Point(240, 16)
        Me.lvwList.Name = "lvwList"
        Me.lvwList.Size = New System.Drawing.Size(136, 32)
        Me.lvwList.SortedColumn = 0
        Me.lvwList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwList.TabIndex = 0
        Me.lvwList.UseCompatibleStateImageBehavior = False
        Me.lvwList.View = System.Windows.Forms.View.Details
        '
        'UserControl_Admin_FieldDefs
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.pnlFieldDefs)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlFields)
        Me.Name = "UserControl_Admin_FieldDefs"
        Me.Size = New System.Drawing.Size(760, 144)
        Me.pnlFieldDefs.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlFields As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlFieldDefs As System.Windows.Forms.Panel
    Friend WithEvents lvwList As CimeraListView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdUpdateFieldDef As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDeleteFieldDef As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDisplayFieldDef As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCreateFieldDef As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDown1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveUp1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveUp5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDown5 As Infragistics.Win.Misc.UltraButton
End Class
