<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Actions
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Friend WithEvents lvwActions As ActionsListView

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ActionsListControl As ZalvaRen.Cimera.Controls.CimeraListControl
    Friend WithEvents ActionsContextMenu As ZalvaRen.Cimera.Controls.ActionContextMenu
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Actions))
        Me.lvwActions = New ZalvaRen.Cimera.Controls.ActionsListView()
        Me.ActionsContextMenu = New ZalvaRen.Cimera.Controls.ActionContextMenu()
        Me.ActionsListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwActions
        '
        Me.lvwActions.AllItems = Nothing
        Me.lvwActions.AllowColumnReorder = True
        Me.lvwActions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwActions.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwActions.FullRowSelect = True
        Me.lvwActions.HideSelection = False
        Me.lvwActions.IsSortOnColumnClickEnabled = True
        Me.lvwActions.Location = New System.Drawing.Point(0, 0)
        Me.lvwActions.MultiSelect = False
        Me.lvwActions.Name = "lvwActions"
        Me.lvwActions.Size = New System.Drawing.Size(121, 97)
        Me.lvwActions.SortedColumn = 0
        Me.lvwActions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwActions.TabIndex = 0
        Me.lvwActions.UseCompatibleStateImageBehavior = False
        Me.lvwActions.View = System.Windows.Forms.View.Details
        '
        'ActionsContextMenu
        '
        Me.ActionsContextMenu.CurrentObjectID = Nothing
        Me.ActionsContextMenu.DefaultItem = -1
        '
        'ActionsListControl
        '
        Me.ActionsListControl.AllowRefresh = True
        Me.ActionsListControl.BackColor = System.Drawing.SystemColors.Control
        Me.ActionsListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.ActionsListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ActionsListControl.Location = New System.Drawing.Point(0, 0)
        Me.ActionsListControl.Name = "ActionsListControl"
        Me.ActionsListControl.Size = New System.Drawing.Size(712, 198)
        Me.ActionsListControl.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 198)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(712, 40)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(624, 9)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'Form_Actions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(712, 238)
        Me.Controls.Add(Me.ActionsListControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Actions"
        Me.Text = "Action History"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
