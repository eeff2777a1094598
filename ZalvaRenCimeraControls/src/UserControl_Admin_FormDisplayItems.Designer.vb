Partial Class UserControl_Admin_FormDisplayItems
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlFields As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlFormDisplayItems As System.Windows.Forms.Panel
    Friend WithEvents lvwList As CimeraListView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdUpdateFormDisplayItem As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDeleteFormDisplayItem As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDisplayFormDisplayItem As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCreateFormDisplayItem As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDisplayItemUp1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDisplayItemDown1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDisplayItemUp5 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveDisplayItemDown5 As Infragistics.Win.Misc.UltraButton

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_Admin_FormDisplayItems))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.pnlFormDisplayItems = New System.Windows.Forms.Panel
        Me.lvwList = New CimeraListView
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdMoveDisplayItemDown5 = New Infragistics.Win.Misc.UltraButton
        Me.cmdMoveDisplayItemUp5 = New Infragistics.Win.Misc.UltraButton
        Me.cmdMoveDisplayItemDown1 = New Infragistics.Win.Misc.UltraButton
        Me.cmdMoveDisplayItemUp1 = New Infragistics.Win.Misc.UltraButton
        Me.cmdDisplayFormDisplayItem = New Infragistics.Win.Misc.UltraButton
        Me.cmdUpdateFormDisplayItem = New Infragistics.Win.Misc.UltraButton
        Me.cmdDeleteFormDisplayItem = New Infragistics.Win.Misc.UltraButton
        Me.cmdCreateFormDisplayItem = New Infragistics.Win.Misc.UltraButton
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel
        Me.pnlFields = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlFormDisplayItems.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFormDisplayItems
        '
        Me.pnlFormDisplayItems.Controls.Add(Me.lvwList)
        Me.pnlFormDisplayItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFormDisplayItems.Location = New System.Drawing.Point(0, 24)
        Me.pnlFormDisplayItems.Name = "pnlFormDisplayItems"
        Me.pnlFormDisplayItems.Size = New System.Drawing.Size(760, 72)
        Me.pnlFormDisplayItems.TabIndex = 1
        '
        'lvwList
        '
        Me.lvwList.AllItems = Nothing
        Me.lvwList.AllowColumnReorder = True
        Me.lvwList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwList.FullRowSelect = True
        Me.lvwList.HideSelection = False
        Me.lvwList.IsSortOnColumnClickEnabled = False
        Me.lvwList.Location = New System.Drawing.Point(240, 16)
        Me.lvwList.Name = "lvwList"
        Me.lvwList.Size = New System.Drawing.Size(136, 32)
        Me.lvwList.SortedColumn = 0
        Me.lvwList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwList.TabIndex = 0
        Me.lvwList.UseCompatibleStateImageBehavior = False
        Me.lvwList.View = System.Windows.Forms.View.Details
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdMoveDisplayItemDown5)
        Me.pnlButtons.Controls.Add(Me.cmdMoveDisplayItemUp5)
        Me.pnlButtons.Controls.Add(Me.cmdMoveDisplayItemDown1)
        Me.pnlButtons.Controls.Add(Me.cmdMoveDisplayItemUp1)
        Me.pnlButtons.Controls.Add(Me.cmdDisplayFormDisplayItem)
        Me.pnlButtons.Controls.Add(Me.cmdUpdateFormDisplayItem)
        Me.pnlButtons.Controls.Add(Me.cmdDeleteFormDisplayItem)
        Me.pnlButtons.Controls.Add(Me.cmdCreateFormDisplayItem)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 96)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(760, 32)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdMoveDisplayItemDown5
        '
        Me.cmdMoveDisplayItemDown5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        Me.cmdMoveDisplayItemDown5.Appearance = Appearance1
        Me.cmdMoveDisplayItemDown5.Location = New System.Drawing.Point(104, 3)
        Me.cmdMoveDisplayItemDown5.Name = "cmdMoveDisplayItemDown5"
        Me.cmdMoveDisplayItemDown5.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveDisplayItemDown5.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.cmdMoveDisplayItemDown5, "Move Display Item down 5")
        Me.cmdMoveDisplayItemDown5.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveDisplayItemUp5
        '
        Me.cmdMoveDisplayItemUp5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        Me.cmdMoveDisplayItemUp5.Appearance = Appearance2
        Me.cmdMoveDisplayItemUp5.Location = New System.Drawing.Point(72, 3)
        Me.cmdMoveDisplayItemUp5.Name = "cmdMoveDisplayItemUp5"
        Me.cmdMoveDisplayItemUp5.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveDisplayItemUp5.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.cmdMoveDisplayItemUp5, "Move Display Item up 5")
        Me.cmdMoveDisplayItemUp5.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveDisplayItemDown1
        '
        Me.cmdMoveDisplayItemDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        Me.cmdMoveDisplayItemDown1.Appearance = Appearance3
        Me.cmdMoveDisplayItemDown1.Location = New System.Drawing.Point(40, 3)
        Me.cmdMoveDisplayItemDown1.Name = "cmdMoveDisplayItemDown1"
        Me.cmdMoveDisplayItemDown1.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveDisplayItemDown1.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.cmdMoveDisplayItemDown1, "Move Display Item down 1")
        Me.cmdMoveDisplayItemDown1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveDisplayItemUp1
        '
        Me.cmdMoveDisplayItemUp1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance4.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        Me.cmdMoveDisplayItemUp1.Appearance = Appearance4
        Me.cmdMoveDisplayItemUp1.Location = New System.Drawing.Point(8, 3)
        Me.cmdMoveDisplayItemUp1.Name = "cmdMoveDisplayItemUp1"
        Me.cmdMoveDisplayItemUp1.Size = New System.Drawing.Size(26, 26)
        Me.cmdMoveDisplayItemUp1.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.cmdMoveDisplayItemUp1, "Move Display Item up 1")
        Me.cmdMoveDisplayItemUp1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDisplayFormDisplayItem
        '
        Me.cmdDisplayFormDisplayItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDisplayFormDisplayItem.Location = New System.Drawing.Point(136, 4)
        Me.cmdDisplayFormDisplayItem.Name = "cmdDisplayFormDisplayItem"
        Me.cmdDisplayFormDisplayItem.Size = New System.Drawing.Size(64, 22)
        Me.cmdDisplayFormDisplayItem.TabIndex = 18
        Me.cmdDisplayFormDisplayItem.Text = "Display"
        Me.cmdDisplayFormDisplayItem.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdUpdateFormDisplayItem
        '
        Me.cmdUpdateFormDisplayItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateFormDisplayItem.Location = New System.Drawing.Point(264, 4)
        Me.cmdUpdateFormDisplayItem.Name = "cmdUpdateFormDisplayItem"
        Me.cmdUpdateFormDisplayItem.Size = New System.Drawing.Size(64, 22)
        Me.cmdUpdateFormDisplayItem.TabIndex = 17
        Me.cmdUpdateFormDisplayItem.Text = "Update"
        Me.cmdUpdateFormDisplayItem.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDeleteFormDisplayItem
        '
        Me.cmdDeleteFormDisplayItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteFormDisplayItem.Location = New System.Drawing.Point(328, 4)
        Me.cmdDeleteFormDisplayItem.Name = "cmdDeleteFormDisplayItem"
        Me.cmdDeleteFormDisplayItem.Size = New System.Drawing.Size(64, 22)
        Me.cmdDeleteFormDisplayItem.TabIndex = 16
        Me.cmdDeleteFormDisplayItem.Text = "Delete"
        Me.cmdDeleteFormDisplayItem.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCreateFormDisplayItem
        '
        Me.cmdCreateFormDisplayItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance5.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        Appearance5.ImageHAlign = Infragistics.Win.HAlign.Right
        Me.cmdCreateFormDisplayItem.Appearance = Appearance5
        Me.cmdCreateFormDisplayItem.Location = New System.Drawing.Point(200, 4)
        Me.cmdCreateFormDisplayItem.Name = "cmdCreateFormDisplayItem"
        Me.cmdCreateFormDisplayItem.Size = New System.Drawing.Size(64, 22)
        Me.cmdCreateFormDisplayItem.TabIndex = 15
        Me.cmdCreateFormDisplayItem.Text = "Create"
        Me.cmdCreateFormDisplayItem.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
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
        'UserControl_Admin_FormDisplayItems
        '
        Me.Controls.Add(Me.pnlFormDisplayItems)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlFields)
        Me.Name = "UserControl_Admin_FormDisplayItems"
        Me.Size = New System.Drawing.Size(760, 144)
        Me.pnlFormDisplayItems.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
