<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_FieldRules
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlFields As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_Admin_FieldRules))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlFieldRules = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdMoveDown5 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMoveUp5 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMoveDown1 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdMoveUp1 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDisplayFieldRule = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUpdateFieldRule = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDeleteFieldRule = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCreateFieldRule = New Infragistics.Win.Misc.UltraButton()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlFields = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lvwList = New CimeraListView()
        Me.pnlFieldRules.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFieldRules
        '
        Me.pnlFieldRules.Controls.Add(Me.lvwList)
        Me.pnlFieldRules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFieldRules.Location = New System.Drawing.Point(0, 24)
        Me.pnlFieldRules.Name = "pnlFieldRules"
        Me.pnlFieldRules.Size = New System.Drawing.Size(760, 72)
        Me.pnlFieldRules.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdMoveDown5)
        Me.pnlButtons.Controls.Add(Me.cmdMoveUp5)
        Me.pnlButtons.Controls.Add(Me.cmdMoveDown1)
        Me.pnlButtons.Controls.Add(Me.cmdMoveUp1)
        Me.pnlButtons.Controls.Add(Me.cmdDisplayFieldRule)
        Me.pnlButtons.Controls.Add(Me.cmdUpdateFieldRule)
        Me.pnlButtons.Controls.Add(Me.cmdDeleteFieldRule)
        Me.pnlButtons.Controls.Add(Me.cmdCreateFieldRule)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 96)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(760, 32)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdMoveDown5
        '
        Me.cmdMoveDown5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        Me.cmdMoveDown5.Appearance = Appearance1
        Me.cmdMoveDown5.Location = New System.Drawing.Point(104, 3)
        Me.cmdMoveDown5.Name = "cmdMoveDown5"
        Me.cmdMoveDown5.Size = New System.Drawing.Size(26, 27)
        Me.cmdMoveDown5.TabIndex = 26
        Me.cmdMoveDown5.Text = "Up"
        Me.cmdMoveDown5.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveUp5
        '
        Me.cmdMoveUp5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        Me.cmdMoveUp5.Appearance = Appearance2
        Me.cmdMoveUp5.Location = New System.Drawing.Point(72, 3)
        Me.cmdMoveUp5.Name = "cmdMoveUp5"
        Me.cmdMoveUp5.Size = New System.Drawing.Size(26, 27)
        Me.cmdMoveUp5.TabIndex = 25
        Me.cmdMoveUp5.Text = "Down"
        Me.cmdMoveUp5.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveDown1
        '
        Me.cmdMoveDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        Me.cmdMoveDown1.Appearance = Appearance3
        Me.cmdMoveDown1.Location = New System.Drawing.Point(40, 3)
        Me.cmdMoveDown1.Name = "cmdMoveDown1"
        Me.cmdMoveDown1.Size = New System.Drawing.Size(26, 27)
        Me.cmdMoveDown1.TabIndex = 24
        Me.cmdMoveDown1.Text = "Down"
        Me.cmdMoveDown1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveUp1
        '
        Me.cmdMoveUp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        Me.cmdMoveUp1.Appearance = Appearance4
        Me.cmdMoveUp1.Location = New System.Drawing.Point(8, 3)
        Me.cmdMoveUp1.Name = "cmdMoveUp1"
        Me.cmdMoveUp1.Size = New System.Drawing.Size(26, 27)
        Me.cmdMoveUp1.TabIndex = 23
        Me.cmdMoveUp1.Text = "Up"
        Me.cmdMoveUp1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDisplayFieldRule
        '
        Me.cmdDisplayFieldRule.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDisplayFieldRule.Location = New System.Drawing.Point(136, 4)
        Me.cmdDisplayFieldRule.Name = "cmdDisplayFieldRule"
        Me.cmdDisplayFieldRule.Size = New System.Drawing.Size(56, 22)
        Me.cmdDisplayFieldRule.TabIndex = 18
        Me.cmdDisplayFieldRule.Text = "Display"
        Me.cmdDisplayFieldRule.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdUpdateFieldRule
        '
        Me.cmdUpdateFieldRule.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateFieldRule.Location = New System.Drawing.Point(248, 4)
        Me.cmdUpdateFieldRule.Name = "cmdUpdateFieldRule"
        Me.cmdUpdateFieldRule.Size = New System.Drawing.Size(56, 22)
        Me.cmdUpdateFieldRule.TabIndex = 17
        Me.cmdUpdateFieldRule.Text = "Update"
        Me.cmdUpdateFieldRule.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDeleteFieldRule
        '
        Me.cmdDeleteFieldRule.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteFieldRule.Location = New System.Drawing.Point(304, 4)
        Me.cmdDeleteFieldRule.Name = "cmdDeleteFieldRule"
        Me.cmdDeleteFieldRule.Size = New System.Drawing.Size(56, 22)
        Me.cmdDeleteFieldRule.TabIndex = 16
        Me.cmdDeleteFieldRule.Text = "Delete"
        Me.cmdDeleteFieldRule.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCreateFieldRule
        '
        Me.cmdCreateFieldRule.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateFieldRule.Location = New System.Drawing.Point(192, 4)
        Me.cmdCreateFieldRule.Name = "cmdCreateFieldRule"
        Me.cmdCreateFieldRule.Size = New System.Drawing.Size(56, 22)
        Me.cmdCreateFieldRule.TabIndex = 15
        Me.cmdCreateFieldRule.Text = "Create"
        Me.cmdCreateFieldRule.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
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
        Me.lvwList.Size = New System.Drawing.Size(168, 40)
        Me.lvwList.SortedColumn = 0
        Me.lvwList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwList.TabIndex = 0
        Me.lvwList.UseCompatibleStateImageBehavior = False
        Me.lvwList.View = System.Windows.Forms.View.Details
        '
        'UserControl_Admin_FieldRules
        '
        Me.Controls.Add(Me.pnlFieldRules)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlFields)
        Me.Name = "UserControl_Admin_FieldRules"
        Me.Size = New System.Drawing.Size(760, 144)
        Me.pnlFieldRules.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlFieldRules As System.Windows.Forms.Panel
    Friend WithEvents lvwList As CimeraListView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdUpdateFieldRule As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDeleteFieldRule As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDisplayFieldRule As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCreateFieldRule As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDown1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveUp1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDown5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveUp5 As Infragistics.Win.Misc.UltraButton
End Class
