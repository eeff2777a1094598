<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_LinkEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_LinkEditor))
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.LinkProperties = New ZalvaRen.Cimera.Controls.uc_PropertyGrid()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.LinkFieldsLayout = New ZalvaRen.Cimera.Controls.uc_FormLayout()
        Me.mnuMain = New ZalvaRen.Cimera.Controls.BetterMenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.PropsAndFields = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabPageControl1.SuspendLayout
        Me.UltraTabPageControl2.SuspendLayout
        Me.mnuMain.SuspendLayout
        CType(Me.PropsAndFields,System.ComponentModel.ISupportInitialize).BeginInit
        Me.PropsAndFields.SuspendLayout
        Me.SuspendLayout
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.LinkProperties)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 24)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(780, 510)
        '
        'LinkProperties
        '
        Me.LinkProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkProperties.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LinkProperties.Location = New System.Drawing.Point(0, 0)
        Me.LinkProperties.MinimumSize = New System.Drawing.Size(300, 0)
        Me.LinkProperties.Name = "LinkProperties"
        Me.LinkProperties.Size = New System.Drawing.Size(780, 510)
        Me.LinkProperties.TabIndex = 0
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.LinkFieldsLayout)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(680, 361)
        '
        'LinkFieldsLayout
        '
        Me.LinkFieldsLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkFieldsLayout.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LinkFieldsLayout.Location = New System.Drawing.Point(0, 0)
        Me.LinkFieldsLayout.Name = "LinkFieldsLayout"
        Me.LinkFieldsLayout.Size = New System.Drawing.Size(680, 361)
        Me.LinkFieldsLayout.TabIndex = 0
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuApply, Me.mnuEdit})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(784, 24)
        Me.mnuMain.TabIndex = 4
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
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(780, 510)
        '
        'PropsAndFields
        '
        Me.PropsAndFields.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.PropsAndFields.Controls.Add(Me.UltraTabPageControl1)
        Me.PropsAndFields.Controls.Add(Me.UltraTabPageControl2)
        Me.PropsAndFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropsAndFields.Location = New System.Drawing.Point(0, 24)
        Me.PropsAndFields.Name = "PropsAndFields"
        Me.PropsAndFields.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.PropsAndFields.Size = New System.Drawing.Size(784, 537)
        Me.PropsAndFields.TabIndex = 5
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Link"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Link Fields"
        Me.PropsAndFields.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'Form_LinkEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.PropsAndFields)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 250)
        Me.Name = "Form_LinkEditor"
        Me.Text = "Link Editor"
        Me.Controls.SetChildIndex(Me.mnuMain, 0)
        Me.Controls.SetChildIndex(Me.PropsAndFields, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.UltraTabPageControl1.ResumeLayout(false)
        Me.UltraTabPageControl2.ResumeLayout(false)
        Me.mnuMain.ResumeLayout(false)
        Me.mnuMain.PerformLayout
        CType(Me.PropsAndFields,System.ComponentModel.ISupportInitialize).EndInit
        Me.PropsAndFields.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents LinkProperties As uc_PropertyGrid
    Friend WithEvents mnuMain As BetterMenuStrip
    Friend WithEvents mnuSave As ToolStripMenuItem
    Friend WithEvents mnuApply As ToolStripMenuItem
    Friend WithEvents mnuEdit As ToolStripMenuItem
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents LinkFieldsLayout As uc_FormLayout
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents PropsAndFields As Infragistics.Win.UltraWinTabControl.UltraTabControl
End Class
