<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_CimeraPrintPreview
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents tbbPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents Separator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPageSetup As System.Windows.Forms.ToolBarButton
    Friend WithEvents Separator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbZoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PreviewViewer As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents ZoomMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents PagePicker As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToolBarImages As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_CimeraPrintPreview))
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.tbbPrint = New System.Windows.Forms.ToolBarButton()
        Me.Separator1 = New System.Windows.Forms.ToolBarButton()
        Me.tbbPageSetup = New System.Windows.Forms.ToolBarButton()
        Me.Separator2 = New System.Windows.Forms.ToolBarButton()
        Me.tbbZoom = New System.Windows.Forms.ToolBarButton()
        Me.ZoomMenu = New System.Windows.Forms.ContextMenu()
        Me.ToolBarImages = New System.Windows.Forms.ImageList(Me.components)
        Me.PagePicker = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PreviewViewer = New System.Windows.Forms.PrintPreviewControl()
        CType(Me.PagePicker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbPrint, Me.Separator1, Me.tbbPageSetup, Me.Separator2, Me.tbbZoom})
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ToolBarImages
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(304, 50)
        Me.ToolBar1.TabIndex = 0
        '
        'tbbPrint
        '
        Me.tbbPrint.ImageIndex = 0
        Me.tbbPrint.Name = "tbbPrint"
        Me.tbbPrint.Text = "Print"
        Me.tbbPrint.ToolTipText = "Print the document being displayed"
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        Me.Separator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbPageSetup
        '
        Me.tbbPageSetup.ImageIndex = 1
        Me.tbbPageSetup.Name = "tbbPageSetup"
        Me.tbbPageSetup.Text = "Page Setup"
        Me.tbbPageSetup.ToolTipText = "Adjust the page setup"
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        Me.Separator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbZoom
        '
        Me.tbbZoom.DropDownMenu = Me.ZoomMenu
        Me.tbbZoom.ImageIndex = 2
        Me.tbbZoom.Name = "tbbZoom"
        Me.tbbZoom.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbbZoom.Text = "Zoom"
        Me.tbbZoom.ToolTipText = "Select the size of the document image being displayed"
        '
        'ToolBarImages
        '
        Me.ToolBarImages.ImageStream = CType(resources.GetObject("ToolBarImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ToolBarImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ToolBarImages.Images.SetKeyName(0, "")
        Me.ToolBarImages.Images.SetKeyName(1, "")
        Me.ToolBarImages.Images.SetKeyName(2, "")
        '
        'PagePicker
        '
        Me.PagePicker.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagePicker.Location = New System.Drawing.Point(248, 13)
        Me.PagePicker.Name = "PagePicker"
        Me.PagePicker.Size = New System.Drawing.Size(48, 22)
        Me.PagePicker.TabIndex = 1
        Me.PagePicker.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(216, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 27)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Page"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PreviewViewer
        '
        Me.PreviewViewer.AutoZoom = False
        Me.PreviewViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewViewer.Location = New System.Drawing.Point(0, 50)
        Me.PreviewViewer.Name = "PreviewViewer"
        Me.PreviewViewer.Size = New System.Drawing.Size(304, 172)
        Me.PreviewViewer.TabIndex = 3
        '
        'Form_CimeraPrintPreview
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(304, 222)
        Me.Controls.Add(Me.PreviewViewer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PagePicker)
        Me.Controls.Add(Me.ToolBar1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(312, 0)
        Me.Name = "Form_CimeraPrintPreview"
        Me.Text = "Print Preview"
        CType(Me.PagePicker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
