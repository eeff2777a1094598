<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_AdvancedKeywordSearch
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

    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtExactPhrase As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtAllWords As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtAnyWords As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlWithoutWords As System.Windows.Forms.Panel
    Friend WithEvents txtWithoutWords As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboItemType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents pnlExactPhrase As System.Windows.Forms.Panel
    Friend WithEvents pnlAllWords As System.Windows.Forms.Panel
    Friend WithEvents pnlAnyWords As System.Windows.Forms.Panel
    Friend WithEvents pnlItemType As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtExactPhrase = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.pnlExactPhrase = New System.Windows.Forms.Panel()
        Me.pnlAllWords = New System.Windows.Forms.Panel()
        Me.txtAllWords = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlAnyWords = New System.Windows.Forms.Panel()
        Me.txtAnyWords = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlWithoutWords = New System.Windows.Forms.Panel()
        Me.txtWithoutWords = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlItemType = New System.Windows.Forms.Panel()
        Me.cboItemType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.txtExactPhrase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExactPhrase.SuspendLayout()
        Me.pnlAllWords.SuspendLayout()
        CType(Me.txtAllWords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAnyWords.SuspendLayout()
        CType(Me.txtAnyWords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlWithoutWords.SuspendLayout()
        CType(Me.txtWithoutWords, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlItemType.SuspendLayout()
        CType(Me.cboItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraLabel1
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.UltraLabel1.Location = New System.Drawing.Point(4, 4)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(156, 21)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "with the exact phrase:"
        '
        'txtExactPhrase
        '
        Me.txtExactPhrase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtExactPhrase.Location = New System.Drawing.Point(160, 4)
        Me.txtExactPhrase.Name = "txtExactPhrase"
        Me.txtExactPhrase.Size = New System.Drawing.Size(356, 21)
        Me.txtExactPhrase.TabIndex = 3
        Me.txtExactPhrase.Text = "txtExactPhrase"
        Me.txtExactPhrase.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'pnlExactPhrase
        '
        Me.pnlExactPhrase.Controls.Add(Me.txtExactPhrase)
        Me.pnlExactPhrase.Controls.Add(Me.UltraLabel1)
        Me.pnlExactPhrase.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlExactPhrase.Location = New System.Drawing.Point(0, 58)
        Me.pnlExactPhrase.Name = "pnlExactPhrase"
        Me.pnlExactPhrase.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlExactPhrase.Size = New System.Drawing.Size(520, 29)
        Me.pnlExactPhrase.TabIndex = 3
        '
        'pnlAllWords
        '
        Me.pnlAllWords.Controls.Add(Me.txtAllWords)
        Me.pnlAllWords.Controls.Add(Me.UltraLabel5)
        Me.pnlAllWords.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAllWords.Location = New System.Drawing.Point(0, 29)
        Me.pnlAllWords.Name = "pnlAllWords"
        Me.pnlAllWords.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlAllWords.Size = New System.Drawing.Size(520, 29)
        Me.pnlAllWords.TabIndex = 2
        '
        'txtAllWords
        '
        Me.txtAllWords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAllWords.Location = New System.Drawing.Point(160, 4)
        Me.txtAllWords.Name = "txtAllWords"
        Me.txtAllWords.Size = New System.Drawing.Size(356, 21)
        Me.txtAllWords.TabIndex = 2
        Me.txtAllWords.Text = "txtAllWords"
        Me.txtAllWords.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'UltraLabel5
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance2
        Me.UltraLabel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.UltraLabel5.Location = New System.Drawing.Point(4, 4)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(156, 21)
        Me.UltraLabel5.TabIndex = 0
        Me.UltraLabel5.Text = "with all of the words:"
        '
        'pnlAnyWords
        '
        Me.pnlAnyWords.Controls.Add(Me.txtAnyWords)
        Me.pnlAnyWords.Controls.Add(Me.UltraLabel6)
        Me.pnlAnyWords.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAnyWords.Location = New System.Drawing.Point(0, 87)
        Me.pnlAnyWords.Name = "pnlAnyWords"
        Me.pnlAnyWords.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlAnyWords.Size = New System.Drawing.Size(520, 29)
        Me.pnlAnyWords.TabIndex = 4
        '
        'txtAnyWords
        '
        Me.txtAnyWords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAnyWords.Location = New System.Drawing.Point(160, 4)
        Me.txtAnyWords.Name = "txtAnyWords"
        Me.txtAnyWords.Size = New System.Drawing.Size(356, 21)
        Me.txtAnyWords.TabIndex = 4
        Me.txtAnyWords.Text = "txtAnyWords"
        Me.txtAnyWords.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'UltraLabel6
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel6.Appearance = Appearance3
        Me.UltraLabel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.UltraLabel6.Location = New System.Drawing.Point(4, 4)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(156, 21)
        Me.UltraLabel6.TabIndex = 0
        Me.UltraLabel6.Text = "with at least one of the words:"
        '
        'pnlWithoutWords
        '
        Me.pnlWithoutWords.Controls.Add(Me.txtWithoutWords)
        Me.pnlWithoutWords.Controls.Add(Me.UltraLabel7)
        Me.pnlWithoutWords.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWithoutWords.Location = New System.Drawing.Point(0, 116)
        Me.pnlWithoutWords.Name = "pnlWithoutWords"
        Me.pnlWithoutWords.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlWithoutWords.Size = New System.Drawing.Size(520, 29)
        Me.pnlWithoutWords.TabIndex = 5
        '
        'txtWithoutWords
        '
        Me.txtWithoutWords.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtWithoutWords.Location = New System.Drawing.Point(160, 4)
        Me.txtWithoutWords.Name = "txtWithoutWords"
        Me.txtWithoutWords.Size = New System.Drawing.Size(356, 21)
        Me.txtWithoutWords.TabIndex = 5
        Me.txtWithoutWords.Text = "txtWithoutWords"
        Me.txtWithoutWords.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'UltraLabel7
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.UltraLabel7.Appearance = Appearance4
        Me.UltraLabel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.UltraLabel7.Location = New System.Drawing.Point(4, 4)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(156, 21)
        Me.UltraLabel7.TabIndex = 0
        Me.UltraLabel7.Text = "without the words:"
        '
        'pnlItemType
        '
        Me.pnlItemType.Controls.Add(Me.cboItemType)
        Me.pnlItemType.Controls.Add(Me.UltraLabel2)
        Me.pnlItemType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItemType.Location = New System.Drawing.Point(0, 0)
        Me.pnlItemType.Name = "pnlItemType"
        Me.pnlItemType.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlItemType.Size = New System.Drawing.Size(520, 29)
        Me.pnlItemType.TabIndex = 1
        '
        'cboItemType
        '
        Me.cboItemType.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005ToolbarButton
        Me.cboItemType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboItemType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboItemType.Location = New System.Drawing.Point(160, 4)
        Me.cboItemType.MaxDropDownItems = 35
        Me.cboItemType.Name = "cboItemType"
        Me.cboItemType.Nullable = False
        Me.cboItemType.Size = New System.Drawing.Size(356, 21)
        Me.cboItemType.TabIndex = 1
        Me.cboItemType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'UltraLabel2
        '
        Appearance5.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance5
        Me.UltraLabel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.UltraLabel2.Location = New System.Drawing.Point(4, 4)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(156, 21)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "Find items of type:"
        '
        'UserControl_AdvancedKeywordSearch
        '
        Me.Controls.Add(Me.pnlWithoutWords)
        Me.Controls.Add(Me.pnlAnyWords)
        Me.Controls.Add(Me.pnlExactPhrase)
        Me.Controls.Add(Me.pnlAllWords)
        Me.Controls.Add(Me.pnlItemType)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_AdvancedKeywordSearch"
        Me.Size = New System.Drawing.Size(520, 145)
        CType(Me.txtExactPhrase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExactPhrase.ResumeLayout(False)
        Me.pnlExactPhrase.PerformLayout()
        Me.pnlAllWords.ResumeLayout(False)
        Me.pnlAllWords.PerformLayout()
        CType(Me.txtAllWords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAnyWords.ResumeLayout(False)
        Me.pnlAnyWords.PerformLayout()
        CType(Me.txtAnyWords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlWithoutWords.ResumeLayout(False)
        Me.pnlWithoutWords.PerformLayout()
        CType(Me.txtWithoutWords, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlItemType.ResumeLayout(False)
        Me.pnlItemType.PerformLayout()
        CType(Me.cboItemType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
