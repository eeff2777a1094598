<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_DashboardEditor
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DashboardEditor))
        Me.pnlEditorArea = New System.Windows.Forms.Panel()
        Me.pnlEditor = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdAdd = New Infragistics.Win.Misc.UltraButton()
        Me.cmdPreview = New Infragistics.Win.Misc.UltraButton()
        Me.lblPreview = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlPreviewArea = New System.Windows.Forms.Panel()
        Me.DashboardPreview = New ZalvaRen.Cimera.Controls.UserControl_Dashboard()
        Me.MenuStrip1 = New ZalvaRen.Cimera.Controls.BetterMenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_New = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Properties = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlEditorArea.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlPreviewArea.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlEditorArea
        '
        Me.pnlEditorArea.AutoScroll = True
        Me.pnlEditorArea.Controls.Add(Me.pnlEditor)
        Me.pnlEditorArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEditorArea.Location = New System.Drawing.Point(0, 23)
        Me.pnlEditorArea.Name = "pnlEditorArea"
        Me.pnlEditorArea.Size = New System.Drawing.Size(370, 278)
        Me.pnlEditorArea.TabIndex = 0
        '
        'pnlEditor
        '
        Me.pnlEditor.Location = New System.Drawing.Point(0, 0)
        Me.pnlEditor.Name = "pnlEditor"
        Me.pnlEditor.Size = New System.Drawing.Size(138, 87)
        Me.pnlEditor.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdPreview)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 301)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(370, 33)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(82, 6)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(74, 23)
        Me.cmdAdd.TabIndex = 1
        Me.cmdAdd.Text = "Add Query"
        '
        'cmdPreview
        '
        Me.cmdPreview.Location = New System.Drawing.Point(6, 6)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(60, 23)
        Me.cmdPreview.TabIndex = 0
        Me.cmdPreview.Text = "Preview"
        '
        'lblPreview
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Appearance1.ForeColor = System.Drawing.Color.White
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblPreview.Appearance = Appearance1
        Me.lblPreview.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPreview.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreview.Location = New System.Drawing.Point(0, 0)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(280, 23)
        Me.lblPreview.TabIndex = 2
        Me.lblPreview.Text = "Preview"
        Me.lblPreview.WrapText = False
        '
        'pnlPreviewArea
        '
        Me.pnlPreviewArea.AutoScroll = True
        Me.pnlPreviewArea.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPreviewArea.Controls.Add(Me.DashboardPreview)
        Me.pnlPreviewArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreviewArea.Location = New System.Drawing.Point(0, 23)
        Me.pnlPreviewArea.Name = "pnlPreviewArea"
        Me.pnlPreviewArea.Size = New System.Drawing.Size(280, 311)
        Me.pnlPreviewArea.TabIndex = 3
        '
        'DashboardPreview
        '
        Me.DashboardPreview.AutoScroll = True
        Me.DashboardPreview.BackColor = System.Drawing.SystemColors.Control
        Me.DashboardPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DashboardPreview.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.DashboardPreview.Location = New System.Drawing.Point(0, 0)
        Me.DashboardPreview.Name = "DashboardPreview"
        Me.DashboardPreview.Size = New System.Drawing.Size(280, 311)
        Me.DashboardPreview.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(650, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_New, Me.ToolStripMenuItem1, Me.mnuFile_Save, Me.mnuFile_SaveAs, Me.ToolStripMenuItem2, Me.mnuFile_Properties})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFile_New
        '
        Me.mnuFile_New.Name = "mnuFile_New"
        Me.mnuFile_New.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFile_New.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_New.Text = "&New"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_Save
        '
        Me.mnuFile_Save.Name = "mnuFile_Save"
        Me.mnuFile_Save.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFile_Save.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_Save.Text = "&Save"
        '
        'mnuFile_SaveAs
        '
        Me.mnuFile_SaveAs.Name = "mnuFile_SaveAs"
        Me.mnuFile_SaveAs.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFile_SaveAs.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_SaveAs.Text = "Save &As..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(192, 6)
        '
        'mnuFile_Properties
        '
        Me.mnuFile_Properties.Name = "mnuFile_Properties"
        Me.mnuFile_Properties.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuFile_Properties.Size = New System.Drawing.Size(195, 22)
        Me.mnuFile_Properties.Text = "Properties..."
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.pnlEditorArea)
        Me.pnlLeft.Controls.Add(Me.pnlButtons)
        Me.pnlLeft.Controls.Add(Me.UltraLabel1)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 24)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(370, 334)
        Me.pnlLeft.TabIndex = 5
        '
        'UltraLabel1
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Appearance2.ForeColor = System.Drawing.Color.White
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance2
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(370, 23)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Configuration"
        Me.UltraLabel1.WrapText = False
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.pnlPreviewArea)
        Me.pnlRight.Controls.Add(Me.lblPreview)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(370, 24)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(280, 334)
        Me.pnlRight.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(370, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1, 334)
        Me.Panel1.TabIndex = 7
        '
        'Form_DashboardEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 358)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(550, 350)
        Me.Name = "Form_DashboardEditor"
        Me.Text = "Dashboard Editor"
        Me.pnlEditorArea.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlPreviewArea.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlEditorArea As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents lblPreview As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlPreviewArea As System.Windows.Forms.Panel
    Friend WithEvents cmdPreview As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DashboardPreview As ZalvaRen.Cimera.Controls.UserControl_Dashboard
    Friend WithEvents cmdAdd As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlEditor As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As ZalvaRen.Cimera.Controls.BetterMenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_New As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFile_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile_SaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFile_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
