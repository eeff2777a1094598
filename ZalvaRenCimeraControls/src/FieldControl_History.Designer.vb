Partial Class FieldControl_History
	Inherits FieldControl_Base

	Friend WithEvents NewEntry As UserControl_HistoryEditableEntry
	Friend WithEvents HistoryContextMenu As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuClearHistory As System.Windows.Forms.ToolStripMenuItem
	Private components As System.ComponentModel.IContainer

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents ExistingHistory As UserControl_History

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ExistingHistory = New ZalvaRen.Cimera.Controls.UserControl_History()
		Me.HistoryContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuClearHistory = New System.Windows.Forms.ToolStripMenuItem()
		Me.NewEntry = New ZalvaRen.Cimera.Controls.UserControl_HistoryEditableEntry()
		Me.pnlControl.SuspendLayout()
		Me.HistoryContextMenu.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnlControl
		'
		Me.pnlControl.Controls.Add(Me.NewEntry)
		Me.pnlControl.Controls.Add(Me.ExistingHistory)
		Me.pnlControl.Size = New System.Drawing.Size(447, 108)
		'
		'ExistingHistory
		'
		Me.ExistingHistory.BackColor = System.Drawing.SystemColors.Control
		Me.ExistingHistory.ContextMenuStrip = Me.HistoryContextMenu
		Me.ExistingHistory.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.ExistingHistory.Location = New System.Drawing.Point(0, 77)
		Me.ExistingHistory.MaxHeight = 0
		Me.ExistingHistory.Name = "ExistingHistory"
		Me.ExistingHistory.Size = New System.Drawing.Size(447, 31)
		Me.ExistingHistory.TabIndex = 1
		'
		'HistoryContextMenu
		'
		Me.HistoryContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopy, Me.mnuSelectAll, Me.mnuClearHistory})
		Me.HistoryContextMenu.Name = "HistoryContextMenu"
		Me.HistoryContextMenu.Size = New System.Drawing.Size(143, 70)
		'
		'mnuCopy
		'
		Me.mnuCopy.Name = "mnuCopy"
		Me.mnuCopy.Size = New System.Drawing.Size(142, 22)
		Me.mnuCopy.Text = "Copy"
		'
		'mnuSelectAll
		'
		Me.mnuSelectAll.Name = "mnuSelectAll"
		Me.mnuSelectAll.Size = New System.Drawing.Size(142, 22)
		Me.mnuSelectAll.Text = "Select All"
		'
		'mnuClearHistory
		'
		Me.mnuClearHistory.Name = "mnuClearHistory"
		Me.mnuClearHistory.Size = New System.Drawing.Size(142, 22)
		Me.mnuClearHistory.Text = "Clear History"
		'
		'NewEntry
		'
		Me.NewEntry.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.NewEntry.Dock = System.Windows.Forms.DockStyle.Fill
		Me.NewEntry.Location = New System.Drawing.Point(0, 0)
		Me.NewEntry.MinimumSize = New System.Drawing.Size(200, 0)
		Me.NewEntry.Name = "NewEntry"
		Me.NewEntry.Size = New System.Drawing.Size(447, 77)
		Me.NewEntry.TabIndex = 3
		'
		'FieldControl_History
		'
		Me.Name = "FieldControl_History"
		Me.Size = New System.Drawing.Size(450, 108)
		Me.Controls.SetChildIndex(Me.pnlControl, 0)
		Me.pnlControl.ResumeLayout(False)
		Me.HistoryContextMenu.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
