<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControl_Grid_HideColumns
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer


    Friend WithEvents lvwGridColumns As CimeraListView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdSelectAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdUnSelectAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveToStart As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.   
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lvwGridColumns = New ZalvaRen.Cimera.Controls.CimeraListView()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdMoveToStart = New Infragistics.Win.Misc.UltraButton()
        Me.cmdUnSelectAll = New Infragistics.Win.Misc.UltraButton()
        Me.cmdSelectAll = New Infragistics.Win.Misc.UltraButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwGridColumns
        '
        Me.lvwGridColumns.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvwGridColumns.AllItems = Nothing
        Me.lvwGridColumns.AllowColumnReorder = True
        Me.lvwGridColumns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwGridColumns.CheckBoxes = True
        Me.lvwGridColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwGridColumns.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwGridColumns.FullRowSelect = True
        Me.lvwGridColumns.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwGridColumns.HideSelection = False
        Me.lvwGridColumns.IsSortOnColumnClickEnabled = True
        Me.lvwGridColumns.Location = New System.Drawing.Point(0, 0)
        Me.lvwGridColumns.MultiSelect = False
        Me.lvwGridColumns.Name = "lvwGridColumns"
        Me.lvwGridColumns.Size = New System.Drawing.Size(584, 256)
        Me.lvwGridColumns.SortedColumn = 0
        Me.lvwGridColumns.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwGridColumns.TabIndex = 0
        Me.lvwGridColumns.UseCompatibleStateImageBehavior = False
        Me.lvwGridColumns.View = System.Windows.Forms.View.SmallIcon
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdMoveToStart)
        Me.pnlButtons.Controls.Add(Me.cmdUnSelectAll)
        Me.pnlButtons.Controls.Add(Me.cmdSelectAll)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 256)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(584, 24)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdMoveToStart
        '
        Me.cmdMoveToStart.Location = New System.Drawing.Point(200, 2)
        Me.cmdMoveToStart.Name = "cmdMoveToStart"
        Me.cmdMoveToStart.Size = New System.Drawing.Size(88, 20)
        Me.cmdMoveToStart.TabIndex = 2
        Me.cmdMoveToStart.Text = "Move to Start"
        Me.ToolTip1.SetToolTip(Me.cmdMoveToStart, "Move the selected columns to the start of the grid")
        '
        'cmdUnSelectAll
        '
        Me.cmdUnSelectAll.Location = New System.Drawing.Point(85, 2)
        Me.cmdUnSelectAll.Name = "cmdUnSelectAll"
        Me.cmdUnSelectAll.Size = New System.Drawing.Size(80, 20)
        Me.cmdUnSelectAll.TabIndex = 1
        Me.cmdUnSelectAll.Text = "Unselect All"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(4, 2)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(80, 20)
        Me.cmdSelectAll.TabIndex = 0
        Me.cmdSelectAll.Text = "Select All"
        '
        'UserControl_Grid_HideColumns
        '
        Me.Controls.Add(Me.lvwGridColumns)
        Me.Controls.Add(Me.pnlButtons)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Grid_HideColumns"
        Me.Size = New System.Drawing.Size(584, 280)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
