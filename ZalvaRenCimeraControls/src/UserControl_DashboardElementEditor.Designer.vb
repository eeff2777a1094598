<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_DashboardElementEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_DashboardElementEditor))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cboQuery = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.cboView = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.HeightEditor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.WidthEditor = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUp = New Infragistics.Win.Misc.UltraButton()
        Me.cmdDown = New Infragistics.Win.Misc.UltraButton()
        Me.txtTitle = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkExpand = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.cboQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HeightEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WidthEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.chkExpand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboQuery
        '
        Me.cboQuery.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboQuery.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cboQuery.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboQuery.Location = New System.Drawing.Point(51, 4)
        Me.cboQuery.MaxDropDownItems = 25
        Me.cboQuery.Name = "cboQuery"
        Me.cboQuery.Nullable = False
        Me.cboQuery.Size = New System.Drawing.Size(270, 21)
        Me.cboQuery.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboQuery.TabIndex = 0
        Me.cboQuery.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(19, 56)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(42, 23)
        Me.UltraLabel1.TabIndex = 1
        Me.UltraLabel1.Text = "View"
        '
        'cboView
        '
        Me.cboView.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cboView.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboView.Location = New System.Drawing.Point(51, 52)
        Me.cboView.Name = "cboView"
        Me.cboView.Nullable = False
        Me.cboView.Size = New System.Drawing.Size(76, 21)
        Me.cboView.TabIndex = 2
        Me.cboView.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        Me.ToolTip1.SetToolTip(Me.cboView, "Select the query's view")
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(134, 56)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(42, 23)
        Me.UltraLabel2.TabIndex = 3
        Me.UltraLabel2.Text = "Height"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(233, 56)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(42, 23)
        Me.UltraLabel3.TabIndex = 5
        Me.UltraLabel3.Text = "Width"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(3, 8)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(42, 23)
        Me.UltraLabel4.TabIndex = 7
        Me.UltraLabel4.Text = "Query"
        '
        'HeightEditor
        '
        Me.HeightEditor.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.HeightEditor.Location = New System.Drawing.Point(174, 52)
        Me.HeightEditor.MaskInput = "nnnn"
        Me.HeightEditor.MaxValue = 2000
        Me.HeightEditor.MinValue = 100
        Me.HeightEditor.Name = "HeightEditor"
        Me.HeightEditor.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.HeightEditor.Size = New System.Drawing.Size(53, 24)
        Me.HeightEditor.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.HeightEditor.SpinIncrement = 10
        Me.HeightEditor.TabIndex = 3
        Me.HeightEditor.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        Me.ToolTip1.SetToolTip(Me.HeightEditor, "Height of this element")
        '
        'WidthEditor
        '
        Me.WidthEditor.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.WidthEditor.Location = New System.Drawing.Point(268, 52)
        Me.WidthEditor.MaskInput = "nnnn"
        Me.WidthEditor.MaxValue = 2000
        Me.WidthEditor.MinValue = 100
        Me.WidthEditor.Name = "WidthEditor"
        Me.WidthEditor.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.WidthEditor.Size = New System.Drawing.Size(53, 24)
        Me.WidthEditor.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        Me.WidthEditor.SpinIncrement = 10
        Me.WidthEditor.TabIndex = 4
        Me.WidthEditor.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        Me.ToolTip1.SetToolTip(Me.WidthEditor, "Width of this element, or minimum width if Expand checked below")
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageStream = CType(resources.GetObject("ButtonImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImages.Images.SetKeyName(0, "Close.png")
        Me.ButtonImages.Images.SetKeyName(1, "arrow_Up.png")
        Me.ButtonImages.Images.SetKeyName(2, "arrow_Down.png")
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.Image = "Close.png"
        Me.cmdClose.Appearance = Appearance2
        Me.cmdClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdClose.ImageList = Me.ButtonImages
        Me.cmdClose.Location = New System.Drawing.Point(3, 7)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.ShowFocusRect = False
        Me.cmdClose.ShowOutline = False
        Me.cmdClose.Size = New System.Drawing.Size(16, 16)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.TabStop = False
        Me.ToolTip1.SetToolTip(Me.cmdClose, "Remove from dashboard")
        Me.cmdClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance3.Image = "arrow_Up.png"
        Me.cmdUp.Appearance = Appearance3
        Me.cmdUp.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdUp.ImageList = Me.ButtonImages
        Me.cmdUp.Location = New System.Drawing.Point(3, 23)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.ShowFocusRect = False
        Me.cmdUp.ShowOutline = False
        Me.cmdUp.Size = New System.Drawing.Size(16, 16)
        Me.cmdUp.TabIndex = 11
        Me.cmdUp.TabStop = False
        Me.cmdUp.Text = "UltraButton2"
        Me.ToolTip1.SetToolTip(Me.cmdUp, "Move up in order")
        Me.cmdUp.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance4.Image = "arrow_Down.png"
        Me.cmdDown.Appearance = Appearance4
        Me.cmdDown.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdDown.ImageList = Me.ButtonImages
        Me.cmdDown.Location = New System.Drawing.Point(3, 42)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.ShowFocusRect = False
        Me.cmdDown.ShowOutline = False
        Me.cmdDown.Size = New System.Drawing.Size(16, 16)
        Me.cmdDown.TabIndex = 12
        Me.cmdDown.TabStop = False
        Me.cmdDown.Text = "UltraButton2"
        Me.ToolTip1.SetToolTip(Me.cmdDown, "Move down in order")
        Me.cmdDown.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(51, 28)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(270, 21)
        Me.txtTitle.TabIndex = 1
        Me.txtTitle.Text = "txtTitle"
        Me.txtTitle.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        Me.ToolTip1.SetToolTip(Me.txtTitle, "Title of this element")
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(19, 33)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(26, 23)
        Me.UltraLabel5.TabIndex = 14
        Me.UltraLabel5.Text = "Title"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.Controls.Add(Me.cmdClose)
        Me.Panel1.Controls.Add(Me.cmdUp)
        Me.Panel1.Controls.Add(Me.cmdDown)
        Me.Panel1.Location = New System.Drawing.Point(327, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(22, 100)
        Me.Panel1.TabIndex = 15
        '
        'chkExpand
        '
        Me.chkExpand.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExpand.Location = New System.Drawing.Point(100, 79)
        Me.chkExpand.Name = "chkExpand"
        Me.chkExpand.Size = New System.Drawing.Size(221, 20)
        Me.chkExpand.TabIndex = 5
        Me.chkExpand.Text = "Expand widthwise into available space?"
        Me.ToolTip1.SetToolTip(Me.chkExpand, "Check if you wish this element to use all available width")
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 100)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(349, 1)
        Me.Panel2.TabIndex = 16
        '
        'UserControl_DashboardElementEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.chkExpand)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.UltraLabel5)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.WidthEditor)
        Me.Controls.Add(Me.HeightEditor)
        Me.Controls.Add(Me.UltraLabel4)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.cboView)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.cboQuery)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MinimumSize = New System.Drawing.Size(349, 80)
        Me.Name = "UserControl_DashboardElementEditor"
        Me.Size = New System.Drawing.Size(349, 101)
        CType(Me.cboQuery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HeightEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WidthEditor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.chkExpand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboQuery As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboView As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents HeightEditor As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents WidthEditor As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents ButtonImages As System.Windows.Forms.ImageList
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDown As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtTitle As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkExpand As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
