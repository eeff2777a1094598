<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_DataGrids
   Inherits ZalvaRen.Cimera.Controls.CimeraForm

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub
   Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DataGrids))
      Me.DataGrid1 = New System.Windows.Forms.DataGrid
      Me.DataGrid2 = New System.Windows.Forms.DataGrid
      Me.DataGrid3 = New System.Windows.Forms.DataGrid
      Me.Splitter1 = New System.Windows.Forms.Splitter
      Me.Splitter2 = New System.Windows.Forms.Splitter
      Me.cmdCancelHidden = New System.Windows.Forms.Button
      CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'DataGrid1
      '
      Me.DataGrid1.DataMember = ""
      Me.DataGrid1.Dock = System.Windows.Forms.DockStyle.Fill
      Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.DataGrid1.Location = New System.Drawing.Point(0, 0)
      Me.DataGrid1.Name = "DataGrid1"
      Me.DataGrid1.Size = New System.Drawing.Size(896, 134)
      Me.DataGrid1.TabIndex = 2
      '
      'DataGrid2
      '
      Me.DataGrid2.DataMember = ""
      Me.DataGrid2.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.DataGrid2.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.DataGrid2.Location = New System.Drawing.Point(0, 140)
      Me.DataGrid2.Name = "DataGrid2"
      Me.DataGrid2.Size = New System.Drawing.Size(896, 231)
      Me.DataGrid2.TabIndex = 3
      '
      'DataGrid3
      '
      Me.DataGrid3.DataMember = ""
      Me.DataGrid3.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.DataGrid3.HeaderForeColor = System.Drawing.SystemColors.ControlText
      Me.DataGrid3.Location = New System.Drawing.Point(0, 376)
      Me.DataGrid3.Name = "DataGrid3"
      Me.DataGrid3.Size = New System.Drawing.Size(896, 222)
      Me.DataGrid3.TabIndex = 4
      '
      'Splitter1
      '
      Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
      Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
      Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.Splitter1.Location = New System.Drawing.Point(0, 134)
      Me.Splitter1.Name = "Splitter1"
      Me.Splitter1.Size = New System.Drawing.Size(896, 6)
      Me.Splitter1.TabIndex = 5
      Me.Splitter1.TabStop = False
      '
      'Splitter2
      '
      Me.Splitter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
      Me.Splitter2.Cursor = System.Windows.Forms.Cursors.HSplit
      Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
      Me.Splitter2.Location = New System.Drawing.Point(0, 371)
      Me.Splitter2.Name = "Splitter2"
      Me.Splitter2.Size = New System.Drawing.Size(896, 5)
      Me.Splitter2.TabIndex = 6
      Me.Splitter2.TabStop = False
      '
      'cmdCancelHidden
      '
      Me.cmdCancelHidden.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.cmdCancelHidden.Location = New System.Drawing.Point(752, 609)
      Me.cmdCancelHidden.Name = "cmdCancelHidden"
      Me.cmdCancelHidden.Size = New System.Drawing.Size(112, 37)
      Me.cmdCancelHidden.TabIndex = 7
      Me.cmdCancelHidden.Text = "Cancel Hidden"
      '
      'Form_DataGrids
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
      Me.CancelButton = Me.cmdCancelHidden
      Me.ClientSize = New System.Drawing.Size(896, 598)
      Me.Controls.Add(Me.DataGrid1)
      Me.Controls.Add(Me.Splitter1)
      Me.Controls.Add(Me.DataGrid2)
      Me.Controls.Add(Me.Splitter2)
      Me.Controls.Add(Me.DataGrid3)
      Me.Controls.Add(Me.cmdCancelHidden)
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.Name = "Form_DataGrids"
      Me.Text = "Chart Data"
      CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
   Friend WithEvents DataGrid2 As System.Windows.Forms.DataGrid
   Friend WithEvents DataGrid3 As System.Windows.Forms.DataGrid
   Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
   Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
   Friend WithEvents cmdCancelHidden As System.Windows.Forms.Button

End Class
