<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_Main
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlHeader As Panel
    Friend WithEvents UserControl_Admin_MetadataTabbed1 As UserControl_Admin_MetadataTabbed
    Friend WithEvents BetterToolStrip1 As BetterToolStrip
    Friend WithEvents cmdCheckForChanges As ToolStripButton
    Friend WithEvents cmdImportMetadata As ToolStripButton
    Friend WithEvents cmdValidateAll As ToolStripButton
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents lblDbid As ToolStripStatusLabel
    Friend WithEvents lblUserLicences As ToolStripStatusLabel
    Friend WithEvents ToolTip1 As ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_Main))
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.UserControl_Admin_MetadataTabbed1 = New ZalvaRen.Cimera.Controls.UserControl_Admin_MetadataTabbed()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BetterToolStrip1 = New ZalvaRen.Cimera.Controls.BetterToolStrip()
        Me.cmdCheckForChanges = New System.Windows.Forms.ToolStripButton()
        Me.cmdImportMetadata = New System.Windows.Forms.ToolStripButton()
        Me.cmdValidateAll = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblDbid = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblUserLicences = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BetterToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.Brown
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(3, 28)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(778, 19)
        Me.pnlHeader.TabIndex = 2
        '
        'UserControl_Admin_MetadataTabbed1
        '
        Me.UserControl_Admin_MetadataTabbed1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_MetadataTabbed1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_MetadataTabbed1.Location = New System.Drawing.Point(3, 28)
        Me.UserControl_Admin_MetadataTabbed1.Name = "UserControl_Admin_MetadataTabbed1"
        Me.UserControl_Admin_MetadataTabbed1.Size = New System.Drawing.Size(778, 706)
        Me.UserControl_Admin_MetadataTabbed1.TabIndex = 0
        '
        'BetterToolStrip1
        '
        Me.BetterToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BetterToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdCheckForChanges, Me.cmdImportMetadata, Me.cmdValidateAll})
        Me.BetterToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.BetterToolStrip1.Name = "BetterToolStrip1"
        Me.BetterToolStrip1.Size = New System.Drawing.Size(778, 25)
        Me.BetterToolStrip1.TabIndex = 3
        Me.BetterToolStrip1.Text = "BetterToolStrip1"
        '
        'cmdCheckForChanges
        '
        Me.cmdCheckForChanges.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCheckForChanges.Image = My.Resources.Resources.Refresh_2
        Me.cmdCheckForChanges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCheckForChanges.Name = "cmdCheckForChanges"
        Me.cmdCheckForChanges.Size = New System.Drawing.Size(23, 22)
        Me.cmdCheckForChanges.ToolTipText = "Check for changes"
        '
        'cmdImportMetadata
        '
        Me.cmdImportMetadata.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdImportMetadata.Image = My.Resources.Resources.Import
        Me.cmdImportMetadata.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdImportMetadata.Name = "cmdImportMetadata"
        Me.cmdImportMetadata.Size = New System.Drawing.Size(23, 22)
        Me.cmdImportMetadata.ToolTipText = "Import metadata"
        '
        'cmdValidateAll
        '
        Me.cmdValidateAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdValidateAll.Image = My.Resources.Resources.Validate
        Me.cmdValidateAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdValidateAll.Name = "cmdValidateAll"
        Me.cmdValidateAll.Size = New System.Drawing.Size(23, 22)
        Me.cmdValidateAll.ToolTipText = "Validate all metadata"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDbid, Me.lblUserLicences})
        Me.StatusStrip1.Location = New System.Drawing.Point(3, 734)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(778, 24)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblDbid
        '
        Me.lblDbid.Name = "lblDbid"
        Me.lblDbid.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblDbid.Size = New System.Drawing.Size(50, 19)
        Me.lblDbid.Text = "lblDbId"
        Me.lblDbid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserLicences
        '
        Me.lblUserLicences.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblUserLicences.Name = "lblUserLicences"
        Me.lblUserLicences.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.lblUserLicences.Size = New System.Drawing.Size(97, 19)
        Me.lblUserLicences.Text = "lblUserLicences"
        Me.lblUserLicences.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Form_Admin_Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Nothing
        Me.ClientSize = New System.Drawing.Size(784, 761)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.UserControl_Admin_MetadataTabbed1)
        Me.Controls.Add(Me.BetterToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "Form_Admin_Main"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Text = "Cimera Process Modeller"
        Me.Controls.SetChildIndex(Me.StatusStrip1, 0)
        Me.Controls.SetChildIndex(Me.BetterToolStrip1, 0)
        Me.Controls.SetChildIndex(Me.UserControl_Admin_MetadataTabbed1, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.BetterToolStrip1.ResumeLayout(False)
        Me.BetterToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
