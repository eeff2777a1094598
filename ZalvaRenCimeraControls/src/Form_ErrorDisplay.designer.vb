<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_ErrorDisplay
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlMessages As System.Windows.Forms.Panel
    Friend WithEvents txtMsgText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtErrorDiag As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtMsgId As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtIssuer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtReason As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtRC As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cmdShowFull As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlExtended As System.Windows.Forms.Panel
    Friend WithEvents grpMsgInfo As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents lblMsgHelp As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ErrorDisplay))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.pnlMessages = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCopyToFile = New Infragistics.Win.Misc.UltraButton()
        Me.lblMsgHelp = New System.Windows.Forms.Label()
        Me.cmdShowFull = New Infragistics.Win.Misc.UltraButton()
        Me.pnlExtended = New System.Windows.Forms.Panel()
        Me.grpMsgInfo = New System.Windows.Forms.GroupBox()
        Me.txtReason = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtRC = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgId = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtIssuer = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtErrorDiag = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMsgText = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlTop.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlExtended.SuspendLayout()
        Me.grpMsgInfo.SuspendLayout()
        CType(Me.txtReason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMsgId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIssuer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtErrorDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMsgText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.pnlMessages)
        Me.pnlTop.Controls.Add(Me.pnlButtons)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.MinimumSize = New System.Drawing.Size(0, 142)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(4, 4, 4, 0)
        Me.pnlTop.Size = New System.Drawing.Size(568, 166)
        Me.pnlTop.TabIndex = 3
        '
        'pnlMessages
        '
        Me.pnlMessages.AutoScroll = True
        Me.pnlMessages.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.pnlMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMessages.Location = New System.Drawing.Point(4, 4)
        Me.pnlMessages.Name = "pnlMessages"
        Me.pnlMessages.Size = New System.Drawing.Size(560, 122)
        Me.pnlMessages.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClose)
        Me.pnlButtons.Controls.Add(Me.cmdCopyToFile)
        Me.pnlButtons.Controls.Add(Me.lblMsgHelp)
        Me.pnlButtons.Controls.Add(Me.cmdShowFull)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(4, 126)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(560, 40)
        Me.pnlButtons.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdClose.Location = New System.Drawing.Point(482, 9)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Close"
        '
        'cmdCopyToFile
        '
        Appearance1.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        Me.cmdCopyToFile.Appearance = Appearance1
        Me.cmdCopyToFile.ButtonStyle = CType(23, Infragistics.Win.UIElementButtonStyle)
        Me.cmdCopyToFile.Location = New System.Drawing.Point(4, 8)
        Me.cmdCopyToFile.Name = "cmdCopyToFile"
        Me.cmdCopyToFile.Size = New System.Drawing.Size(24, 24)
        Me.cmdCopyToFile.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cmdCopyToFile, "Copy all the message information into a text file and display it.")
        Me.cmdCopyToFile.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblMsgHelp
        '
        Me.lblMsgHelp.Location = New System.Drawing.Point(43, 6)
        Me.lblMsgHelp.Name = "lblMsgHelp"
        Me.lblMsgHelp.Size = New System.Drawing.Size(278, 28)
        Me.lblMsgHelp.TabIndex = 4
        Me.lblMsgHelp.Text = "Click on a message in the list above for full details"
        Me.lblMsgHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMsgHelp.Visible = False
        '
        'cmdShowFull
        '
        Me.cmdShowFull.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdShowFull.Location = New System.Drawing.Point(404, 9)
        Me.cmdShowFull.Name = "cmdShowFull"
        Me.cmdShowFull.Size = New System.Drawing.Size(72, 24)
        Me.cmdShowFull.TabIndex = 2
        Me.cmdShowFull.Text = SHOW_MORE_TEXT
        '
        'pnlExtended
        '
        Me.pnlExtended.AutoScroll = True
        Me.pnlExtended.AutoScrollMinSize = New System.Drawing.Size(0, 220)
        Me.pnlExtended.Controls.Add(Me.grpMsgInfo)
        Me.pnlExtended.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlExtended.Location = New System.Drawing.Point(0, 169)
        Me.pnlExtended.Name = "pnlExtended"
        Me.pnlExtended.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.pnlExtended.Size = New System.Drawing.Size(568, 242)
        Me.pnlExtended.TabIndex = 2
        '
        'grpMsgInfo
        '
        Me.grpMsgInfo.BackColor = System.Drawing.SystemColors.Control
        Me.grpMsgInfo.Controls.Add(Me.txtReason)
        Me.grpMsgInfo.Controls.Add(Me.txtRC)
        Me.grpMsgInfo.Controls.Add(Me.txtMsgId)
        Me.grpMsgInfo.Controls.Add(Me.txtIssuer)
        Me.grpMsgInfo.Controls.Add(Me.Label2)
        Me.grpMsgInfo.Controls.Add(Me.txtErrorDiag)
        Me.grpMsgInfo.Controls.Add(Me.txtMsgText)
        Me.grpMsgInfo.Controls.Add(Me.Label7)
        Me.grpMsgInfo.Controls.Add(Me.Label8)
        Me.grpMsgInfo.Controls.Add(Me.Label6)
        Me.grpMsgInfo.Controls.Add(Me.Label5)
        Me.grpMsgInfo.Controls.Add(Me.Label4)
        Me.grpMsgInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMsgInfo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMsgInfo.Location = New System.Drawing.Point(0, 5)
        Me.grpMsgInfo.Name = "grpMsgInfo"
        Me.grpMsgInfo.Size = New System.Drawing.Size(568, 237)
        Me.grpMsgInfo.TabIndex = 8
        Me.grpMsgInfo.TabStop = False
        Me.grpMsgInfo.Text = "Selected Message:"
        '
        'txtReason
        '
        Me.txtReason.AlwaysInEditMode = True
        Appearance2.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance2.TextHAlignAsString = "Center"
        Me.txtReason.Appearance = Appearance2
        Me.txtReason.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtReason.Location = New System.Drawing.Point(331, 21)
        Me.txtReason.Name = "txtReason"
        Me.txtReason.ReadOnly = True
        Me.txtReason.Size = New System.Drawing.Size(24, 24)
        Me.txtReason.TabIndex = 2
        Me.txtReason.Text = "txtReason"
        '
        'txtRC
        '
        Me.txtRC.AlwaysInEditMode = True
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.TextHAlignAsString = "Center"
        Me.txtRC.Appearance = Appearance3
        Me.txtRC.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtRC.Location = New System.Drawing.Point(216, 21)
        Me.txtRC.Name = "txtRC"
        Me.txtRC.ReadOnly = True
        Me.txtRC.Size = New System.Drawing.Size(24, 24)
        Me.txtRC.TabIndex = 1
        Me.txtRC.Text = "txtRC"
        '
        'txtMsgId
        '
        Me.txtMsgId.AlwaysInEditMode = True
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMsgId.Appearance = Appearance4
        Me.txtMsgId.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMsgId.Location = New System.Drawing.Point(63, 21)
        Me.txtMsgId.Name = "txtMsgId"
        Me.txtMsgId.ReadOnly = True
        Me.txtMsgId.Size = New System.Drawing.Size(64, 24)
        Me.txtMsgId.TabIndex = 0
        Me.txtMsgId.Text = "txtMsgId"
        '
        'txtIssuer
        '
        Me.txtIssuer.AlwaysInEditMode = True
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtIssuer.Appearance = Appearance5
        Me.txtIssuer.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtIssuer.Location = New System.Drawing.Point(63, 109)
        Me.txtIssuer.Name = "txtIssuer"
        Me.txtIssuer.ReadOnly = True
        Me.txtIssuer.Size = New System.Drawing.Size(371, 24)
        Me.txtIssuer.TabIndex = 4
        Me.txtIssuer.Text = "txtIssuer"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 23)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Diagnostics:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtErrorDiag
        '
        Me.txtErrorDiag.AlwaysInEditMode = True
        Me.txtErrorDiag.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtErrorDiag.Appearance = Appearance6
        Me.txtErrorDiag.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtErrorDiag.Location = New System.Drawing.Point(6, 158)
        Me.txtErrorDiag.Multiline = True
        Me.txtErrorDiag.Name = "txtErrorDiag"
        Me.txtErrorDiag.ReadOnly = True
        Me.txtErrorDiag.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorDiag.Size = New System.Drawing.Size(556, 73)
        Me.txtErrorDiag.TabIndex = 5
        Me.txtErrorDiag.Text = "txtErrorDiag"
        '
        'txtMsgText
        '
        Me.txtMsgText.AlwaysInEditMode = True
        Me.txtMsgText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMsgText.Appearance = Appearance7
        Me.txtMsgText.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtMsgText.Location = New System.Drawing.Point(63, 49)
        Me.txtMsgText.Multiline = True
        Me.txtMsgText.Name = "txtMsgText"
        Me.txtMsgText.ReadOnly = True
        Me.txtMsgText.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMsgText.Size = New System.Drawing.Size(499, 56)
        Me.txtMsgText.TabIndex = 3
        Me.txtMsgText.Text = "txtMsgText"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 23)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Text:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 109)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 23)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Issuer:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(255, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 23)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Reason code:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(142, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 23)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Return code:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 23)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "ID:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 166)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(568, 3)
        Me.Splitter1.TabIndex = 13
        Me.Splitter1.TabStop = False
        '
        'Form_ErrorDisplay
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(568, 411)
        Me.Controls.Add(Me.pnlExtended)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(584, 180)
        Me.Name = "Form_ErrorDisplay"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cimera"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.Splitter1, 0)
        Me.Controls.SetChildIndex(Me.pnlExtended, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlExtended.ResumeLayout(False)
        Me.grpMsgInfo.ResumeLayout(False)
        Me.grpMsgInfo.PerformLayout()
        CType(Me.txtReason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMsgId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIssuer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtErrorDiag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMsgText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents cmdCopyToFile As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
