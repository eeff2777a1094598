<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldControl_LinkBase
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
		Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
		Me.pnlMain = New Infragistics.Win.Misc.UltraPanel()
		Me.pnlLinks = New System.Windows.Forms.Panel()
		Me.ButtonStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
		Me.DisplayLinkButton = New System.Windows.Forms.ToolStripButton()
		Me.EditLinkButton = New System.Windows.Forms.ToolStripButton()
		Me.HistoryLinkButton = New System.Windows.Forms.ToolStripButton()
		Me.DeleteLinkButton = New System.Windows.Forms.ToolStripButton()
		Me.AddSeparator = New System.Windows.Forms.ToolStripSeparator()
		Me.AddButton = New System.Windows.Forms.ToolStripButton()
		Me.AddDropdownButton = New System.Windows.Forms.ToolStripDropDownButton()
		Me.AddNewButton = New System.Windows.Forms.ToolStripButton()
		Me.AddNewDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
		Me.PasteSeparator = New System.Windows.Forms.ToolStripSeparator()
		Me.PasteButton = New System.Windows.Forms.ToolStripButton()
		Me.FinalItemsSeparator = New System.Windows.Forms.ToolStripSeparator()
		Me.ButtonFinalItems = New System.Windows.Forms.ToolStripButton()
		Me.pnlIndicator = New System.Windows.Forms.Panel()
		Me.pnlMain.ClientArea.SuspendLayout()
		Me.pnlMain.SuspendLayout()
		Me.ButtonStrip.SuspendLayout()
		Me.SuspendLayout()
		'
		'pnlMain
		'
		Appearance1.BorderColor = System.Drawing.Color.DarkGray
		Me.pnlMain.Appearance = Appearance1
		Me.pnlMain.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
		'
		'pnlMain.ClientArea
		'
		Me.pnlMain.ClientArea.Controls.Add(Me.pnlLinks)
		Me.pnlMain.ClientArea.Controls.Add(Me.ButtonStrip)
		Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlMain.Location = New System.Drawing.Point(3, 0)
		Me.pnlMain.Name = "pnlMain"
		Me.pnlMain.Size = New System.Drawing.Size(856, 150)
		Me.pnlMain.TabIndex = 1
		'
		'pnlLinks
		'
		Me.pnlLinks.BackColor = System.Drawing.SystemColors.Control
		Me.pnlLinks.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlLinks.Location = New System.Drawing.Point(0, 25)
		Me.pnlLinks.Name = "pnlLinks"
		Me.pnlLinks.Size = New System.Drawing.Size(854, 123)
		Me.pnlLinks.TabIndex = 1
		'
		'ButtonStrip
		'
		Me.ButtonStrip.BackColor = System.Drawing.SystemColors.MenuBar
		Me.ButtonStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ButtonStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DisplayLinkButton, Me.EditLinkButton, Me.HistoryLinkButton, Me.DeleteLinkButton, Me.AddSeparator, Me.AddButton, Me.AddDropdownButton, Me.AddNewButton, Me.AddNewDropDownButton, Me.PasteSeparator, Me.PasteButton, Me.FinalItemsSeparator, Me.ButtonFinalItems})
		Me.ButtonStrip.Location = New System.Drawing.Point(0, 0)
		Me.ButtonStrip.Name = "ButtonStrip"
		Me.ButtonStrip.Size = New System.Drawing.Size(854, 25)
		Me.ButtonStrip.TabIndex = 0
		Me.ButtonStrip.Text = "ToolStrip1"
		'
		'DisplayLinkButton
		'
		Me.DisplayLinkButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.DisplayLinkButton.Image = My.Resources.Resources.link_display
		Me.DisplayLinkButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.DisplayLinkButton.Name = "DisplayLinkButton"
		Me.DisplayLinkButton.Size = New System.Drawing.Size(23, 22)
		Me.DisplayLinkButton.Text = "Display relationship details"
		'
		'EditLinkButton
		'
		Me.EditLinkButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.EditLinkButton.Image = My.Resources.Resources.link_edit
		Me.EditLinkButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.EditLinkButton.Name = "EditLinkButton"
		Me.EditLinkButton.Size = New System.Drawing.Size(23, 22)
		Me.EditLinkButton.Text = "Edit relationship details"
		'
		'HistoryLinkButton
		'
		Me.HistoryLinkButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.HistoryLinkButton.Image = My.Resources.Resources.link_history2
		Me.HistoryLinkButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.HistoryLinkButton.Name = "HistoryLinkButton"
		Me.HistoryLinkButton.Size = New System.Drawing.Size(23, 22)
		Me.HistoryLinkButton.Text = "Show relationship history"
		'
		'DeleteLinkButton
		'
		Me.DeleteLinkButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.DeleteLinkButton.Image = My.Resources.Resources.link_delete
		Me.DeleteLinkButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.DeleteLinkButton.Name = "DeleteLinkButton"
		Me.DeleteLinkButton.Size = New System.Drawing.Size(23, 22)
		Me.DeleteLinkButton.Text = "Remove relationship"
		'
		'AddSeparator
		'
		Me.AddSeparator.Name = "AddSeparator"
		Me.AddSeparator.Size = New System.Drawing.Size(6, 25)
		'
		'AddButton
		'
		Me.AddButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.AddButton.Image = My.Resources.Resources.link_new
		Me.AddButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.AddButton.Name = "AddButton"
		Me.AddButton.Size = New System.Drawing.Size(23, 22)
		Me.AddButton.Text = "Add"
		Me.AddButton.ToolTipText = "Create a relationship to an existing item"
		'
		'AddDropdownButton
		'
		Me.AddDropdownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.AddDropdownButton.Image = My.Resources.Resources.link_new
		Me.AddDropdownButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.AddDropdownButton.Name = "AddDropdownButton"
		Me.AddDropdownButton.Size = New System.Drawing.Size(29, 22)
		Me.AddDropdownButton.Text = "Add"
		Me.AddDropdownButton.ToolTipText = "Create a relationship to an existing item"
		'
		'AddNewButton
		'
		Me.AddNewButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.AddNewButton.Image = My.Resources.Resources.add
		Me.AddNewButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.AddNewButton.Name = "AddNewButton"
		Me.AddNewButton.Size = New System.Drawing.Size(23, 22)
		Me.AddNewButton.Text = "Add New"
		Me.AddNewButton.ToolTipText = "Create a relationship to a new item"
		'
		'AddNewDropDownButton
		'
		Me.AddNewDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.AddNewDropDownButton.Image = My.Resources.Resources.add
		Me.AddNewDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.AddNewDropDownButton.Name = "AddNewDropDownButton"
		Me.AddNewDropDownButton.Size = New System.Drawing.Size(29, 22)
		Me.AddNewDropDownButton.Text = "Add New"
		Me.AddNewDropDownButton.ToolTipText = "Create a relationship to a new item"
		'
		'PasteSeparator
		'
		Me.PasteSeparator.Name = "PasteSeparator"
		Me.PasteSeparator.Size = New System.Drawing.Size(6, 25)
		'
		'PasteButton
		'
		Me.PasteButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
		Me.PasteButton.Image = My.Resources.Resources.paste
		Me.PasteButton.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.PasteButton.Name = "PasteButton"
		Me.PasteButton.Size = New System.Drawing.Size(23, 22)
		Me.PasteButton.Text = "Paste"
		Me.PasteButton.ToolTipText = "Create relationship to all items on the Cimera Clipboard"
		'
		'FinalItemsSeparator
		'
		Me.FinalItemsSeparator.Name = "FinalItemsSeparator"
		Me.FinalItemsSeparator.Size = New System.Drawing.Size(6, 25)
		'
		'ButtonFinalItems
		'
		Me.ButtonFinalItems.Image = My.Resources.Resources.ShowHide
		Me.ButtonFinalItems.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ButtonFinalItems.Name = "ButtonFinalItems"
		Me.ButtonFinalItems.Size = New System.Drawing.Size(155, 22)
		Me.ButtonFinalItems.Text = "Show items in final state"
		'
		'pnlIndicator
		'
		Me.pnlIndicator.BackColor = System.Drawing.Color.White
		Me.pnlIndicator.Dock = System.Windows.Forms.DockStyle.Left
		Me.pnlIndicator.Location = New System.Drawing.Point(0, 0)
		Me.pnlIndicator.Name = "pnlIndicator"
		Me.pnlIndicator.Size = New System.Drawing.Size(3, 150)
		Me.pnlIndicator.TabIndex = 2
		'
		'FieldControl_LinkBase
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.pnlMain)
		Me.Controls.Add(Me.pnlIndicator)
		Me.Name = "FieldControl_LinkBase"
		Me.Size = New System.Drawing.Size(859, 150)
		Me.pnlMain.ClientArea.ResumeLayout(False)
		Me.pnlMain.ClientArea.PerformLayout()
		Me.pnlMain.ResumeLayout(False)
		Me.ButtonStrip.ResumeLayout(False)
		Me.ButtonStrip.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents pnlMain As Infragistics.Win.Misc.UltraPanel
	Protected Friend WithEvents pnlLinks As System.Windows.Forms.Panel
    Friend WithEvents ButtonStrip As BetterToolStrip
    Friend WithEvents AddButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddDropdownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AddNewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddNewDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PasteSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FinalItemsSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonFinalItems As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DisplayLinkButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditLinkButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents HistoryLinkButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteLinkButton As System.Windows.Forms.ToolStripButton
	Friend WithEvents pnlIndicator As System.Windows.Forms.Panel

End Class
