Option Explicit On
Option Strict On

Partial Class Form_Admin_SelectLNK

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents lblLeft As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents pnlButtons As System.Windows.Forms.Panel
  Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
  Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
  Friend WithEvents lblHeaderText As Infragistics.Win.Misc.UltraLabel
  Friend WithEvents CimeraListControl1 As CimeraListControl
  Friend WithEvents cmdCreateLink As Infragistics.Win.Misc.UltraButton
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim Appearance227 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim Appearance176 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_SelectLNK))
    Me.lblLeft = New Infragistics.Win.Misc.UltraLabel()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.pnlButtons = New System.Windows.Forms.Panel()
    Me.cmdCreateLink = New Infragistics.Win.Misc.UltraButton()
    Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
    Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
    Me.lblHeaderText = New Infragistics.Win.Misc.UltraLabel()
    Me.CimeraListControl1 = New ZalvaRen.Cimera.Controls.CimeraListControl()
    Me.pnlButtons.SuspendLayout()
    Me.SuspendLayout()
    '
    'lblLeft
    '
    Appearance227.FontData.BoldAsString = "True"
    Appearance227.TextHAlignAsString = "Center"
    Me.lblLeft.Appearance = Appearance227
    Me.lblLeft.Dock = System.Windows.Forms.DockStyle.Top
    Me.lblLeft.Location = New System.Drawing.Point(4, 2)
    Me.lblLeft.Name = "lblLeft"
    Me.lblLeft.Size = New System.Drawing.Size(376, 20)
    Me.lblLeft.TabIndex = 0
    Me.lblLeft.Text = "Select Status"
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdCreateLink)
    Me.pnlButtons.Controls.Add(Me.cmdCancel)
    Me.pnlButtons.Controls.Add(Me.cmdOK)
    Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.pnlButtons.Location = New System.Drawing.Point(0, 326)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(400, 40)
    Me.pnlButtons.TabIndex = 3
    '
    'cmdCreateLink
    '
    Me.cmdCreateLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdCreateLink.Location = New System.Drawing.Point(8, 8)
    Me.cmdCreateLink.Name = "cmdCreateLink"
    Me.cmdCreateLink.Size = New System.Drawing.Size(72, 24)
    Me.cmdCreateLink.TabIndex = 4
    Me.cmdCreateLink.Text = "&New Link"
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Location = New System.Drawing.Point(320, 8)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
    Me.cmdCancel.TabIndex = 3
    Me.cmdCancel.Text = "&Cancel"
    '
    'cmdOK
    '
    Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdOK.Location = New System.Drawing.Point(240, 8)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(72, 24)
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Text = "&OK"
    '
    'lblHeaderText
    '
    Appearance176.TextVAlignAsString = "Middle"
    Me.lblHeaderText.Appearance = Appearance176
    Me.lblHeaderText.Dock = System.Windows.Forms.DockStyle.Top
    Me.lblHeaderText.Location = New System.Drawing.Point(0, 0)
    Me.lblHeaderText.Name = "lblHeaderText"
    Me.lblHeaderText.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
    Me.lblHeaderText.Size = New System.Drawing.Size(400, 37)
    Me.lblHeaderText.TabIndex = 4
    Me.lblHeaderText.Text = "lblHeader"
    '
    'CimeraListControl1
    '
    Me.CimeraListControl1.AllowRefresh = True
    Me.CimeraListControl1.BackColor = System.Drawing.SystemColors.Control
    Me.CimeraListControl1.CimeraListControlBackColor = System.Drawing.SystemColors.Control
    Me.CimeraListControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.CimeraListControl1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
    Me.CimeraListControl1.HideItemsInFinalState = False
    Me.CimeraListControl1.Location = New System.Drawing.Point(0, 37)
    Me.CimeraListControl1.Name = "CimeraListControl1"
    Me.CimeraListControl1.Size = New System.Drawing.Size(400, 289)
    Me.CimeraListControl1.TabIndex = 6
    '
    'Form_Admin_SelectLNK
    '
    Me.AcceptButton = Me.cmdOK
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(400, 366)
    Me.Controls.Add(Me.CimeraListControl1)
    Me.Controls.Add(Me.lblHeaderText)
    Me.Controls.Add(Me.pnlButtons)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "Form_Admin_SelectLNK"
    Me.Text = "Select Link"
    Me.pnlButtons.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
