Partial Class BucketTypeTree
    Inherits System.Windows.Forms.UserControl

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
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdFilterToggle As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdModifyFilter As Infragistics.Win.Misc.UltraButton
    Friend WithEvents tvwBucketsTypes As Infragistics.Win.UltraWinTree.UltraTree
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BucketTypeTree))
        Dim UltraTreeNode1 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim UltraTreeNode2 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Override2 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTreeNode3 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim UltraTreeNode4 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim Override3 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Override4 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTreeNode5 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim UltraTreeNode6 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim Override5 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Override6 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTreeNode7 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim UltraTreeNode8 As Infragistics.Win.UltraWinTree.UltraTreeNode = New Infragistics.Win.UltraWinTree.UltraTreeNode
        Dim Override7 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Override8 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Override9 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdModifyFilter = New Infragistics.Win.Misc.UltraButton
        Me.cmdFilterToggle = New Infragistics.Win.Misc.UltraButton
        Me.tvwBucketsTypes = New Infragistics.Win.UltraWinTree.UltraTree
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.tvwBucketsTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdModifyFilter)
        Me.Panel1.Controls.Add(Me.cmdFilterToggle)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(184, 32)
        Me.Panel1.TabIndex = 1
        '
        'cmdModifyFilter
        '
        Me.cmdModifyFilter.Location = New System.Drawing.Point(96, 4)
        Me.cmdModifyFilter.Name = "cmdModifyFilter"
        Me.cmdModifyFilter.Size = New System.Drawing.Size(80, 24)
        Me.cmdModifyFilter.TabIndex = 1
        Me.cmdModifyFilter.Text = "Modify Filter"
        '
        'cmdFilterToggle
        '
        Me.cmdFilterToggle.Location = New System.Drawing.Point(8, 4)
        Me.cmdFilterToggle.Name = "cmdFilterToggle"
        Me.cmdFilterToggle.Size = New System.Drawing.Size(80, 24)
        Me.cmdFilterToggle.TabIndex = 0
        Me.cmdFilterToggle.Text = "Filter ???"
        '
        'tvwBucketsTypes
        '
        Me.tvwBucketsTypes.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.tvwBucketsTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwBucketsTypes.HideSelection = False
        Me.tvwBucketsTypes.ImageList = Me.ImageList1
        Me.tvwBucketsTypes.Location = New System.Drawing.Point(0, 32)
        Me.tvwBucketsTypes.Name = "tvwBucketsTypes"
        Appearance1.Image = 1
        Override1.NodeAppearance = Appearance1
        UltraTreeNode2.Override = Override1
        UltraTreeNode2.Text = "Node3"
        UltraTreeNode1.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode2})
        Appearance2.Image = 0
        Override2.NodeAppearance = Appearance2
        UltraTreeNode1.Override = Override2
        UltraTreeNode1.Text = "ALIS"
        Appearance3.Image = 1
        Override3.NodeAppearance = Appearance3
        UltraTreeNode4.Override = Override3
        UltraTreeNode4.Text = "Node4"
        UltraTreeNode3.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode4})
        Appearance4.Image = 0
        Override4.NodeAppearance = Appearance4
        UltraTreeNode3.Override = Override4
        UltraTreeNode3.Text = "Change Management"
        Appearance5.Image = 1
        Override5.NodeAppearance = Appearance5
        UltraTreeNode6.Override = Override5
        UltraTreeNode6.Text = "Node5"
        UltraTreeNode5.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode6})
        Appearance6.Image = 0
        Override6.NodeAppearance = Appearance6
        UltraTreeNode5.Override = Override6
        UltraTreeNode5.Text = "Project Management"
        Appearance7.Image = 1
        Override7.NodeAppearance = Appearance7
        UltraTreeNode8.Override = Override7
        UltraTreeNode8.Text = "Node6"
        UltraTreeNode7.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode8})
        Appearance8.Image = 0
        Override8.NodeAppearance = Appearance8
        UltraTreeNode7.Override = Override8
        UltraTreeNode7.Text = "Release Management"
        Me.tvwBucketsTypes.Nodes.AddRange(New Infragistics.Win.UltraWinTree.UltraTreeNode() {UltraTreeNode1, UltraTreeNode3, UltraTreeNode5, UltraTreeNode7})
        Override9.SelectionType = Infragistics.Win.UltraWinTree.SelectType.None
        Override9.Sort = Infragistics.Win.UltraWinTree.SortType.None
        Me.tvwBucketsTypes.Override = Override9
        Me.tvwBucketsTypes.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToFill
        Me.tvwBucketsTypes.Size = New System.Drawing.Size(184, 392)
        Me.tvwBucketsTypes.TabIndex = 2
        '
        'BucketTypeTree
        '
        Me.Controls.Add(Me.tvwBucketsTypes)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "BucketTypeTree"
        Me.Size = New System.Drawing.Size(184, 424)
        Me.Panel1.ResumeLayout(False)
        CType(Me.tvwBucketsTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
