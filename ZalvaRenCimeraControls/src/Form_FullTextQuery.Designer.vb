Partial Class Form_FullTextQuery
    Inherits CimeraForm

    ' Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.Controls.Contains(pnlPreview) Then
            pnlPreview.Dispose()
        End If

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim EditorButton2 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("HELPER")
        Dim EditorButton3 As Infragistics.Win.UltraWinEditors.EditorButton = New Infragistics.Win.UltraWinEditors.EditorButton("SYNTAX")
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_FullTextQuery))
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.cboQueryString = New ZalvaRen.Cimera.Controls.ComboBoxWithHistory()
        Me.cmdSearch = New Infragistics.Win.Misc.UltraButton()
        Me.pnlSearch = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboResultsPerPage = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.ResultsBrowser = New ZalvaRen.GUIUtilities.WebBrowser()
        Me.pnlResults = New System.Windows.Forms.Panel()
        Me.pnlResultsHeader = New System.Windows.Forms.Panel()
        Me.lblSearchResults = New Infragistics.Win.Misc.UltraLabel()
        Me.picClose = New System.Windows.Forms.PictureBox()
        Me.PreviewSplitter = New System.Windows.Forms.Splitter()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.PreviewBrowser = New ZalvaRen.GUIUtilities.WebBrowser()
        Me.pnlPreviewHeader = New System.Windows.Forms.Panel()
        Me.cmdClosePreview = New Infragistics.Win.Misc.UltraButton()
        Me.lblPreview = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraButton1 = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.pnlSearchWithin = New System.Windows.Forms.Panel()
        Me.lblSearchWithin = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.cboQueryString, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSearch.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.cboResultsPerPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResults.SuspendLayout()
        Me.pnlResultsHeader.SuspendLayout()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPreview.SuspendLayout()
        Me.pnlPreviewHeader.SuspendLayout()
        Me.pnlSearchWithin.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboQueryString
        '
        Me.cboQueryString.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        EditorButton2.Key = "HELPER"
        EditorButton2.Text = "Helper"
        EditorButton3.Key = "SYNTAX"
        EditorButton3.Text = "Syntax"
        Me.cboQueryString.ButtonsRight.Add(EditorButton2)
        Me.cboQueryString.ButtonsRight.Add(EditorButton3)
        Me.cboQueryString.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cboQueryString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboQueryString.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQueryString.Location = New System.Drawing.Point(72, 5)
        Me.cboQueryString.MaxDropDownItems = 35
        Me.cboQueryString.Name = "cboQueryString"
        Me.cboQueryString.SettingsID = Nothing
        Me.cboQueryString.Size = New System.Drawing.Size(459, 21)
        Me.cboQueryString.TabIndex = 0
        Me.cboQueryString.Text = "cboQueryString"
        Me.cboQueryString.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'cmdSearch
        '
        Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSearch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdSearch.Location = New System.Drawing.Point(8, 0)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(72, 21)
        Me.cmdSearch.TabIndex = 1
        Me.cmdSearch.Text = "&Search"
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.cboQueryString)
        Me.pnlSearch.Controls.Add(Me.Panel1)
        Me.pnlSearch.Controls.Add(Me.Label1)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 31)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlSearch.Size = New System.Drawing.Size(616, 31)
        Me.pnlSearch.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdSearch)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(531, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(80, 21)
        Me.Panel1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 21)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Search for:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboResultsPerPage
        '
        Me.cboResultsPerPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboResultsPerPage.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cboResultsPerPage.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem1.DataValue = 10
        ValueListItem1.DisplayText = "10 results/page"
        ValueListItem2.DataValue = 20
        ValueListItem2.DisplayText = "20 results/page"
        ValueListItem3.DataValue = 50
        ValueListItem3.DisplayText = "50 results/page"
        ValueListItem4.DataValue = 100
        ValueListItem4.DisplayText = "100 results/page"
        Me.cboResultsPerPage.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4})
        Me.cboResultsPerPage.Location = New System.Drawing.Point(499, 2)
        Me.cboResultsPerPage.Name = "cboResultsPerPage"
        Me.cboResultsPerPage.Nullable = False
        Me.cboResultsPerPage.Size = New System.Drawing.Size(112, 21)
        Me.cboResultsPerPage.TabIndex = 9
        Me.cboResultsPerPage.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'ResultsBrowser
        '
        Me.ResultsBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsBrowser.Location = New System.Drawing.Point(0, 26)
        Me.ResultsBrowser.Name = "ResultsBrowser"
        Me.ResultsBrowser.Size = New System.Drawing.Size(616, 132)
        Me.ResultsBrowser.TabIndex = 7
        '
        'pnlResults
        '
        Me.pnlResults.Controls.Add(Me.ResultsBrowser)
        Me.pnlResults.Controls.Add(Me.pnlResultsHeader)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 62)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(616, 158)
        Me.pnlResults.TabIndex = 9
        '
        'pnlResultsHeader
        '
        Me.pnlResultsHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.pnlResultsHeader.Controls.Add(Me.lblSearchResults)
        Me.pnlResultsHeader.Controls.Add(Me.cboResultsPerPage)
        Me.pnlResultsHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlResultsHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlResultsHeader.Name = "pnlResultsHeader"
        Me.pnlResultsHeader.Size = New System.Drawing.Size(616, 26)
        Me.pnlResultsHeader.TabIndex = 24
        '
        'lblSearchResults
        '
        Appearance18.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance18.TextVAlignAsString = "Middle"
        Me.lblSearchResults.Appearance = Appearance18
        Me.lblSearchResults.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblSearchResults.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblSearchResults.Location = New System.Drawing.Point(0, 0)
        Me.lblSearchResults.Name = "lblSearchResults"
        Me.lblSearchResults.Size = New System.Drawing.Size(126, 26)
        Me.lblSearchResults.TabIndex = 23
        Me.lblSearchResults.Text = "Search Results"
        Me.lblSearchResults.WrapText = False
        '
        'picClose
        '
        Me.picClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picClose.BackColor = System.Drawing.Color.Transparent
        Me.picClose.BackgroundImage = CType(resources.GetObject("picClose.BackgroundImage"), System.Drawing.Image)
        Me.picClose.Location = New System.Drawing.Point(595, 3)
        Me.picClose.Name = "picClose"
        Me.picClose.Size = New System.Drawing.Size(16, 19)
        Me.picClose.TabIndex = 12
        Me.picClose.TabStop = False
        '
        'PreviewSplitter
        '
        Me.PreviewSplitter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PreviewSplitter.Location = New System.Drawing.Point(0, 220)
        Me.PreviewSplitter.Name = "PreviewSplitter"
        Me.PreviewSplitter.Size = New System.Drawing.Size(616, 6)
        Me.PreviewSplitter.TabIndex = 10
        Me.PreviewSplitter.TabStop = False
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.PreviewBrowser)
        Me.pnlPreview.Controls.Add(Me.pnlPreviewHeader)
        Me.pnlPreview.Controls.Add(Me.UltraButton1)
        Me.pnlPreview.Controls.Add(Me.picClose)
        Me.pnlPreview.Controls.Add(Me.cmdClose)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPreview.Location = New System.Drawing.Point(0, 226)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(616, 116)
        Me.pnlPreview.TabIndex = 11
        '
        'PreviewBrowser
        '
        Me.PreviewBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewBrowser.Location = New System.Drawing.Point(0, 26)
        Me.PreviewBrowser.Name = "PreviewBrowser"
        Me.PreviewBrowser.Size = New System.Drawing.Size(616, 90)
        Me.PreviewBrowser.TabIndex = 10
        '
        'pnlPreviewHeader
        '
        Me.pnlPreviewHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.pnlPreviewHeader.Controls.Add(Me.cmdClosePreview)
        Me.pnlPreviewHeader.Controls.Add(Me.lblPreview)
        Me.pnlPreviewHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPreviewHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlPreviewHeader.Name = "pnlPreviewHeader"
        Me.pnlPreviewHeader.Size = New System.Drawing.Size(616, 26)
        Me.pnlPreviewHeader.TabIndex = 24
        '
        'cmdClosePreview
        '
        Me.cmdClosePreview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance12.Image = My.Resources.Resources.Close_Gray
        Me.cmdClosePreview.Appearance = Appearance12
        Me.cmdClosePreview.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Appearance19.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance19.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.cmdClosePreview.HotTrackAppearance = Appearance19
        Me.cmdClosePreview.Location = New System.Drawing.Point(593, 3)
        Me.cmdClosePreview.Name = "cmdClosePreview"
        Me.cmdClosePreview.Size = New System.Drawing.Size(24, 20)
        Me.cmdClosePreview.TabIndex = 22
        Me.cmdClosePreview.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblPreview
        '
        Appearance4.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance4.TextVAlignAsString = "Middle"
        Me.lblPreview.Appearance = Appearance4
        Me.lblPreview.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblPreview.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblPreview.Location = New System.Drawing.Point(0, 0)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(126, 26)
        Me.lblPreview.TabIndex = 23
        Me.lblPreview.Text = "Preview"
        Me.lblPreview.WrapText = False
        '
        'UltraButton1
        '
        Me.UltraButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.Image = My.Resources.Resources.Close_Gray
        Me.UltraButton1.Appearance = Appearance5
        Me.UltraButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.UltraButton1.HotTrackAppearance = Appearance6
        Me.UltraButton1.Location = New System.Drawing.Point(565, 3)
        Me.UltraButton1.Name = "UltraButton1"
        Me.UltraButton1.Size = New System.Drawing.Size(24, 20)
        Me.UltraButton1.TabIndex = 23
        Me.UltraButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(496, 74)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(96, 28)
        Me.cmdClose.TabIndex = 13
        Me.cmdClose.Text = "Close"
        '
        'pnlSearchWithin
        '
        Me.pnlSearchWithin.Controls.Add(Me.lblSearchWithin)
        Me.pnlSearchWithin.Controls.Add(Me.Label2)
        Me.pnlSearchWithin.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchWithin.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchWithin.Name = "pnlSearchWithin"
        Me.pnlSearchWithin.Padding = New System.Windows.Forms.Padding(5)
        Me.pnlSearchWithin.Size = New System.Drawing.Size(616, 31)
        Me.pnlSearchWithin.TabIndex = 26
        '
        'lblSearchWithin
        '
        Me.lblSearchWithin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSearchWithin.Location = New System.Drawing.Point(88, 5)
        Me.lblSearchWithin.Name = "lblSearchWithin"
        Me.lblSearchWithin.Size = New System.Drawing.Size(523, 21)
        Me.lblSearchWithin.TabIndex = 3
        Me.lblSearchWithin.Text = "Bucket(blah) Type(blah)"
        Me.lblSearchWithin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(5, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Search within:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form_FullTextQuery
        '
        Me.AcceptButton = Me.cmdSearch
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(616, 342)
        Me.Controls.Add(Me.pnlResults)
        Me.Controls.Add(Me.PreviewSplitter)
        Me.Controls.Add(Me.pnlPreview)
        Me.Controls.Add(Me.pnlSearch)
        Me.Controls.Add(Me.pnlSearchWithin)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(248, 249)
        Me.Name = "Form_FullTextQuery"
        Me.Text = "Full Text Query"
        Me.Controls.SetChildIndex(Me.pnlSearchWithin, 0)
        Me.Controls.SetChildIndex(Me.pnlSearch, 0)
        Me.Controls.SetChildIndex(Me.pnlPreview, 0)
        Me.Controls.SetChildIndex(Me.PreviewSplitter, 0)
        Me.Controls.SetChildIndex(Me.pnlResults, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        CType(Me.cboQueryString, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboResultsPerPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResults.ResumeLayout(False)
        Me.pnlResultsHeader.ResumeLayout(False)
        Me.pnlResultsHeader.PerformLayout()
        CType(Me.picClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlPreviewHeader.ResumeLayout(False)
        Me.pnlSearchWithin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraButton1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlResultsHeader As System.Windows.Forms.Panel
    Friend WithEvents lblSearchResults As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlPreviewHeader As System.Windows.Forms.Panel
    Friend WithEvents cmdClosePreview As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblPreview As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlSearchWithin As System.Windows.Forms.Panel
    Friend WithEvents lblSearchWithin As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboQueryString As ZalvaRen.Cimera.Controls.ComboBoxWithHistory
    Friend WithEvents cmdSearch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents ResultsBrowser As ZalvaRen.GUIUtilities.WebBrowser
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents PreviewBrowser As ZalvaRen.GUIUtilities.WebBrowser
    Friend WithEvents PreviewSplitter As System.Windows.Forms.Splitter
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents picClose As System.Windows.Forms.PictureBox
    Friend WithEvents cboResultsPerPage As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton

End Class
