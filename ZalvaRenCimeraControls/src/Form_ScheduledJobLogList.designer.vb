Imports Infragistics.Win.Misc

Partial Class Form_ScheduledJobLogList
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Public Sub New()
        InitializeComponent()
    End Sub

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

    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As UltraButton
    Friend WithEvents lvwLogFiles As CimeraListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ScheduledJobLogList))
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.lvwLogFiles = New ZalvaRen.Cimera.Controls.CimeraListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 214)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(384, 40)
        Me.pnlButtons.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(304, 9)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        '
        'lvwLogFiles
        '
        Me.lvwLogFiles.AllItems = Nothing
        Me.lvwLogFiles.AllowColumnReorder = True
        Me.lvwLogFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwLogFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwLogFiles.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwLogFiles.FullRowSelect = True
        Me.lvwLogFiles.HideSelection = False
        Me.lvwLogFiles.IsSortOnColumnClickEnabled = True
        Me.lvwLogFiles.Location = New System.Drawing.Point(0, 0)
        Me.lvwLogFiles.MultiSelect = False
        Me.lvwLogFiles.Name = "lvwLogFiles"
        Me.lvwLogFiles.Size = New System.Drawing.Size(384, 214)
        Me.lvwLogFiles.SortedColumn = 0
        Me.lvwLogFiles.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.lvwLogFiles.TabIndex = 1
        Me.lvwLogFiles.UseCompatibleStateImageBehavior = False
        Me.lvwLogFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Log Name"
        Me.ColumnHeader1.Width = 284
        '
        'Form_ScheduledJobLogList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(384, 254)
        Me.Controls.Add(Me.lvwLogFiles)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_ScheduledJobLogList"
        Me.Text = "Scheduled Job Logs"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
