Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_QueryBuilder
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form_QueryBuilder))
        Me.cmdQuery = New Infragistics.Win.Misc.UltraButton
        Me.pnlQueryName = New System.Windows.Forms.Panel
        Me.cmdNewQuery = New Infragistics.Win.Misc.UltraButton
        Me.txtQueryName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.pnlResults = New System.Windows.Forms.Panel
        Me.QueryResults = New Cimera.Controls.UserControl_CIsTabbedByType
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdSave = New Infragistics.Win.Misc.UltraButton
        Me.cmdShowHide = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.CIQueryEditor = New Cimera.Controls.QueryControl_CIQueryEditor
        Me.pnlQueryName.SuspendLayout()
        CType(Me.txtQueryName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResults.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdQuery
        '
        Me.cmdQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdQuery.Location = New System.Drawing.Point(472, 8)
        Me.cmdQuery.Name = "cmdQuery"
        Me.cmdQuery.Size = New System.Drawing.Size(72, 24)
        Me.cmdQuery.TabIndex = 5
        Me.cmdQuery.Text = "&Run Query"
        '
        'pnlQueryName
        '
        Me.pnlQueryName.Controls.Add(Me.cmdNewQuery)
        Me.pnlQueryName.Controls.Add(Me.txtQueryName)
        Me.pnlQueryName.Controls.Add(Me.UltraLabel2)
        Me.pnlQueryName.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlQueryName.Location = New System.Drawing.Point(0, 0)
        Me.pnlQueryName.Name = "pnlQueryName"
        Me.pnlQueryName.Size = New System.Drawing.Size(632, 30)
        Me.pnlQueryName.TabIndex = 13
        '
        'cmdNewQuery
        '
        Me.cmdNewQuery.Location = New System.Drawing.Point(480, 3)
        Me.cmdNewQuery.Name = "cmdNewQuery"
        Me.cmdNewQuery.Size = New System.Drawing.Size(72, 24)
        Me.cmdNewQuery.TabIndex = 5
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
        Me.pnlResults.Controls.Add(Me.pnlButtons)
        Me.pnlResults.Controls.Add(Me.CIQueryEditor)
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 30)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(632, 464)
        Me.pnlResults.TabIndex = 16
        '
        'QueryResults
        '
        Me.QueryResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QueryResults.Location = New System.Drawing.Point(0, 258)
        Me.QueryResults.Name = "QueryResults"
        Me.QueryResults.NoItemsText = "No matching items found"
        Me.QueryResults.Size = New System.Drawing.Size(632, 206)
        Me.QueryResults.TabIndex = 7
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
        Me.UltraLabel3.Location = New System.Drawing.Point(0, 235)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(632, 23)
        Me.UltraLabel3.TabIndex = 4
        Me.UltraLabel3.Text = "Search Results"
        Me.UltraLabel3.WrapText = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdSave)
        Me.pnlButtons.Controls.Add(Me.cmdShowHide)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Controls.Add(Me.cmdQuery)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtons.Location = New System.Drawing.Point(0, 195)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(632, 40)
        Me.pnlButtons.TabIndex = 6
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(392, 8)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(72, 24)
        Me.cmdSave.TabIndex = 4
        Me.cmdSave.Text = "&Save"
        '
        'cmdShowHide
        '
        Me.cmdShowHide.Location = New System.Drawing.Point(8, 8)
        Me.cmdShowHide.Name = "cmdShowHide"
        Me.cmdShowHide.Size = New System.Drawing.Size(88, 24)
        Me.cmdShowHide.TabIndex = 3
        Me.cmdShowHide.Text = "&Hide Criteria"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(552, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "&Close"
        '
        'CIQueryEditor
        '
        Me.CIQueryEditor.Dock = System.Windows.Forms.DockStyle.Top
        Me.CIQueryEditor.Location = New System.Drawing.Point(0, 0)
        Me.CIQueryEditor.Name = "CIQueryEditor"
        Me.CIQueryEditor.Size = New System.Drawing.Size(632, 195)
        Me.CIQueryEditor.TabIndex = 2
        '
        'Form_QueryBuilder
        '
        Me.AcceptButton = Me.cmdQuery
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(632, 494)
        Me.Controls.Add(Me.pnlResults)
        Me.Controls.Add(Me.pnlQueryName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(568, 430)
        Me.Name = "Form_QueryBuilder"
        Me.Text = "Query Builder"
        Me.pnlQueryName.ResumeLayout(False)
        CType(Me.txtQueryName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResults.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cmdQuery As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlResults As System.Windows.Forms.Panel
    Friend WithEvents pnlQueryName As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents QueryResults As Cimera.Controls.UserControl_CIsTabbedByType
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdShowHide As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtQueryName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdSave As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CIQueryEditor As Cimera.Controls.QueryControl_CIQueryEditor
    Friend WithEvents cmdNewQuery As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
End Class
