<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldControl_FileAttachments
    Inherits FieldControl_Base

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents dlgOpenFile As OpenFileDialog
    Friend WithEvents dlgSaveFile As SaveFileDialog
    Friend WithEvents lvwAttachments As CimeraListView
    Friend WithEvents imlLargeIcons As System.Windows.Forms.ImageList
    Friend WithEvents imlSmallIcons As System.Windows.Forms.ImageList
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents ButtonStrip As BetterToolStrip
    Friend WithEvents AddButton As ToolStripButton
    Friend WithEvents PasteSeparator As ToolStripSeparator
    Friend WithEvents PasteButton As ToolStripButton
    Friend WithEvents mnuAttachment As FileAttachmentContextMenu

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dlgOpenFile = New OpenFileDialog()
        Me.dlgSaveFile = New SaveFileDialog()
        Me.lvwAttachments = New CimeraListView()
        Me.imlLargeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.imlSmallIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuAttachment = New ZalvaRen.Cimera.Controls.FileAttachmentContextMenu()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.ButtonStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
        Me.AddButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.PasteButton = New System.Windows.Forms.ToolStripButton()
        Me.pnlControl.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.ButtonStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.pnlMain)
        Me.pnlControl.Size = New System.Drawing.Size(297, 136)
        '
        'dlgOpenFile
        '
        Me.dlgOpenFile.Multiselect = True
        '
        'lvwAttachments
        '
        Me.lvwAttachments.AllItems = Nothing
        Me.lvwAttachments.AllowColumnReorder = True
        Me.lvwAttachments.AllowDrop = True
        Me.lvwAttachments.BackColor = System.Drawing.SystemColors.Window
        Me.lvwAttachments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwAttachments.ContextMenuStrip = Nothing
        Me.lvwAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwAttachments.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwAttachments.FullRowSelect = True
        Me.lvwAttachments.HideSelection = False
        Me.lvwAttachments.IsSortOnColumnClickEnabled = True
        Me.lvwAttachments.LargeImageList = Me.imlLargeIcons
        Me.lvwAttachments.Location = New System.Drawing.Point(1, 26)
        Me.lvwAttachments.MaximumRowsToShow = 0
        Me.lvwAttachments.Name = "lvwAttachments"
        Me.lvwAttachments.Size = New System.Drawing.Size(295, 109)
        Me.lvwAttachments.SmallImageList = Me.imlSmallIcons
        Me.lvwAttachments.SortedColumn = 0
        Me.lvwAttachments.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwAttachments.TabIndex = 1
        Me.lvwAttachments.UseCompatibleStateImageBehavior = False
        Me.lvwAttachments.View = System.Windows.Forms.View.Details
        '
        'imlLargeIcons
        '
        Me.imlLargeIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlLargeIcons.ImageSize = New System.Drawing.Size(32, 32)
        Me.imlLargeIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'imlSmallIcons
        '
        Me.imlSmallIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlSmallIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlSmallIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'mnuAttachment
        '
        Me.mnuAttachment.DefaultItem = 0
        Me.mnuAttachment.Name = "mnuAttachment"
        Me.mnuAttachment.ReadOnly = False
        Me.mnuAttachment.Size = New System.Drawing.Size(128, 148)
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.DarkGray
        Me.pnlMain.Controls.Add(Me.lvwAttachments)
        Me.pnlMain.Controls.Add(Me.ButtonStrip)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Padding = New System.Windows.Forms.Padding(1)
        Me.pnlMain.Size = New System.Drawing.Size(297, 136)
        Me.pnlMain.TabIndex = 0
        '
        'ButtonStrip
        '
        Me.ButtonStrip.BackColor = System.Drawing.SystemColors.MenuBar
        Me.ButtonStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ButtonStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddButton, Me.PasteSeparator, Me.PasteButton})
        Me.ButtonStrip.Location = New System.Drawing.Point(1, 1)
        Me.ButtonStrip.Name = "ButtonStrip"
        Me.ButtonStrip.Size = New System.Drawing.Size(295, 25)
        Me.ButtonStrip.TabIndex = 0
        Me.ButtonStrip.Text = "ToolStrip1"
        '
        'AddButton
        '
        Me.AddButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddButton.Image = My.Resources.Resources.attach
        Me.AddButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(23, 22)
        Me.AddButton.Text = "Add"
        Me.AddButton.ToolTipText = "Attach a file"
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
        Me.PasteButton.ToolTipText = "Paste files / text / image from the clipboard"
        '
        'FieldControl_FileAttachments
        '
        Me.AutoScroll = True
        Me.Name = "FieldControl_FileAttachments"
        Me.Size = New System.Drawing.Size(300, 136)
        Me.Controls.SetChildIndex(Me.pnlControl, 0)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ButtonStrip.ResumeLayout(False)
        Me.ButtonStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
