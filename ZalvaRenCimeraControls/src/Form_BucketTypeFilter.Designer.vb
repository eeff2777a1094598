<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_BucketTypeFilter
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

    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lvwBuckets As CimeraListView
    Friend WithEvents lvwTypes As CimeraListView
    Friend WithEvents UltraPanel1 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents cmdClearAllBuckets As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSelectAllBuckets As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraPanel2 As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents cmdClearAllItemTypes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdSelectAllItemTypes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlButtons As Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_BucketTypeFilter))
        Me.lvwBuckets = New CimeraListView()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.lvwTypes = New CimeraListView()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.UltraPanel1 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdClearAllBuckets = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSelectAllBuckets = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraPanel2 = New Infragistics.Win.Misc.UltraPanel()
        Me.cmdClearAllItemTypes = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSelectAllItemTypes = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlButtons.SuspendLayout()
        Me.UltraPanel1.ClientArea.SuspendLayout()
        Me.UltraPanel1.SuspendLayout()
        Me.UltraPanel2.ClientArea.SuspendLayout()
        Me.UltraPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwBuckets
        '
        Me.lvwBuckets.AllItems = Nothing
        Me.lvwBuckets.AllowColumnReorder = True
        Me.lvwBuckets.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwBuckets.CheckBoxes = True
        Me.lvwBuckets.ContextMenuStrip = Nothing
        Me.lvwBuckets.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwBuckets.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwBuckets.FullRowSelect = True
        Me.lvwBuckets.HideSelection = False
        Me.lvwBuckets.IsSortOnColumnClickEnabled = True
        Me.lvwBuckets.Location = New System.Drawing.Point(0, 31)
        Me.lvwBuckets.Name = "lvwBuckets"
        Me.lvwBuckets.Size = New System.Drawing.Size(544, 231)
        Me.lvwBuckets.SortedColumn = 0
        Me.lvwBuckets.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwBuckets.TabIndex = 0
        Me.lvwBuckets.UseCompatibleStateImageBehavior = False
        Me.lvwBuckets.View = System.Windows.Forms.View.Details
        '
        'Splitter1
        '
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 262)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(544, 9)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'lvwTypes
        '
        Me.lvwTypes.AllItems = Nothing
        Me.lvwTypes.AllowColumnReorder = True
        Me.lvwTypes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwTypes.CheckBoxes = True
        Me.lvwTypes.ContextMenuStrip = Nothing
        Me.lvwTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwTypes.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwTypes.FullRowSelect = True
        Me.lvwTypes.HideSelection = False
        Me.lvwTypes.IsSortOnColumnClickEnabled = True
        Me.lvwTypes.Location = New System.Drawing.Point(0, 302)
        Me.lvwTypes.Name = "lvwTypes"
        Me.lvwTypes.Size = New System.Drawing.Size(544, 90)
        Me.lvwTypes.SortedColumn = 0
        Me.lvwTypes.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwTypes.TabIndex = 2
        Me.lvwTypes.UseCompatibleStateImageBehavior = False
        Me.lvwTypes.View = System.Windows.Forms.View.Details
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 392)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(544, 40)
        Me.pnlButtons.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(464, 9)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(384, 9)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'UltraPanel1
        '
        '
        'UltraPanel1.ClientArea
        '
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdClearAllBuckets)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.cmdSelectAllBuckets)
        Me.UltraPanel1.ClientArea.Controls.Add(Me.UltraLabel1)
        Me.UltraPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraPanel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraPanel1.Name = "UltraPanel1"
        Me.UltraPanel1.Size = New System.Drawing.Size(544, 31)
        Me.UltraPanel1.TabIndex = 4
        '
        'cmdClearAllBuckets
        '
        Me.cmdClearAllBuckets.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cmdClearAllBuckets.Location = New System.Drawing.Point(184, 4)
        Me.cmdClearAllBuckets.Name = "cmdClearAllBuckets"
        Me.cmdClearAllBuckets.Size = New System.Drawing.Size(72, 24)
        Me.cmdClearAllBuckets.TabIndex = 2
        Me.cmdClearAllBuckets.Text = "Clear All"
        Me.cmdClearAllBuckets.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdSelectAllBuckets
        '
        Me.cmdSelectAllBuckets.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cmdSelectAllBuckets.Location = New System.Drawing.Point(110, 4)
        Me.cmdSelectAllBuckets.Name = "cmdSelectAllBuckets"
        Me.cmdSelectAllBuckets.Size = New System.Drawing.Size(72, 24)
        Me.cmdSelectAllBuckets.TabIndex = 1
        Me.cmdSelectAllBuckets.Text = "Select All"
        Me.cmdSelectAllBuckets.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel1
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.Location = New System.Drawing.Point(4, 1)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(100, 27)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Select buckets:"
        '
        'UltraPanel2
        '
        '
        'UltraPanel2.ClientArea
        '
        Me.UltraPanel2.ClientArea.Controls.Add(Me.cmdClearAllItemTypes)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.cmdSelectAllItemTypes)
        Me.UltraPanel2.ClientArea.Controls.Add(Me.UltraLabel2)
        Me.UltraPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraPanel2.Location = New System.Drawing.Point(0, 271)
        Me.UltraPanel2.Name = "UltraPanel2"
        Me.UltraPanel2.Size = New System.Drawing.Size(544, 31)
        Me.UltraPanel2.TabIndex = 5
        '
        'cmdClearAllItemTypes
        '
        Me.cmdClearAllItemTypes.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cmdClearAllItemTypes.Location = New System.Drawing.Point(184, 4)
        Me.cmdClearAllItemTypes.Name = "cmdClearAllItemTypes"
        Me.cmdClearAllItemTypes.Size = New System.Drawing.Size(72, 24)
        Me.cmdClearAllItemTypes.TabIndex = 2
        Me.cmdClearAllItemTypes.Text = "Clear All"
        Me.cmdClearAllItemTypes.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdSelectAllItemTypes
        '
        Me.cmdSelectAllItemTypes.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cmdSelectAllItemTypes.Location = New System.Drawing.Point(110, 4)
        Me.cmdSelectAllItemTypes.Name = "cmdSelectAllItemTypes"
        Me.cmdSelectAllItemTypes.Size = New System.Drawing.Size(72, 24)
        Me.cmdSelectAllItemTypes.TabIndex = 1
        Me.cmdSelectAllItemTypes.Text = "Select All"
        Me.cmdSelectAllItemTypes.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UltraLabel2
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance2
        Me.UltraLabel2.Location = New System.Drawing.Point(4, 1)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(100, 27)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "Select Item Types:"
        '
        'Form_BucketTypeFilter
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(544, 432)
        Me.Controls.Add(Me.lvwTypes)
        Me.Controls.Add(Me.UltraPanel2)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.lvwBuckets)
        Me.Controls.Add(Me.UltraPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_BucketTypeFilter"
        Me.ShowInTaskbar = False
        Me.Text = "Bucket and Item Type filter"
        Me.pnlButtons.ResumeLayout(False)
        Me.UltraPanel1.ClientArea.ResumeLayout(False)
        Me.UltraPanel1.ResumeLayout(False)
        Me.UltraPanel2.ClientArea.ResumeLayout(False)
        Me.UltraPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
