Partial Class Form_Pedigree
  Inherits CimeraForm

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents NetworkDiagram1 As NetworkDiagram.NetworkDiagram
  Friend WithEvents ToolStrip1 As BetterToolStrip
  Friend WithEvents tsbCopy As System.Windows.Forms.ToolStripButton
  Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
  Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Pedigree))
    Me.NetworkDiagram1 = New NetworkDiagram.NetworkDiagram()
    Me.ToolStrip1 = New ZalvaRen.Cimera.Controls.BetterToolStrip()
    Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
    Me.tsbSave = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    Me.ToolStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'NetworkDiagram1
    '
    Me.NetworkDiagram1.AutoScroll = True
    Me.NetworkDiagram1.BackColor = System.Drawing.Color.WhiteSmoke
    Me.NetworkDiagram1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.NetworkDiagram1.Location = New System.Drawing.Point(0, 25)
    Me.NetworkDiagram1.MultiSelect = True
    Me.NetworkDiagram1.Name = "NetworkDiagram1"
    Me.NetworkDiagram1.Size = New System.Drawing.Size(584, 253)
    Me.NetworkDiagram1.TabIndex = 0
    '
    'ToolStrip1
    '
    Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCopy, Me.tsbSave, Me.ToolStripSeparator1, Me.ToolStripButton1})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(584, 25)
    Me.ToolStrip1.TabIndex = 3
    Me.ToolStrip1.Text = "ToolStrip1"
    '
    'tsbCopy
    '
    Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
    Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbCopy.Name = "tsbCopy"
    Me.tsbCopy.Size = New System.Drawing.Size(23, 22)
    Me.tsbCopy.Text = "Copy full Version Pedigree image to clipboard"
    '
    'tsbSave
    '
    Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
    Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tsbSave.Name = "tsbSave"
    Me.tsbSave.Size = New System.Drawing.Size(23, 22)
    Me.tsbSave.Text = "Save full Version Pedigree image as jpg"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
    '
    'ToolStripButton1
    '
    Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    Me.ToolStripButton1.Image = My.Resources.Resources.Refresh
    Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.ToolStripButton1.Name = "ToolStripButton1"
    Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
    Me.ToolStripButton1.Text = "Refresh"
    '
    'SaveFileDialog1
    '
    Me.SaveFileDialog1.DefaultExt = "jpg"
    Me.SaveFileDialog1.Filter = "JPEG image (*.jpg)|*.jpg"
    '
    'Form_Pedigree
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
    Me.ClientSize = New System.Drawing.Size(584, 278)
    Me.Controls.Add(Me.NetworkDiagram1)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "Form_Pedigree"
    Me.Text = "Version Pedigree"
    Me.Controls.SetChildIndex(Me.ToolStrip1, 0)
    Me.Controls.SetChildIndex(Me.NetworkDiagram1, 0)
    Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
