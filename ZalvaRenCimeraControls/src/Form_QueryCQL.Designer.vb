<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_QueryCQL
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then

            ' PATCH R4-2
            If Me.Contains(pnlDictionary) = False Then

                pnlDictionary.Dispose()
                SplitterDictionary.Dispose()

            End If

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form_QueryCQL))
        Me.cmdQuery = New Infragistics.Win.Misc.UltraButton
        Me.pnlQueryName = New System.Windows.Forms.Panel
        Me.cmdNewQuery = New Infragistics.Win.Misc.UltraButton
        Me.txtQueryName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.pnlResults = New System.Windows.Forms.Panel
        Me.QueryResults = New UserControl_CIsTabbedByType
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.pnlQueryEditor = New System.Windows.Forms.Panel
        Me.txtCQL = New System.Windows.Forms.TextBox
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdDictionary = New Infragistics.Win.Misc.UltraButton
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton
        Me.cmdShowSyntax = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.pnlQuery = New System.Windows.Forms.Panel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel
        Me.SplitterDictionary = New System.Windows.Forms.Splitter
        Me.pnlDictionary = New System.Windows.Forms.Panel
        Me.DictBrowser = New ZalvaRen.GUIUtilities.WebBrowser
        Me.cboType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FocusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlQueryName.SuspendLayout()
        CType(Me.txtQueryName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResults.SuspendLayout()
        Me.pnlQueryEditor.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlQuery.SuspendLayout()
        Me.pnlDictionary.SuspendLayout()
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdQuery
        '
        Me.cmdQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdQuery.Location = New System.Drawing.Point(400, 8)
        Me.cmdQuery.Name = "cmdQuery"
        Me.cmdQuery.Size = New System.Drawing.Size(72, 24)
        Me.cmdQuery.TabIndex = 3
        Me.cmdQuery.Text = "&Run Query"
        Me.ToolTip1.SetToolTip(Me.cmdQuery, "F5 also runs query (or selected text)")
        '
        'pnlQueryName
        '
        Me.pnlQueryName.Controls.Add(Me.cmdNewQuery)
        Me.pnlQueryName.Controls.Add(Me.txtQueryName)
        Me.pnlQueryName.Controls.Add(Me.UltraLabel2)
        Me.pnlQueryName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlQueryName.Location = New System.Drawing.Point(0, 23)
        Me.pnlQueryName.Name = "pnlQueryName"
        Me.pnlQueryName.Size = New System.Drawing.Size(560, 30)
        Me.pnlQueryName.TabIndex = 1
        '
        'cmdNewQuery
        '
        Me.cmdNewQuery.Location = New System.Drawing.Point(480, 3)
        Me.cmdNewQuery.Name = "cmdNewQuery"
        Me.cmdNewQuery.Size = New System.Drawing.Size(72, 24)
        Me.cmdNewQuery.TabIndex = 2
        Me.cmdNewQuery.Text = "&New Query"
        '
        'txtQueryName
        '
        Me.txtQueryName.Location = New System.Drawing.Point(72, 5)
        Me.txtQueryName.Name = "txtQueryName"
        Me.txtQueryName.Size = New System.Drawing.Size(400, 21)
        Me.txtQueryName.TabIndex = 1
        Me.txtQueryName.Text = "txtQueryName"
        '
        'UltraLabel2
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance1
        Me.UltraLabel2.Location = New System.Drawing.Point(8, 5)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(48, 21)
        Me.UltraLabel2.TabIndex = 0
        Me.UltraLabel2.Text = "Name:"
        '
        'pnlResults
        '
        Me.pnlResults.Controls.Add(Me.QueryResults)
        Me.pnlResults.Controls.Add(Me.UltraLabel3)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 226)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(560, 132)
        Me.pnlResults.TabIndex = 3
        '
        'QueryResults
        '
        Me.QueryResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QueryResults.Location = New System.Drawing.Point(0, 23)
        Me.QueryResults.Name = "QueryResults"
        Me.QueryResults.NoItemsText = "No matching items found"
        Me.QueryResults.Size = New System.Drawing.Size(560, 109)
        Me.QueryResults.TabIndex = 2
        '
        'UltraLabel3
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(209, Byte), Integer))
        Appearance2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(157, Byte), Integer))
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel3.Appearance = Appearance2
        Me.UltraLabel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel3.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(560, 23)
        Me.UltraLabel3.TabIndex = 1
        Me.UltraLabel3.Text = "Search Results"
        Me.UltraLabel3.WrapText = False
        '
        'pnlQueryEditor
        '
        Me.pnlQueryEditor.Controls.Add(Me.txtCQL)
        Me.pnlQueryEditor.Controls.Add(Me.pnlButtons)
        Me.pnlQueryEditor.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlQueryEditor.Location = New System.Drawing.Point(0, 53)
        Me.pnlQueryEditor.Name = "pnlQueryEditor"
        Me.pnlQueryEditor.Size = New System.Drawing.Size(560, 170)
        Me.pnlQueryEditor.TabIndex = 2
        '
        'txtCQL
        '
        Me.txtCQL.AcceptsReturn = True
        Me.txtCQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCQL.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCQL.HideSelection = False
        Me.txtCQL.Location = New System.Drawing.Point(0, 0)
        Me.txtCQL.Multiline = True
        Me.txtCQL.Name = "txtCQL"
        Me.txtCQL.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCQL.Size = New System.Drawing.Size(560, 130)
        Me.txtCQL.TabIndex = 1
        Me.txtCQL.Text = ""
        Me.txtCQL.WordWrap = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDictionary)
        Me.pnlButtons.Controls.Add(Me.cmdSave)
        Me.pnlButtons.Controls.Add(Me.cmdShowSyntax)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Controls.Add(Me.cmdQuery)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 130)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(560, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdDictionary
        '
        Me.cmdDictionary.Location = New System.Drawing.Point(80, 8)
        Me.cmdDictionary.Name = "cmdDictionary"
        Me.cmdDictionary.Size = New System.Drawing.Size(96, 24)
        Me.cmdDictionary.TabIndex = 1
        Me.cmdDictionary.Text = "Show &Dictionary"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(320, 8)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(72, 24)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "&Save"
        '
        'cmdShowSyntax
        '
        Me.cmdShowSyntax.Location = New System.Drawing.Point(8, 8)
        Me.cmdShowSyntax.Name = "cmdShowSyntax"
        Me.cmdShowSyntax.Size = New System.Drawing.Size(64, 24)
        Me.cmdShowSyntax.TabIndex = 0
        Me.cmdShowSyntax.Text = "S&yntax..."
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(480, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "&Close"
        '
        'pnlQuery
        '
        Me.pnlQuery.Controls.Add(Me.pnlResults)
        Me.pnlQuery.Controls.Add(Me.Splitter2)
        Me.pnlQuery.Controls.Add(Me.pnlQueryEditor)
        Me.pnlQuery.Controls.Add(Me.pnlQueryName)
        Me.pnlQuery.Controls.Add(Me.UltraLabel4)
        Me.pnlQuery.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlQuery.Location = New System.Drawing.Point(0, 0)
        Me.pnlQuery.Name = "pnlQuery"
        Me.pnlQuery.Size = New System.Drawing.Size(560, 358)
        Me.pnlQuery.TabIndex = 0
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(0, 223)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(560, 3)
        Me.Splitter2.TabIndex = 0
        Me.Splitter2.TabStop = False
        '
        'UltraLabel4
        '
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(209, Byte), Integer))
        Appearance3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(157, Byte), Integer))
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel4.Appearance = Appearance3
        Me.UltraLabel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel4.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(560, 23)
        Me.UltraLabel4.TabIndex = 0
        Me.UltraLabel4.Text = "Query"
        Me.UltraLabel4.WrapText = False
        '
        'SplitterDictionary
        '
        Me.SplitterDictionary.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.SplitterDictionary.Location = New System.Drawing.Point(560, 0)
        Me.SplitterDictionary.Name = "SplitterDictionary"
        Me.SplitterDictionary.Size = New System.Drawing.Size(3, 358)
        Me.SplitterDictionary.TabIndex = 0
        Me.SplitterDictionary.TabStop = False
        '
        'pnlDictionary
        '
        Me.pnlDictionary.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pnlDictionary.Controls.Add(Me.DictBrowser)
        Me.pnlDictionary.Controls.Add(Me.cboType)
        Me.pnlDictionary.Controls.Add(Me.UltraLabel1)
        Me.pnlDictionary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDictionary.DockPadding.All = 1
        Me.pnlDictionary.Location = New System.Drawing.Point(563, 0)
        Me.pnlDictionary.Name = "pnlDictionary"
        Me.pnlDictionary.Size = New System.Drawing.Size(120, 358)
        Me.pnlDictionary.TabIndex = 1
        '
        'DictBrowser
        '
        Me.DictBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DictBrowser.Location = New System.Drawing.Point(1, 44)
        Me.DictBrowser.Name = "DictBrowser"
        Me.DictBrowser.Size = New System.Drawing.Size(118, 313)
        Me.DictBrowser.TabIndex = 2
        '
        'cboType
        '
        Me.cboType.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboType.Location = New System.Drawing.Point(1, 23)
        Me.cboType.MaxDropDownItems = 35
        Me.cboType.Name = "cboType"
        Me.cboType.Nullable = False
        Me.cboType.NullText = "<Select Item Type>"
        Me.cboType.Size = New System.Drawing.Size(118, 21)
        Me.cboType.TabIndex = 1
        '
        'UltraLabel1
        '
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(83, Byte), Integer), CType(CType(129, Byte), Integer), CType(CType(209, Byte), Integer))
        Appearance4.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(68, Byte), Integer), CType(CType(157, Byte), Integer))
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance4.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance4
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(1, 1)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(118, 22)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Dictionary"
        Me.UltraLabel1.WrapText = False
        '
        'FocusTimer
        '
        Me.FocusTimer.Interval = 50
        '
        'Form_QueryCQL
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(683, 358)
        Me.Controls.Add(Me.pnlDictionary)
        Me.Controls.Add(Me.SplitterDictionary)
        Me.Controls.Add(Me.pnlQuery)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(691, 330)
        Me.Name = "Form_QueryCQL"
        Me.Text = "CQL Query"
        Me.pnlQueryName.ResumeLayout(False)
        CType(Me.txtQueryName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResults.ResumeLayout(False)
        Me.pnlQueryEditor.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlQuery.ResumeLayout(False)
        Me.pnlDictionary.ResumeLayout(False)
        CType(Me.cboType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdQuery As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents pnlQueryName As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents QueryResults As UserControl_CIsTabbedByType
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents txtQueryName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdNewQuery As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtCQL As System.Windows.Forms.TextBox
    Friend WithEvents pnlQueryEditor As System.Windows.Forms.Panel
    Friend WithEvents pnlQuery As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents SplitterDictionary As System.Windows.Forms.Splitter
    Friend WithEvents pnlDictionary As System.Windows.Forms.Panel
    Friend WithEvents DictBrowser As ZalvaRen.GUIUtilities.WebBrowser
    Friend WithEvents cboType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdShowSyntax As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdDictionary As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FocusTimer As System.Windows.Forms.Timer
End Class
