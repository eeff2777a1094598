Partial Class Form_DisplayItem
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents pnlDisplayArea As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DisplayItem))
        Me.pnlDisplayArea = New System.Windows.Forms.Panel()
        Me.mnuMain = New ZalvaRen.Cimera.Controls.BetterMenuStrip()
        Me.mnuReason = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuActions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDisplayArea
        '
        Me.pnlDisplayArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDisplayArea.Location = New System.Drawing.Point(0, 24)
        Me.pnlDisplayArea.Name = "pnlDisplayArea"
        Me.pnlDisplayArea.Size = New System.Drawing.Size(720, 242)
        Me.pnlDisplayArea.TabIndex = 1
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuApply, Me.mnuEdit, Me.mnuActions, Me.mnuReason})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(720, 24)
        Me.mnuMain.TabIndex = 2
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuReason
        '
        Me.mnuReason.Name = "mnuReason"
        Me.mnuReason.Size = New System.Drawing.Size(57, 20)
        Me.mnuReason.Text = "&Reason"
        Me.mnuReason.ToolTipText = "Supply or modify reason"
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
        'mnuActions
        '
        Me.mnuActions.Image = My.Resources.Resources.Actions
        Me.mnuActions.Name = "mnuActions"
        Me.mnuActions.Size = New System.Drawing.Size(75, 20)
        Me.mnuActions.Text = "Ac&tions"
        Me.mnuActions.ToolTipText = "Actions that may be performed against this item"
        '
        'Form_DisplayItem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(720, 266)
        Me.Controls.Add(Me.pnlDisplayArea)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "Form_DisplayItem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_DisplayItem"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As BetterMenuStrip
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuActions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReason As System.Windows.Forms.ToolStripMenuItem

End Class
