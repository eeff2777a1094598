<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_PlugIns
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

    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlControls As System.Windows.Forms.Panel
    Friend WithEvents pnlPlugIns As System.Windows.Forms.Panel
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDLL As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lvwPlugIns As System.Windows.Forms.ListView
    Friend WithEvents colAssembly As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_PlugIns))
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.pnlControls = New System.Windows.Forms.Panel
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.pnlPlugIns = New System.Windows.Forms.Panel
        Me.lvwPlugIns = New System.Windows.Forms.ListView
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colDesc = New System.Windows.Forms.ColumnHeader
        Me.colType = New System.Windows.Forms.ColumnHeader
        Me.colDLL = New System.Windows.Forms.ColumnHeader
        Me.colAssembly = New System.Windows.Forms.ColumnHeader
        Me.pnlControls.SuspendLayout()
        Me.pnlPlugIns.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraLabel1
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel1.Appearance = Appearance1
        Me.UltraLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.UltraLabel1.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(632, 27)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "The following Plug-Ins are currently loaded:"
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.cmdClose)
        Me.pnlControls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlControls.Location = New System.Drawing.Point(0, 220)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(632, 46)
        Me.pnlControls.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(548, 9)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'pnlPlugIns
        '
        Me.pnlPlugIns.BackColor = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(157, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.pnlPlugIns.Controls.Add(Me.lvwPlugIns)
        Me.pnlPlugIns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPlugIns.Location = New System.Drawing.Point(0, 27)
        Me.pnlPlugIns.Name = "pnlPlugIns"
        Me.pnlPlugIns.Size = New System.Drawing.Size(632, 193)
        Me.pnlPlugIns.TabIndex = 2
        '
        'lvwPlugIns
        '
        Me.lvwPlugIns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwPlugIns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colDesc, Me.colType, Me.colDLL, Me.colAssembly})
        Me.lvwPlugIns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwPlugIns.FullRowSelect = True
        Me.lvwPlugIns.LabelEdit = True
        Me.lvwPlugIns.Location = New System.Drawing.Point(0, 0)
        Me.lvwPlugIns.Name = "lvwPlugIns"
        Me.lvwPlugIns.Size = New System.Drawing.Size(632, 193)
        Me.lvwPlugIns.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwPlugIns.TabIndex = 0
        Me.lvwPlugIns.UseCompatibleStateImageBehavior = False
        Me.lvwPlugIns.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        '
        'colDesc
        '
        Me.colDesc.Text = "Description"
        Me.colDesc.Width = 200
        '
        'colType
        '
        Me.colType.Text = "Type"
        '
        'colDLL
        '
        Me.colDLL.Text = "DLL"
        '
        'colAssembly
        '
        Me.colAssembly.Text = "Assembly"
        '
        'Form_PlugIns
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(632, 266)
        Me.Controls.Add(Me.pnlPlugIns)
        Me.Controls.Add(Me.pnlControls)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_PlugIns"
        Me.Text = "Plug-Ins"
        Me.pnlControls.ResumeLayout(False)
        Me.pnlPlugIns.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
