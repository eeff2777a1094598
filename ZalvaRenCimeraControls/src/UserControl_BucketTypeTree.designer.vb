<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_BucketTypeTree
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' Mono's ToolStripTextBox leaves the text box it hosts undisposed, for the finalizer to
            ' dispose on its own thread after the box's font was freed.
            If disposing Then txtSearch.Control.Dispose()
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
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim TreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Override2 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim TreeNode3 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim TreeNode4 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override3 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Override4 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim TreeNode5 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim TreeNode6 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override5 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Override6 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim TreeNode7 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim TreeNode8 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode()
        Dim Override7 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Override8 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Override9 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_BucketTypeTree))
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.tvwBucketsTypes = New Infragistics.Win.UltraWinTree.UltraTree()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FilterToolStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
        Me.cmdFilter = New System.Windows.Forms.ToolStripSplitButton()
        Me.mnuFilterBucketsAndTypes = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdExpandAll = New System.Windows.Forms.ToolStripButton()
        Me.cmdCollapseAll = New System.Windows.Forms.ToolStripButton()
        Me.miniToolStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
        Me.pnlBlanker = New Infragistics.Win.Misc.UltraPanel()
        Me.pnlSeparator = New Infragistics.Win.Misc.UltraPanel()
        CType(Me.tvwBucketsTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FilterToolStrip.SuspendLayout()
        Me.pnlBlanker.SuspendLayout()
        Me.pnlSeparator.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwBucketsTypes
        '
        Me.tvwBucketsTypes.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.tvwBucketsTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwBucketsTypes.HideSelection = False
        Me.tvwBucketsTypes.ImageList = Me.ImageList1
        Me.tvwBucketsTypes.Location = New System.Drawing.Point(0, 26)
        Me.tvwBucketsTypes.Name = "tvwBucketsTypes"
        Appearance2.Image = 1
        Override1.NodeAppearance = Appearance2
        TreeNode2.Override = Override1
        TreeNode2.Text = "Node3"
        TreeNode1.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {TreeNode2})
        Appearance3.Image = 0
        Override2.NodeAppearance = Appearance3
        TreeNode1.Override = Override2
        TreeNode1.Text = "ALIS"
        Appearance4.Image = 1
        Override3.NodeAppearance = Appearance4
        TreeNode4.Override = Override3
        TreeNode4.Text = "Node4"
        TreeNode3.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {TreeNode4})
        Appearance5.Image = 0
        Override4.NodeAppearance = Appearance5
        TreeNode3.Override = Override4
        TreeNode3.Text = "Change Management"
        Appearance6.Image = 1
        Override5.NodeAppearance = Appearance6
        TreeNode6.Override = Override5
        TreeNode6.Text = "Node5"
        TreeNode5.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {TreeNode6})
        Appearance7.Image = 0
        Override6.NodeAppearance = Appearance7
        TreeNode5.Override = Override6
        TreeNode5.Text = "Project Management"
        Appearance8.Image = 1
        Override7.NodeAppearance = Appearance8
        TreeNode8.Override = Override7
        TreeNode8.Text = "Node6"
        TreeNode7.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {TreeNode8})
        Appearance9.Image = 0
        Override8.NodeAppearance = Appearance9
        TreeNode7.Override = Override8
        TreeNode7.Text = "Release Management"
        Me.tvwBucketsTypes.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {TreeNode1, TreeNode3, TreeNode5, TreeNode7})
        Override9.SelectionType = Infragistics.Win.UltraWinTree.SelectType.Single
        Override9.Sort = Infragistics.Win.UltraWinTree.SortType.Ascending
        Me.tvwBucketsTypes.Override = Override9
        Me.tvwBucketsTypes.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.MaintainFullDisplay
        Me.tvwBucketsTypes.ShowLines = False
        Me.tvwBucketsTypes.Size = New System.Drawing.Size(178, 283)
        Me.tvwBucketsTypes.TabIndex = 3
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "Filter.bmp")
        Me.ImageList1.Images.SetKeyName(3, "DeleteFilter.bmp")
        '
        'txtSearch
        '
        Me.txtSearch.MaxLength = 30
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(90, 25)
        ' Mono sizes a ToolStripTextBox to its text (0 px when empty); its box keeps the 90 px.
        Me.txtSearch.TextBox.MinimumSize = New System.Drawing.Size(90, 0)
        Me.txtSearch.TextBox.MaximumSize = New System.Drawing.Size(90, 0)
        Me.txtSearch.ToolTipText = "Search for matching item types"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'FilterToolStrip
        '
        Me.FilterToolStrip.BackColor = System.Drawing.SystemColors.Control
        Me.FilterToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.FilterToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtSearch, Me.ToolStripSeparator1, Me.cmdFilter, Me.cmdExpandAll, Me.cmdCollapseAll})
        Me.FilterToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.FilterToolStrip.Name = "FilterToolStrip"
        Me.FilterToolStrip.Padding = New System.Windows.Forms.Padding(0)
        Me.FilterToolStrip.Size = New System.Drawing.Size(178, 25)
        Me.FilterToolStrip.TabIndex = 4
        Me.FilterToolStrip.Text = "ToolStrip1"
        '
        'cmdFilter
        '
        Me.cmdFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdFilter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFilterBucketsAndTypes})
        Me.cmdFilter.Image = CType(resources.GetObject("cmdFilter.Image"), System.Drawing.Image)
        Me.cmdFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdFilter.Name = "cmdFilter"
        Me.cmdFilter.Size = New System.Drawing.Size(32, 22)
        Me.cmdFilter.Text = "Filter"
        '
        'mnuFilterBucketsAndTypes
        '
        Me.mnuFilterBucketsAndTypes.Name = "mnuFilterBucketsAndTypes"
        Me.mnuFilterBucketsAndTypes.Size = New System.Drawing.Size(207, 22)
        Me.mnuFilterBucketsAndTypes.Text = "Filter buckets and types..."
        '
        'cmdExpandAll
        '
        Me.cmdExpandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExpandAll.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.Expand_Tree
        Me.cmdExpandAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdExpandAll.Name = "cmdExpandAll"
        Me.cmdExpandAll.Size = New System.Drawing.Size(23, 22)
        Me.cmdExpandAll.ToolTipText = "Expand all buckets"
        '
        'cmdCollapseAll
        '
        Me.cmdCollapseAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCollapseAll.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.Collapse_Tree
        Me.cmdCollapseAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCollapseAll.Name = "cmdCollapseAll"
        Me.cmdCollapseAll.Size = New System.Drawing.Size(23, 20)
        Me.cmdCollapseAll.ToolTipText = "Collapse all buckets"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.Location = New System.Drawing.Point(160, 3)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.miniToolStrip.Size = New System.Drawing.Size(163, 25)
        Me.miniToolStrip.Stretch = True
        Me.miniToolStrip.TabIndex = 4
        '
        'pnlBlanker
        '
        Me.pnlBlanker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Me.pnlBlanker.Appearance = Appearance10
        Me.pnlBlanker.Location = New System.Drawing.Point(175, 0)
        Me.pnlBlanker.Name = "pnlBlanker"
        Me.pnlBlanker.Size = New System.Drawing.Size(3, 25)
        Me.pnlBlanker.TabIndex = 5
        '
        'pnlSeparator
        '
        Appearance11.BorderColor = System.Drawing.SystemColors.ControlLight
        Me.pnlSeparator.Appearance = Appearance11
        Me.pnlSeparator.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.pnlSeparator.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSeparator.Location = New System.Drawing.Point(0, 25)
        Me.pnlSeparator.Name = "pnlSeparator"
        Me.pnlSeparator.Size = New System.Drawing.Size(178, 1)
        Me.pnlSeparator.TabIndex = 0
        '
        'UserControl_BucketTypeTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tvwBucketsTypes)
        Me.Controls.Add(Me.pnlSeparator)
        Me.Controls.Add(Me.pnlBlanker)
        Me.Controls.Add(Me.FilterToolStrip)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(178, 0)
        Me.Name = "UserControl_BucketTypeTree"
        Me.Size = New System.Drawing.Size(178, 309)
        CType(Me.tvwBucketsTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FilterToolStrip.ResumeLayout(False)
        Me.FilterToolStrip.PerformLayout()
        Me.pnlBlanker.ResumeLayout(False)
        Me.pnlSeparator.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvwBucketsTypes As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdFilter As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuFilterBucketsAndTypes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilterToolStrip As ZalvaRen.Cimera.Controls.BetterToolStrip
    Friend WithEvents miniToolStrip As ZalvaRen.Cimera.Controls.BetterToolStrip
    Friend WithEvents pnlBlanker As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents pnlSeparator As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents cmdExpandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdCollapseAll As System.Windows.Forms.ToolStripButton

End Class
