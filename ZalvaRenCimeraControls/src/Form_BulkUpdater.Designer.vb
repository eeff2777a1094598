<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_BulkUpdater
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lvwItems As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdReason As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlFieldControl As System.Windows.Forms.Panel
    Friend WithEvents cboNewBucket As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents pnlFieldControlInner As System.Windows.Forms.Panel
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents uscGroupUser As ZalvaRen.Cimera.Controls.UserControl_SelectGroupUser
    Friend WithEvents UpdateProgressBar As Infragistics.Win.UltraWinProgressBar.UltraProgressBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_BulkUpdater))
        Me.lvwItems = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdReason = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UpdateProgressBar = New Infragistics.Win.UltraWinProgressBar.UltraProgressBar()
        Me.lblHeading = New System.Windows.Forms.Label()
        Me.pnlFieldControl = New System.Windows.Forms.Panel()
        Me.pnlFieldControlInner = New System.Windows.Forms.Panel()
        Me.uscGroupUser = New ZalvaRen.Cimera.Controls.UserControl_SelectGroupUser()
        Me.cboNewBucket = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.pnlButtons.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlFieldControl.SuspendLayout()
        Me.pnlFieldControlInner.SuspendLayout()
        CType(Me.cboNewBucket,System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout
        '
        'lvwItems
        '
        Me.lvwItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwItems.FullRowSelect = true
        Me.lvwItems.Location = New System.Drawing.Point(0, 90)
        Me.lvwItems.MultiSelect = false
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(576, 180)
        Me.lvwItems.TabIndex = 2
        Me.lvwItems.UseCompatibleStateImageBehavior = false
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Item"
        Me.ColumnHeader1.Width = 272
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Result"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdReason)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 270)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(576, 40)
        Me.pnlButtons.TabIndex = 3
        '
        'cmdReason
        '
        Me.cmdReason.Location = New System.Drawing.Point(8, 9)
        Me.cmdReason.Name = "cmdReason"
        Me.cmdReason.Size = New System.Drawing.Size(96, 24)
        Me.cmdReason.TabIndex = 2
        Me.cmdReason.Text = "Add Rea&son..."
        Me.cmdReason.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(496, 10)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(416, 10)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.UpdateProgressBar)
        Me.Panel1.Controls.Add(Me.lblHeading)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(576, 46)
        Me.Panel1.TabIndex = 0
        '
        'UpdateProgressBar
        '
        Me.UpdateProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.UpdateProgressBar.Location = New System.Drawing.Point(360, 9)
        Me.UpdateProgressBar.Name = "UpdateProgressBar"
        Me.UpdateProgressBar.Size = New System.Drawing.Size(208, 27)
        Me.UpdateProgressBar.TabIndex = 0
        Me.UpdateProgressBar.Text = "[Formatted]"
        '
        'lblHeading
        '
        Me.lblHeading.Location = New System.Drawing.Point(8, 9)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(216, 27)
        Me.lblHeading.TabIndex = 0
        Me.lblHeading.Text = "lblHeading"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlFieldControl
        '
        Me.pnlFieldControl.Controls.Add(Me.pnlFieldControlInner)
        Me.pnlFieldControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFieldControl.Location = New System.Drawing.Point(0, 46)
        Me.pnlFieldControl.Name = "pnlFieldControl"
        Me.pnlFieldControl.Size = New System.Drawing.Size(576, 44)
        Me.pnlFieldControl.TabIndex = 1
        '
        'pnlFieldControlInner
        '
        Me.pnlFieldControlInner.Controls.Add(Me.uscGroupUser)
        Me.pnlFieldControlInner.Controls.Add(Me.cboNewBucket)
        Me.pnlFieldControlInner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFieldControlInner.Location = New System.Drawing.Point(0, 0)
        Me.pnlFieldControlInner.Name = "pnlFieldControlInner"
        Me.pnlFieldControlInner.Padding = New System.Windows.Forms.Padding(10)
        Me.pnlFieldControlInner.Size = New System.Drawing.Size(576, 44)
        Me.pnlFieldControlInner.TabIndex = 0
        '
        'uscGroupUser
        '
        Me.uscGroupUser.Dock = System.Windows.Forms.DockStyle.Top
        Me.uscGroupUser.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.uscGroupUser.Location = New System.Drawing.Point(10, 10)
        Me.uscGroupUser.Name = "uscGroupUser"
        Me.uscGroupUser.ReadOnly = false
        Me.uscGroupUser.Size = New System.Drawing.Size(556, 21)
        Me.uscGroupUser.TabIndex = 0
        '
        'cboNewBucket
        '
        Me.cboNewBucket.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cboNewBucket.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboNewBucket.DropDownStyle = CType(1, Infragistics.Win.DropDownStyle)
        Me.cboNewBucket.Location = New System.Drawing.Point(10, 10)
        Me.cboNewBucket.Name = "cboNewBucket"
        Me.cboNewBucket.Size = New System.Drawing.Size(556, 24)
        Me.cboNewBucket.TabIndex = 8
        '
        'Form_BulkUpdater
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(576, 310)
        Me.Controls.Add(Me.lvwItems)
        Me.Controls.Add(Me.pnlFieldControl)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(448, 268)
        Me.Name = "Form_BulkUpdater"
        Me.Text = "Bulk Update - "
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlFieldControl, 0)
        Me.Controls.SetChildIndex(Me.lvwItems, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlButtons.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.pnlFieldControl.ResumeLayout(false)
        Me.pnlFieldControlInner.ResumeLayout(false)
        Me.pnlFieldControlInner.PerformLayout
        CType(Me.cboNewBucket,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

End Class
