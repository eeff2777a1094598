<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ItemTypeEditor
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
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ItemTypeEditor))
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ItemTypeProperties = New uc_PropertyGrid()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.ItemFieldsLayout = New uc_FormLayout()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.VersionFieldsLayout = New uc_FormLayout()
        Me.mnuMain = New BetterMenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropsAndFields = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        CType(Me.PropsAndFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PropsAndFields.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.ItemTypeProperties)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(780, 510)
        '
        'ItemTypeProperties
        '
        Me.ItemTypeProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemTypeProperties.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemTypeProperties.Location = New System.Drawing.Point(0, 0)
        Me.ItemTypeProperties.MinimumSize = New System.Drawing.Size(300, 0)
        Me.ItemTypeProperties.Name = "ItemTypeProperties"
        Me.ItemTypeProperties.Size = New System.Drawing.Size(780, 510)
        Me.ItemTypeProperties.TabIndex = 0
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.ItemFieldsLayout)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(680, 361)
        '
        'ItemFieldsLayout
        '
        Me.ItemFieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemFieldsLayout.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemFieldsLayout.Location = New System.Drawing.Point(0, 0)
        Me.ItemFieldsLayout.Name = "ItemFieldsLayout"
        Me.ItemFieldsLayout.Size = New System.Drawing.Size(680, 361)
        Me.ItemFieldsLayout.TabIndex = 0
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.VersionFieldsLayout)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(680, 361)
        '
        'VersionFieldsLayout
        '
        Me.VersionFieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VersionFieldsLayout.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionFieldsLayout.Location = New System.Drawing.Point(0, 0)
        Me.VersionFieldsLayout.Name = "VersionFieldsLayout"
        Me.VersionFieldsLayout.Size = New System.Drawing.Size(680, 361)
        Me.VersionFieldsLayout.TabIndex = 0
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuApply, Me.mnuEdit})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(784, 24)
        Me.mnuMain.TabIndex = 3
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuSave
        '
        Me.mnuSave.Image = My.Resources.Resources.save
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(59, 20)
        Me.mnuSave.Text = "&Save"
        Me.mnuSave.ToolTipText = "Save and close"
        '
        'mnuApply
        '
        Me.mnuApply.Image = My.Resources.Resources.Apply
        Me.mnuApply.Name = "mnuApply"
        Me.mnuApply.Size = New System.Drawing.Size(66, 20)
        Me.mnuApply.Text = "&Apply"
        Me.mnuApply.ToolTipText = "Save and reopen in display mode"
        '
        'mnuEdit
        '
        Me.mnuEdit.Image = My.Resources.Resources.EditItem
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(55, 20)
        Me.mnuEdit.Text = "&Edit"
        Me.mnuEdit.ToolTipText = "Reopen in Edit mode"
        '
        'PropsAndFields
        '
        Me.PropsAndFields.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.PropsAndFields.Controls.Add(Me.UltraTabPageControl1)
        Me.PropsAndFields.Controls.Add(Me.UltraTabPageControl2)
        Me.PropsAndFields.Controls.Add(Me.UltraTabPageControl3)
        Me.PropsAndFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropsAndFields.Location = New System.Drawing.Point(0, 24)
        Me.PropsAndFields.Name = "PropsAndFields"
        Me.PropsAndFields.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.PropsAndFields.Size = New System.Drawing.Size(784, 537)
        Me.PropsAndFields.TabIndex = 4
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Item Type"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Item Fields"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Version Fields"
        Me.PropsAndFields.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(780, 510)
        '
        'Form_ItemTypeEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PropsAndFields)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 250)
        Me.Name = "Form_ItemTypeEditor"
        Me.Text = "Item Type Editor"
        Me.Controls.SetChildIndex(Me.mnuMain, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.Controls.SetChildIndex(Me.PropsAndFields, 0)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        CType(Me.PropsAndFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PropsAndFields.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ItemTypeProperties As uc_PropertyGrid
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMain As BetterMenuStrip
    Friend WithEvents PropsAndFields As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents ItemFieldsLayout As uc_FormLayout
    Friend WithEvents VersionFieldsLayout As uc_FormLayout
End Class
