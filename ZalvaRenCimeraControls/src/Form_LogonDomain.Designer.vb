Partial Class Form_LogonDomain
    Inherits Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdLogon As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdChangeServer As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtUserid As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtPassword As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlDB As System.Windows.Forms.Panel
    Friend WithEvents pnlUser As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_LogonDomain))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdLogon = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.pnlDB = New System.Windows.Forms.Panel()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.cmdChangeServer = New Infragistics.Win.Misc.UltraButton()
        Me.txtPassword = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtUserid = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.pnlUser = New System.Windows.Forms.Panel()
        Me.pnlDB.SuspendLayout()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.pnlUser.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Userid"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(40, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Password"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdLogon
        '
        Me.cmdLogon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLogon.Location = New System.Drawing.Point(136, 8)
        Me.cmdLogon.Name = "cmdLogon"
        Me.cmdLogon.Size = New System.Drawing.Size(72, 24)
        Me.cmdLogon.TabIndex = 32
        Me.cmdLogon.Text = "&Logon"
        Me.cmdLogon.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(216, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 33
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'pnlDB
        '
        Me.pnlDB.Controls.Add(Me.txtServer)
        Me.pnlDB.Controls.Add(Me.cmdChangeServer)
        Me.pnlDB.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDB.Location = New System.Drawing.Point(0, 0)
        Me.pnlDB.Name = "pnlDB"
        Me.pnlDB.Size = New System.Drawing.Size(298, 40)
        Me.pnlDB.TabIndex = 1
        '
        'txtServer
        '
        Me.txtServer.BackColor = System.Drawing.SystemColors.Control
        Me.txtServer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtServer.Location = New System.Drawing.Point(8, 14)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(200, 15)
        Me.txtServer.TabIndex = 7
        Me.txtServer.TabStop = False
        Me.txtServer.Text = "txtServer"
        '
        'cmdChangeServer
        '
        Me.cmdChangeServer.Location = New System.Drawing.Point(216, 9)
        Me.cmdChangeServer.Name = "cmdChangeServer"
        Me.cmdChangeServer.Size = New System.Drawing.Size(72, 24)
        Me.cmdChangeServer.TabIndex = 11
        Me.cmdChangeServer.Text = "C&hange..."
        Me.cmdChangeServer.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(112, 43)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(176, 21)
        Me.txtPassword.TabIndex = 22
        Me.txtPassword.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'txtUserid
        '
        Me.txtUserid.Location = New System.Drawing.Point(112, 9)
        Me.txtUserid.Name = "txtUserid"
        Me.txtUserid.Size = New System.Drawing.Size(176, 21)
        Me.txtUserid.TabIndex = 21
        Me.txtUserid.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdLogon)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 112)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(298, 40)
        Me.pnlButtons.TabIndex = 30
        '
        'pnlUser
        '
        Me.pnlUser.Controls.Add(Me.Label2)
        Me.pnlUser.Controls.Add(Me.txtPassword)
        Me.pnlUser.Controls.Add(Me.Label1)
        Me.pnlUser.Controls.Add(Me.txtUserid)
        Me.pnlUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUser.Location = New System.Drawing.Point(0, 40)
        Me.pnlUser.Name = "pnlUser"
        Me.pnlUser.Size = New System.Drawing.Size(298, 72)
        Me.pnlUser.TabIndex = 20
        '
        'Form_LogonDomain
        '
        Me.AcceptButton = Me.cmdLogon
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(298, 152)
        Me.Controls.Add(Me.pnlUser)
        Me.Controls.Add(Me.pnlDB)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_LogonDomain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cimera Logon"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlDB, 0)
        Me.Controls.SetChildIndex(Me.pnlUser, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlDB.ResumeLayout(False)
        Me.pnlDB.PerformLayout()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlUser.ResumeLayout(False)
        Me.pnlUser.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
