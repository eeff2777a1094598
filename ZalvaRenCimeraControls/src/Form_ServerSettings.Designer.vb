<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_ServerSettings

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpMode As System.Windows.Forms.GroupBox
    Friend WithEvents optLocal As System.Windows.Forms.RadioButton
    Friend WithEvents optServer As System.Windows.Forms.RadioButton
    Friend WithEvents grpServers As System.Windows.Forms.GroupBox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents lblUpdate As System.Windows.Forms.Label
    Friend WithEvents lblQuery As System.Windows.Forms.Label
    Friend WithEvents lblIndex As System.Windows.Forms.Label
    Friend WithEvents lblReporting As System.Windows.Forms.Label
    Friend WithEvents txtUpdateServer As System.Windows.Forms.TextBox
    Friend WithEvents txtQueryServer As System.Windows.Forms.TextBox
    Friend WithEvents txtIndexServer As System.Windows.Forms.TextBox
    Friend WithEvents txtReportingServer As System.Windows.Forms.TextBox
    Friend WithEvents txtUpdatePort As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtQueryPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtIndexPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtReportingPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdConnect As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grpMode = New System.Windows.Forms.GroupBox()
        Me.optLocal = New System.Windows.Forms.RadioButton()
        Me.optServer = New System.Windows.Forms.RadioButton()
        Me.grpServers = New System.Windows.Forms.GroupBox()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.lblQuery = New System.Windows.Forms.Label()
        Me.lblIndex = New System.Windows.Forms.Label()
        Me.lblReporting = New System.Windows.Forms.Label()
        Me.txtUpdateServer = New System.Windows.Forms.TextBox()
        Me.txtQueryServer = New System.Windows.Forms.TextBox()
        Me.txtIndexServer = New System.Windows.Forms.TextBox()
        Me.txtReportingServer = New System.Windows.Forms.TextBox()
        Me.txtUpdatePort = New System.Windows.Forms.NumericUpDown()
        Me.txtQueryPort = New System.Windows.Forms.NumericUpDown()
        Me.txtIndexPort = New System.Windows.Forms.NumericUpDown()
        Me.txtReportingPort = New System.Windows.Forms.NumericUpDown()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdConnect = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.grpMode.SuspendLayout()
        Me.grpServers.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMode
        '
        Me.grpMode.Controls.Add(Me.optLocal)
        Me.grpMode.Controls.Add(Me.optServer)
        Me.grpMode.Location = New System.Drawing.Point(12, 8)
        Me.grpMode.Name = "grpMode"
        Me.grpMode.Size = New System.Drawing.Size(400, 70)
        Me.grpMode.TabIndex = 0
        Me.grpMode.TabStop = False
        Me.grpMode.Text = "Mode"
        '
        'optLocal
        '
        Me.optLocal.Location = New System.Drawing.Point(12, 18)
        Me.optLocal.Name = "optLocal"
        Me.optLocal.Size = New System.Drawing.Size(370, 22)
        Me.optLocal.TabIndex = 0
        Me.optLocal.Text = "Single-user mode with local database"
        '
        'optServer
        '
        Me.optServer.Location = New System.Drawing.Point(12, 42)
        Me.optServer.Name = "optServer"
        Me.optServer.Size = New System.Drawing.Size(370, 22)
        Me.optServer.TabIndex = 1
        Me.optServer.Text = "Connect to servers"
        '
        'grpServers
        '
        Me.grpServers.Controls.Add(Me.lblServer)
        Me.grpServers.Controls.Add(Me.lblPort)
        Me.grpServers.Controls.Add(Me.lblUpdate)
        Me.grpServers.Controls.Add(Me.txtUpdateServer)
        Me.grpServers.Controls.Add(Me.txtUpdatePort)
        Me.grpServers.Controls.Add(Me.lblQuery)
        Me.grpServers.Controls.Add(Me.txtQueryServer)
        Me.grpServers.Controls.Add(Me.txtQueryPort)
        Me.grpServers.Controls.Add(Me.lblIndex)
        Me.grpServers.Controls.Add(Me.txtIndexServer)
        Me.grpServers.Controls.Add(Me.txtIndexPort)
        Me.grpServers.Controls.Add(Me.lblReporting)
        Me.grpServers.Controls.Add(Me.txtReportingServer)
        Me.grpServers.Controls.Add(Me.txtReportingPort)
        Me.grpServers.Location = New System.Drawing.Point(12, 84)
        Me.grpServers.Name = "grpServers"
        Me.grpServers.Size = New System.Drawing.Size(400, 150)
        Me.grpServers.TabIndex = 1
        Me.grpServers.TabStop = False
        Me.grpServers.Text = "Servers"
        '
        'lblServer
        '
        Me.lblServer.Location = New System.Drawing.Point(110, 16)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(180, 16)
        Me.lblServer.Text = "Server"
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(300, 16)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(80, 16)
        Me.lblPort.Text = "Port"
        '
        'lblUpdate
        '
        Me.lblUpdate.Location = New System.Drawing.Point(10, 38)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(96, 18)
        Me.lblUpdate.Text = "Update server"
        '
        'txtUpdateServer
        '
        Me.txtUpdateServer.Location = New System.Drawing.Point(110, 35)
        Me.txtUpdateServer.MaxLength = 255
        Me.txtUpdateServer.Name = "txtUpdateServer"
        Me.txtUpdateServer.Size = New System.Drawing.Size(180, 20)
        Me.txtUpdateServer.TabIndex = 0
        '
        'txtUpdatePort
        '
        Me.txtUpdatePort.Location = New System.Drawing.Point(300, 35)
        Me.txtUpdatePort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtUpdatePort.Name = "txtUpdatePort"
        Me.txtUpdatePort.Size = New System.Drawing.Size(80, 20)
        Me.txtUpdatePort.TabIndex = 1
        '
        'lblQuery
        '
        Me.lblQuery.Location = New System.Drawing.Point(10, 64)
        Me.lblQuery.Name = "lblQuery"
        Me.lblQuery.Size = New System.Drawing.Size(96, 18)
        Me.lblQuery.Text = "Query server"
        '
        'txtQueryServer
        '
        Me.txtQueryServer.Location = New System.Drawing.Point(110, 61)
        Me.txtQueryServer.MaxLength = 255
        Me.txtQueryServer.Name = "txtQueryServer"
        Me.txtQueryServer.Size = New System.Drawing.Size(180, 20)
        Me.txtQueryServer.TabIndex = 2
        '
        'txtQueryPort
        '
        Me.txtQueryPort.Location = New System.Drawing.Point(300, 61)
        Me.txtQueryPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtQueryPort.Name = "txtQueryPort"
        Me.txtQueryPort.Size = New System.Drawing.Size(80, 20)
        Me.txtQueryPort.TabIndex = 3
        '
        'lblIndex
        '
        Me.lblIndex.Location = New System.Drawing.Point(10, 90)
        Me.lblIndex.Name = "lblIndex"
        Me.lblIndex.Size = New System.Drawing.Size(96, 18)
        Me.lblIndex.Text = "Index server"
        '
        'txtIndexServer
        '
        Me.txtIndexServer.Location = New System.Drawing.Point(110, 87)
        Me.txtIndexServer.MaxLength = 255
        Me.txtIndexServer.Name = "txtIndexServer"
        Me.txtIndexServer.Size = New System.Drawing.Size(180, 20)
        Me.txtIndexServer.TabIndex = 4
        '
        'txtIndexPort
        '
        Me.txtIndexPort.Location = New System.Drawing.Point(300, 87)
        Me.txtIndexPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtIndexPort.Name = "txtIndexPort"
        Me.txtIndexPort.Size = New System.Drawing.Size(80, 20)
        Me.txtIndexPort.TabIndex = 5
        '
        'lblReporting
        '
        Me.lblReporting.Location = New System.Drawing.Point(10, 116)
        Me.lblReporting.Name = "lblReporting"
        Me.lblReporting.Size = New System.Drawing.Size(96, 18)
        Me.lblReporting.Text = "Reporting server"
        '
        'txtReportingServer
        '
        Me.txtReportingServer.Location = New System.Drawing.Point(110, 113)
        Me.txtReportingServer.MaxLength = 255
        Me.txtReportingServer.Name = "txtReportingServer"
        Me.txtReportingServer.Size = New System.Drawing.Size(180, 20)
        Me.txtReportingServer.TabIndex = 6
        '
        'txtReportingPort
        '
        Me.txtReportingPort.Location = New System.Drawing.Point(300, 113)
        Me.txtReportingPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtReportingPort.Name = "txtReportingPort"
        Me.txtReportingPort.Size = New System.Drawing.Size(80, 20)
        Me.txtReportingPort.TabIndex = 7
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdConnect)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 242)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(424, 40)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdConnect
        '
        Me.cmdConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdConnect.Location = New System.Drawing.Point(256, 8)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.Size = New System.Drawing.Size(76, 24)
        Me.cmdConnect.TabIndex = 0
        Me.cmdConnect.Text = "C&onnect"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(338, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(76, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'Form_ServerSettings
        '
        Me.AcceptButton = Me.cmdConnect
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(424, 282)
        Me.Controls.Add(Me.grpMode)
        Me.Controls.Add(Me.grpServers)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_ServerSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Server Settings"
        Me.grpMode.ResumeLayout(False)
        Me.grpServers.ResumeLayout(False)
        Me.grpServers.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
