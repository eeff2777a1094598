<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ScheduledJobs
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Friend WithEvents lvwJobs As ZalvaRen.Cimera.Controls.ScheduledJobListView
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
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents JobListControl As CimeraListControl
    Friend WithEvents JobContextMenu As ScheduledJobContextMenu
    Friend WithEvents cmdStartStopScheduler As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtSchedStatus As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ScheduledJobs))
        Me.JobListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.JobContextMenu = New ZalvaRen.Cimera.Controls.ScheduledJobContextMenu()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdStartStopScheduler = New Infragistics.Win.Misc.UltraButton()
        Me.txtSchedStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.pnlButtons.SuspendLayout()
        CType(Me.txtSchedStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'JobListControl
        '
        Me.JobListControl.AllowRefresh = True
        Me.JobListControl.AllowShowHide = False
        Me.JobListControl.BackColor = System.Drawing.SystemColors.Control
        Me.JobListControl.CimeraListControlBackColor = System.Drawing.SystemColors.Control
        Me.JobListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JobListControl.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.JobListControl.HideItemsInFinalState = False
        Me.JobListControl.Location = New System.Drawing.Point(0, 0)
        Me.JobListControl.MaximumRowsToShow = 0
        Me.JobListControl.Name = "JobListControl"
        Me.JobListControl.Size = New System.Drawing.Size(456, 254)
        Me.JobListControl.TabIndex = 3
        '
        'JobContextMenu
        '
        Me.JobContextMenu.DefaultItem = 0
        Me.JobContextMenu.Name = "JobContextMenu"
        Me.JobContextMenu.Size = New System.Drawing.Size(188, 170)
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdStartStopScheduler)
        Me.pnlButtons.Controls.Add(Me.txtSchedStatus)
        Me.pnlButtons.Controls.Add(Me.UltraLabel7)
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 254)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(456, 40)
        Me.pnlButtons.TabIndex = 4
        '
        'cmdStartStopScheduler
        '
        Me.cmdStartStopScheduler.Location = New System.Drawing.Point(186, 8)
        Me.cmdStartStopScheduler.Name = "cmdStartStopScheduler"
        Me.cmdStartStopScheduler.Size = New System.Drawing.Size(72, 24)
        Me.cmdStartStopScheduler.TabIndex = 1
        Me.cmdStartStopScheduler.Text = "&Stop"
        '
        'txtSchedStatus
        '
        Me.txtSchedStatus.AlwaysInEditMode = True
        Appearance1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSchedStatus.Appearance = Appearance1
        Me.txtSchedStatus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSchedStatus.Location = New System.Drawing.Point(100, 10)
        Me.txtSchedStatus.Name = "txtSchedStatus"
        Me.txtSchedStatus.ReadOnly = True
        Me.txtSchedStatus.Size = New System.Drawing.Size(80, 21)
        Me.txtSchedStatus.TabIndex = 57
        Me.txtSchedStatus.TabStop = False
        Me.txtSchedStatus.Text = "txtSchedStatus"
        Me.txtSchedStatus.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'UltraLabel7
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel7.Appearance = Appearance2
        Me.UltraLabel7.Location = New System.Drawing.Point(8, 9)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(96, 24)
        Me.UltraLabel7.TabIndex = 56
        Me.UltraLabel7.Text = "Scheduler Status:"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(376, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "&Close"
        '
        'Form_ScheduledJobs
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(456, 294)
        Me.Controls.Add(Me.JobListControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(464, 231)
        Me.Name = "Form_ScheduledJobs"
        Me.Text = "Job Scheduler"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.JobListControl, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        CType(Me.txtSchedStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
