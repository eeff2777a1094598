<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ConfigExplorer
   Inherits CimeraForm

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub
   Friend WithEvents utvwConfigExplorer As ConfigExplorerTreeView

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim Override1 As Infragistics.Win.UltraWinTree.Override = New Infragistics.Win.UltraWinTree.Override()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ConfigExplorer))
      Me.utvwConfigExplorer = New ZalvaRen.Cimera.Controls.ConfigExplorerTreeView()
      Me.ButtonImageList = New System.Windows.Forms.ImageList(Me.components)
      Me.ButtonStrip = New ZalvaRen.Cimera.Controls.BetterToolStrip()
      Me.ShowHideFinalStateButton = New System.Windows.Forms.ToolStripButton()
      CType(Me.utvwConfigExplorer, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.ButtonStrip.SuspendLayout()
      Me.SuspendLayout()
      '
      'utvwConfigExplorer
      '
      Me.utvwConfigExplorer.Dock = System.Windows.Forms.DockStyle.Fill
      Me.utvwConfigExplorer.HideSelection = False
      Me.utvwConfigExplorer.Location = New System.Drawing.Point(0, 25)
      Me.utvwConfigExplorer.Name = "utvwConfigExplorer"
      Override1.Sort = Infragistics.Win.UltraWinTree.SortType.Ascending
      Me.utvwConfigExplorer.Override = Override1
      Me.utvwConfigExplorer.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToFill
      Me.utvwConfigExplorer.ShowRootLines = False
      Me.utvwConfigExplorer.Size = New System.Drawing.Size(592, 316)
      Me.utvwConfigExplorer.TabIndex = 1
      '
      'ButtonImageList
      '
      Me.ButtonImageList.ImageStream = CType(resources.GetObject("ButtonImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
      Me.ButtonImageList.TransparentColor = System.Drawing.Color.Transparent
      Me.ButtonImageList.Images.SetKeyName(0, "")
      '
      'ButtonStrip
      '
      Me.ButtonStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
      Me.ButtonStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowHideFinalStateButton})
      Me.ButtonStrip.Location = New System.Drawing.Point(0, 0)
      Me.ButtonStrip.Name = "ButtonStrip"
      Me.ButtonStrip.Size = New System.Drawing.Size(592, 25)
      Me.ButtonStrip.TabIndex = 3
      Me.ButtonStrip.Text = "ToolStrip1"
      '
      'ShowHideFinalStateButton
      '
      Me.ShowHideFinalStateButton.Image = CType(resources.GetObject("ShowHideFinalStateButton.Image"), System.Drawing.Image)
      Me.ShowHideFinalStateButton.ImageTransparentColor = System.Drawing.Color.Magenta
      Me.ShowHideFinalStateButton.Name = "ShowHideFinalStateButton"
      Me.ShowHideFinalStateButton.Size = New System.Drawing.Size(151, 22)
      Me.ShowHideFinalStateButton.Text = "Hide Items in final state"
      '
      'Form_ConfigExplorer
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
      Me.ClientSize = New System.Drawing.Size(592, 341)
      Me.Controls.Add(Me.utvwConfigExplorer)
      Me.Controls.Add(Me.ButtonStrip)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.Name = "Form_ConfigExplorer"
      Me.Text = "Explore Relationships"
      CType(Me.utvwConfigExplorer, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ButtonStrip.ResumeLayout(False)
      Me.ButtonStrip.PerformLayout()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents ButtonStrip As BetterToolStrip
   Friend WithEvents ShowHideFinalStateButton As System.Windows.Forms.ToolStripButton
   Friend WithEvents ButtonImageList As System.Windows.Forms.ImageList
End Class
