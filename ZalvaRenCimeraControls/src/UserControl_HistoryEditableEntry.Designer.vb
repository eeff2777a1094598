<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_HistoryEditableEntry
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
        Me.components = New System.ComponentModel.Container()
        Me.TextEditor = New ZalvaRen.Cimera.Controls.TextBoxWithSpellCheck(Me.components)
        Me.ButtonStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
        Me.AddButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.PasteButton = New System.Windows.Forms.ToolStripButton()
        Me.FilesSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.imlSmallIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.AttachmentDropdownMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.TextEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ButtonStrip.SuspendLayout()
        Me.AttachmentDropdownMenu.SuspendLayout()
        Me.FileMenu.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextEditor
        '
        Me.TextEditor.AllowDrop = True
        Me.TextEditor.AlwaysInEditMode = True
        Me.TextEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextEditor.HideSelection = False
        Me.TextEditor.Location = New System.Drawing.Point(0, 29)
        Me.TextEditor.MinimumLines = 3
        Me.TextEditor.Multiline = True
        Me.TextEditor.Name = "TextEditor"
        Me.TextEditor.NullText = "Write a comment..."
        Me.TextEditor.Size = New System.Drawing.Size(566, 77)
        Me.TextEditor.SpellChecker = Nothing
        Me.TextEditor.TabIndex = 2
        Me.TextEditor.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'ButtonStrip
        '
        Me.ButtonStrip.BackColor = System.Drawing.SystemColors.MenuBar
        Me.ButtonStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ButtonStrip.ImageList = Me.imlSmallIcons
        Me.ButtonStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddButton, Me.PasteSeparator, Me.PasteButton, Me.FilesSeparator})
        Me.ButtonStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ButtonStrip.Location = New System.Drawing.Point(0, 0)
        Me.ButtonStrip.Name = "ButtonStrip"
        Me.ButtonStrip.Size = New System.Drawing.Size(566, 29)
        Me.ButtonStrip.TabIndex = 1
        Me.ButtonStrip.Text = "ToolStrip1"
        '
        'AddButton
        '
        Me.AddButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddButton.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.attach
        Me.AddButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddButton.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(23, 20)
        Me.AddButton.Text = "Add"
        Me.AddButton.ToolTipText = "Attach a file"
        '
        'PasteSeparator
        '
        Me.PasteSeparator.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.PasteSeparator.Name = "PasteSeparator"
        Me.PasteSeparator.Size = New System.Drawing.Size(6, 23)
        '
        'PasteButton
        '
        Me.PasteButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteButton.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.paste
        Me.PasteButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteButton.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.PasteButton.Name = "PasteButton"
        Me.PasteButton.Size = New System.Drawing.Size(23, 20)
        Me.PasteButton.Text = "Paste"
        Me.PasteButton.ToolTipText = "Paste files / text / image from the clipboard"
        '
        'FilesSeparator
        '
        Me.FilesSeparator.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.FilesSeparator.Name = "FilesSeparator"
        Me.FilesSeparator.Size = New System.Drawing.Size(6, 23)
        '
        'imlSmallIcons
        '
        Me.imlSmallIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlSmallIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlSmallIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'AttachmentDropdownMenu
        '
        Me.AttachmentDropdownMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOpen, Me.MenuRemove})
        Me.AttachmentDropdownMenu.Name = "ContextMenuStrip1"
        Me.AttachmentDropdownMenu.Size = New System.Drawing.Size(118, 48)
        '
        'MenuOpen
        '
        Me.MenuOpen.Name = "MenuOpen"
        Me.MenuOpen.Size = New System.Drawing.Size(117, 22)
        Me.MenuOpen.Text = "Open"
        '
        'MenuRemove
        '
        Me.MenuRemove.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.Close_Gray
        Me.MenuRemove.Name = "MenuRemove"
        Me.MenuRemove.Size = New System.Drawing.Size(117, 22)
        Me.MenuRemove.Text = "Remove"
        '
        'FileMenu
        '
        Me.FileMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveToolStripMenuItem})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(118, 26)
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Image = Global.ZalvaRen.Cimera.Controls.My.Resources.Resources.Close_Gray
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove"
        '
        'dlgOpenFile
        '
        Me.dlgOpenFile.FileName = "OpenFileDialog1"
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'UserControl_HistoryEditableEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TextEditor)
        Me.Controls.Add(Me.ButtonStrip)
        Me.MinimumSize = New System.Drawing.Size(200, 0)
        Me.Name = "UserControl_HistoryEditableEntry"
        Me.Size = New System.Drawing.Size(566, 106)
        CType(Me.TextEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ButtonStrip.ResumeLayout(False)
        Me.ButtonStrip.PerformLayout()
        Me.AttachmentDropdownMenu.ResumeLayout(False)
        Me.FileMenu.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonStrip As BetterToolStrip
    Friend WithEvents AddButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextEditor As TextBoxWithSpellCheck
    Friend WithEvents FilesSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AttachmentDropdownMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents MenuRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imlSmallIcons As System.Windows.Forms.ImageList
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
