<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_User
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents mnuMain As BetterMenuStrip
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetPassword As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpNotes As System.Windows.Forms.GroupBox
    Friend WithEvents txtNotes As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents grpOrganisation As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtJobTitle As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDepartment As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents grpContact As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSendEmail As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtAddress As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPhone3 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtPhone1 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtPhone2 As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents grpIdentity As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As Infragistics.Win.UltraWinEditors.UltraTextEditor

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_User))
        Me.pnlGroupMembership = New System.Windows.Forms.Panel()
        Me.UserControl_Admin_MemberGroupRole1 = New ZalvaRen.Cimera.Controls.UserControl_Admin_MemberGroupRole()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtSurname = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtFirstName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtUserid = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtUserObjID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblAdministrator = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.grpNotes = New System.Windows.Forms.GroupBox()
        Me.txtNotes = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.grpOrganisation = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtJobTitle = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDepartment = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.grpContact = New System.Windows.Forms.GroupBox()
        Me.cmdSendEmail = New Infragistics.Win.Misc.UltraButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtAddress = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPhone3 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtEmail = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtPhone1 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtPhone2 = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.grpIdentity = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCompany = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.chkReadOnly = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.lblReadOnly = New System.Windows.Forms.Label()
        Me.chkCanLogon = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkAdmin = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.mnuMain = New BetterMenuStrip()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetPassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlGroupMembership.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirstName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserObjID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.grpNotes.SuspendLayout()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOrganisation.SuspendLayout()
        CType(Me.txtJobTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDepartment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpContact.SuspendLayout()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPhone3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPhone1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPhone2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpIdentity.SuspendLayout()
        CType(Me.txtCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkReadOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCanLogon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGroupMembership
        '
        Me.pnlGroupMembership.Controls.Add(Me.UserControl_Admin_MemberGroupRole1)
        Me.pnlGroupMembership.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGroupMembership.Location = New System.Drawing.Point(0, 383)
        Me.pnlGroupMembership.Name = "pnlGroupMembership"
        Me.pnlGroupMembership.Size = New System.Drawing.Size(865, 122)
        Me.pnlGroupMembership.TabIndex = 6
        '
        'UserControl_Admin_MemberGroupRole1
        '
        Me.UserControl_Admin_MemberGroupRole1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_MemberGroupRole1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UserControl_Admin_MemberGroupRole1.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_MemberGroupRole1.Name = "UserControl_Admin_MemberGroupRole1"
        Me.UserControl_Admin_MemberGroupRole1.Size = New System.Drawing.Size(865, 122)
        Me.UserControl_Admin_MemberGroupRole1.TabIndex = 4
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'txtSurname
        '
        Me.txtSurname.AlwaysInEditMode = True
        Me.txtSurname.Location = New System.Drawing.Point(95, 78)
        Me.txtSurname.Name = "txtSurname"
        Me.txtSurname.Size = New System.Drawing.Size(137, 21)
        Me.txtSurname.TabIndex = 2
        Me.txtSurname.Text = "txtSurname"
        Me.txtSurname.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'txtFirstName
        '
        Me.txtFirstName.AlwaysInEditMode = True
        Me.txtFirstName.Location = New System.Drawing.Point(95, 51)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(137, 21)
        Me.txtFirstName.TabIndex = 1
        Me.txtFirstName.Text = "txtFirstName"
        Me.txtFirstName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'txtUserid
        '
        Me.txtUserid.AlwaysInEditMode = True
        Me.txtUserid.Location = New System.Drawing.Point(95, 24)
        Me.txtUserid.Name = "txtUserid"
        Me.txtUserid.Size = New System.Drawing.Size(137, 21)
        Me.txtUserid.TabIndex = 0
        Me.txtUserid.Text = "txtUserid"
        Me.txtUserid.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'txtUserObjID
        '
        Me.txtUserObjID.Location = New System.Drawing.Point(360, 105)
        Me.txtUserObjID.Name = "txtUserObjID"
        Me.txtUserObjID.ReadOnly = True
        Me.txtUserObjID.Size = New System.Drawing.Size(93, 21)
        Me.txtUserObjID.TabIndex = 7
        Me.txtUserObjID.Text = "txtUserObjID"
        Me.txtUserObjID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'lblAdministrator
        '
        Me.lblAdministrator.Location = New System.Drawing.Point(248, 76)
        Me.lblAdministrator.Name = "lblAdministrator"
        Me.lblAdministrator.Size = New System.Drawing.Size(100, 24)
        Me.lblAdministrator.TabIndex = 0
        Me.lblAdministrator.Text = "Administrator"
        Me.lblAdministrator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 23)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Surname"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 23)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "First Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Userid"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(248, 103)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "User Object Id"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.SystemColors.Control
        Me.pnlHeader.Controls.Add(Me.grpNotes)
        Me.pnlHeader.Controls.Add(Me.grpOrganisation)
        Me.pnlHeader.Controls.Add(Me.grpContact)
        Me.pnlHeader.Controls.Add(Me.grpIdentity)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 24)
        Me.pnlHeader.MinimumSize = New System.Drawing.Size(865, 359)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(865, 359)
        Me.pnlHeader.TabIndex = 20
        '
        'grpNotes
        '
        Me.grpNotes.Controls.Add(Me.txtNotes)
        Me.grpNotes.Location = New System.Drawing.Point(473, 93)
        Me.grpNotes.Name = "grpNotes"
        Me.grpNotes.Size = New System.Drawing.Size(386, 260)
        Me.grpNotes.TabIndex = 3
        Me.grpNotes.TabStop = False
        Me.grpNotes.Text = "Notes"
        '
        'txtNotes
        '
        Me.txtNotes.AlwaysInEditMode = True
        Me.txtNotes.Location = New System.Drawing.Point(9, 21)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(371, 233)
        Me.txtNotes.TabIndex = 0
        Me.txtNotes.Text = "txtNotes"
        Me.txtNotes.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'grpOrganisation
        '
        Me.grpOrganisation.Controls.Add(Me.Label14)
        Me.grpOrganisation.Controls.Add(Me.txtJobTitle)
        Me.grpOrganisation.Controls.Add(Me.Label5)
        Me.grpOrganisation.Controls.Add(Me.txtDepartment)
        Me.grpOrganisation.Location = New System.Drawing.Point(473, 4)
        Me.grpOrganisation.Name = "grpOrganisation"
        Me.grpOrganisation.Size = New System.Drawing.Size(386, 83)
        Me.grpOrganisation.TabIndex = 2
        Me.grpOrganisation.TabStop = False
        Me.grpOrganisation.Text = "Organisation"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(83, 23)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Job Title"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJobTitle
        '
        Me.txtJobTitle.AlwaysInEditMode = True
        Me.txtJobTitle.Location = New System.Drawing.Point(95, 51)
        Me.txtJobTitle.Name = "txtJobTitle"
        Me.txtJobTitle.Size = New System.Drawing.Size(285, 21)
        Me.txtJobTitle.TabIndex = 1
        Me.txtJobTitle.Text = "txtJobTitle"
        Me.txtJobTitle.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 23)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Department"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDepartment
        '
        Me.txtDepartment.AlwaysInEditMode = True
        Me.txtDepartment.Location = New System.Drawing.Point(95, 23)
        Me.txtDepartment.Name = "txtDepartment"
        Me.txtDepartment.Size = New System.Drawing.Size(285, 21)
        Me.txtDepartment.TabIndex = 0
        Me.txtDepartment.Text = "txtDepartment"
        Me.txtDepartment.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'grpContact
        '
        Me.grpContact.Controls.Add(Me.cmdSendEmail)
        Me.grpContact.Controls.Add(Me.Label12)
        Me.grpContact.Controls.Add(Me.txtAddress)
        Me.grpContact.Controls.Add(Me.Label8)
        Me.grpContact.Controls.Add(Me.txtPhone3)
        Me.grpContact.Controls.Add(Me.Label9)
        Me.grpContact.Controls.Add(Me.Label10)
        Me.grpContact.Controls.Add(Me.Label11)
        Me.grpContact.Controls.Add(Me.txtEmail)
        Me.grpContact.Controls.Add(Me.txtPhone1)
        Me.grpContact.Controls.Add(Me.txtPhone2)
        Me.grpContact.Location = New System.Drawing.Point(6, 138)
        Me.grpContact.Name = "grpContact"
        Me.grpContact.Size = New System.Drawing.Size(462, 215)
        Me.grpContact.TabIndex = 1
        Me.grpContact.TabStop = False
        Me.grpContact.Text = "Contact Details"
        '
        'cmdSendEmail
        '
        Me.cmdSendEmail.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.cmdSendEmail.Location = New System.Drawing.Point(355, 19)
        Me.cmdSendEmail.Name = "cmdSendEmail"
        Me.cmdSendEmail.Size = New System.Drawing.Size(70, 23)
        Me.cmdSendEmail.TabIndex = 1
        Me.cmdSendEmail.Text = "Send Email"
        Me.cmdSendEmail.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 126)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 23)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Address"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddress
        '
        Me.txtAddress.AlwaysInEditMode = True
        Me.txtAddress.Location = New System.Drawing.Point(95, 127)
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddress.Size = New System.Drawing.Size(208, 82)
        Me.txtAddress.TabIndex = 5
        Me.txtAddress.Text = "txtAddress"
        Me.txtAddress.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 99)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 23)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Phone 3"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhone3
        '
        Me.txtPhone3.AlwaysInEditMode = True
        Me.txtPhone3.Location = New System.Drawing.Point(95, 100)
        Me.txtPhone3.Name = "txtPhone3"
        Me.txtPhone3.Size = New System.Drawing.Size(208, 21)
        Me.txtPhone3.TabIndex = 4
        Me.txtPhone3.Text = "txtPhone3"
        Me.txtPhone3.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 23)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Email"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 23)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Phone 1"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(83, 23)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Phone 2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmail
        '
        Me.txtEmail.AlwaysInEditMode = True
        Me.txtEmail.Location = New System.Drawing.Point(95, 19)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(253, 21)
        Me.txtEmail.TabIndex = 0
        Me.txtEmail.Text = "txtEmail"
        Me.txtEmail.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'txtPhone1
        '
        Me.txtPhone1.AlwaysInEditMode = True
        Me.txtPhone1.Location = New System.Drawing.Point(95, 46)
        Me.txtPhone1.Name = "txtPhone1"
        Me.txtPhone1.Size = New System.Drawing.Size(208, 21)
        Me.txtPhone1.TabIndex = 2
        Me.txtPhone1.Text = "txtPhone1"
        Me.txtPhone1.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'txtPhone2
        '
        Me.txtPhone2.AlwaysInEditMode = True
        Me.txtPhone2.Location = New System.Drawing.Point(95, 73)
        Me.txtPhone2.Name = "txtPhone2"
        Me.txtPhone2.Size = New System.Drawing.Size(208, 21)
        Me.txtPhone2.TabIndex = 3
        Me.txtPhone2.Text = "txtPhone2"
        Me.txtPhone2.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'grpIdentity
        '
        Me.grpIdentity.Controls.Add(Me.Label6)
        Me.grpIdentity.Controls.Add(Me.txtCompany)
        Me.grpIdentity.Controls.Add(Me.Label1)
        Me.grpIdentity.Controls.Add(Me.chkReadOnly)
        Me.grpIdentity.Controls.Add(Me.Label2)
        Me.grpIdentity.Controls.Add(Me.lblReadOnly)
        Me.grpIdentity.Controls.Add(Me.Label3)
        Me.grpIdentity.Controls.Add(Me.chkCanLogon)
        Me.grpIdentity.Controls.Add(Me.Label4)
        Me.grpIdentity.Controls.Add(Me.Label7)
        Me.grpIdentity.Controls.Add(Me.chkAdmin)
        Me.grpIdentity.Controls.Add(Me.txtUserObjID)
        Me.grpIdentity.Controls.Add(Me.txtUserid)
        Me.grpIdentity.Controls.Add(Me.lblAdministrator)
        Me.grpIdentity.Controls.Add(Me.txtFirstName)
        Me.grpIdentity.Controls.Add(Me.txtSurname)
        Me.grpIdentity.Location = New System.Drawing.Point(6, 3)
        Me.grpIdentity.Name = "grpIdentity"
        Me.grpIdentity.Size = New System.Drawing.Size(462, 133)
        Me.grpIdentity.TabIndex = 0
        Me.grpIdentity.TabStop = False
        Me.grpIdentity.Text = "Identity"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 23)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Company"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCompany
        '
        Me.txtCompany.AlwaysInEditMode = True
        Me.txtCompany.Location = New System.Drawing.Point(95, 105)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(137, 21)
        Me.txtCompany.TabIndex = 3
        Me.txtCompany.Text = "txtCompany"
        Me.txtCompany.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'chkReadOnly
        '
        Me.chkReadOnly.Location = New System.Drawing.Point(360, 50)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Size = New System.Drawing.Size(16, 23)
        Me.chkReadOnly.TabIndex = 5
        '
        'lblReadOnly
        '
        Me.lblReadOnly.Location = New System.Drawing.Point(248, 49)
        Me.lblReadOnly.Name = "lblReadOnly"
        Me.lblReadOnly.Size = New System.Drawing.Size(100, 25)
        Me.lblReadOnly.TabIndex = 9
        Me.lblReadOnly.Text = "Read only user"
        Me.lblReadOnly.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkCanLogon
        '
        Me.chkCanLogon.Location = New System.Drawing.Point(360, 23)
        Me.chkCanLogon.Name = "chkCanLogon"
        Me.chkCanLogon.Size = New System.Drawing.Size(16, 23)
        Me.chkCanLogon.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(248, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 24)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Logon allowed"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAdmin
        '
        Me.chkAdmin.Location = New System.Drawing.Point(360, 77)
        Me.chkAdmin.Name = "chkAdmin"
        Me.chkAdmin.Size = New System.Drawing.Size(16, 23)
        Me.chkAdmin.TabIndex = 6
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuApply, Me.mnuEdit, Me.mnuSetPassword})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(865, 24)
        Me.mnuMain.TabIndex = 21
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuSave
        '
        Me.mnuSave.Image = My.Resources.Resources.save
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(59, 20)
        Me.mnuSave.Text = "&Save"
        Me.mnuSave.ToolTipText = "Save and close"
        '
        'mnuApply
        '
        Me.mnuApply.Image = My.Resources.Resources.Apply
        Me.mnuApply.Name = "mnuApply"
        Me.mnuApply.Size = New System.Drawing.Size(66, 20)
        Me.mnuApply.Text = "&Apply"
        Me.mnuApply.ToolTipText = "Save and reopen in display mode"
        '
        'mnuEdit
        '
        Me.mnuEdit.Image = My.Resources.Resources.EditItem
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(55, 20)
        Me.mnuEdit.Text = "&Edit"
        Me.mnuEdit.ToolTipText = "Reopen in Edit mode"
        '
        'mnuSetPassword
        '
        Me.mnuSetPassword.Image = My.Resources.Resources.Key
        Me.mnuSetPassword.Name = "mnuSetPassword"
        Me.mnuSetPassword.Size = New System.Drawing.Size(104, 20)
        Me.mnuSetPassword.Text = "Set Password"
        '
        'Form_Admin_User
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(865, 505)
        Me.Controls.Add(Me.pnlGroupMembership)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(881, 543)
        Me.Name = "Form_Admin_User"
        Me.Text = "Manage User"
        Me.Controls.SetChildIndex(Me.mnuMain, 0)
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.pnlGroupMembership, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlGroupMembership.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirstName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserObjID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.grpNotes.ResumeLayout(False)
        Me.grpNotes.PerformLayout()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOrganisation.ResumeLayout(False)
        Me.grpOrganisation.PerformLayout()
        CType(Me.txtJobTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDepartment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpContact.ResumeLayout(False)
        Me.grpContact.PerformLayout()
        CType(Me.txtAddress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPhone3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPhone1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPhone2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpIdentity.ResumeLayout(False)
        Me.grpIdentity.PerformLayout()
        CType(Me.txtCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkReadOnly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCanLogon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents txtSurname As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFirstName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtUserid As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtUserObjID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents chkAdmin As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UserControl_Admin_MemberGroupRole1 As UserControl_Admin_MemberGroupRole
    Friend WithEvents pnlGroupMembership As Panel
    Friend WithEvents pnlHeader As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents chkReadOnly As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblAdministrator As Label
    Friend WithEvents lblReadOnly As Label
    Friend WithEvents chkCanLogon As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class
