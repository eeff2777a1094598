<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_DataLoader
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Friend WithEvents cboLogLevel As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents chkIgnoreExisting As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowse As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdLoad As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdValidate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdTemplate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkPreserveLog As System.Windows.Forms.CheckBox

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtFilepath As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtMessages As System.Windows.Forms.TextBox
    Friend WithEvents FileBrowser As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkContinueAfterFailure As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DataLoader))
        Me.txtFilepath = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdTemplate = New Infragistics.Win.Misc.UltraButton()
        Me.cmdBrowse = New Infragistics.Win.Misc.UltraButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmdLoad = New Infragistics.Win.Misc.UltraButton()
        Me.cmdValidate = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkPreserveLog = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboLogLevel = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkContinueAfterFailure = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreExisting = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtMessages = New System.Windows.Forms.TextBox()
        Me.FileBrowser = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.cboLogLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'HiddenCancelButton
        '
        Me.HiddenCancelButton.Location = New System.Drawing.Point(0, -35)
        Me.HiddenCancelButton.Size = New System.Drawing.Size(145, 27)
        '
        'txtFilepath
        '
        Me.txtFilepath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilepath.Location = New System.Drawing.Point(65, 9)
        Me.txtFilepath.Name = "txtFilepath"
        Me.txtFilepath.Size = New System.Drawing.Size(390, 22)
        Me.txtFilepath.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdTemplate)
        Me.Panel1.Controls.Add(Me.cmdBrowse)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.txtFilepath)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(598, 123)
        Me.Panel1.TabIndex = 2
        '
        'cmdTemplate
        '
        Me.cmdTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTemplate.Location = New System.Drawing.Point(522, 8)
        Me.cmdTemplate.Name = "cmdTemplate"
        Me.cmdTemplate.Size = New System.Drawing.Size(68, 24)
        Me.cmdTemplate.TabIndex = 2
        Me.cmdTemplate.Text = "Template"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(461, 8)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(56, 24)
        Me.cmdBrowse.TabIndex = 1
        Me.cmdBrowse.Text = "Browse"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "CSV File"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cmdLoad)
        Me.GroupBox3.Controls.Add(Me.cmdValidate)
        Me.GroupBox3.Location = New System.Drawing.Point(510, 37)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(80, 82)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Actions"
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(8, 53)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(64, 23)
        Me.cmdLoad.TabIndex = 1
        Me.cmdLoad.Text = "Load"
        '
        'cmdValidate
        '
        Me.cmdValidate.Location = New System.Drawing.Point(8, 23)
        Me.cmdValidate.Name = "cmdValidate"
        Me.cmdValidate.Size = New System.Drawing.Size(64, 23)
        Me.cmdValidate.TabIndex = 0
        Me.cmdValidate.Text = "Validate"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkPreserveLog)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cboLogLevel)
        Me.GroupBox2.Location = New System.Drawing.Point(168, 37)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(152, 82)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Logging"
        '
        'chkPreserveLog
        '
        Me.chkPreserveLog.Location = New System.Drawing.Point(9, 50)
        Me.chkPreserveLog.Name = "chkPreserveLog"
        Me.chkPreserveLog.Size = New System.Drawing.Size(95, 26)
        Me.chkPreserveLog.TabIndex = 1
        Me.chkPreserveLog.Text = "Preserve Log"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Log Level"
        '
        'cboLogLevel
        '
        Me.cboLogLevel.Location = New System.Drawing.Point(71, 23)
        Me.cboLogLevel.Name = "cboLogLevel"
        Me.cboLogLevel.Size = New System.Drawing.Size(73, 24)
        Me.cboLogLevel.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkContinueAfterFailure)
        Me.GroupBox1.Controls.Add(Me.chkIgnoreExisting)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(154, 82)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'chkContinueAfterFailure
        '
        Me.chkContinueAfterFailure.Location = New System.Drawing.Point(6, 20)
        Me.chkContinueAfterFailure.Name = "chkContinueAfterFailure"
        Me.chkContinueAfterFailure.Size = New System.Drawing.Size(144, 26)
        Me.chkContinueAfterFailure.TabIndex = 0
        Me.chkContinueAfterFailure.Text = "Continue after failure"
        '
        'chkIgnoreExisting
        '
        Me.chkIgnoreExisting.Location = New System.Drawing.Point(6, 50)
        Me.chkIgnoreExisting.Name = "chkIgnoreExisting"
        Me.chkIgnoreExisting.Size = New System.Drawing.Size(144, 26)
        Me.chkIgnoreExisting.TabIndex = 1
        Me.chkIgnoreExisting.Text = "Ignore existing items"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtMessages)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 123)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(598, 199)
        Me.Panel2.TabIndex = 9
        '
        'txtMessages
        '
        Me.txtMessages.BackColor = System.Drawing.Color.White
        Me.txtMessages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessages.Location = New System.Drawing.Point(0, 0)
        Me.txtMessages.MaxLength = 0
        Me.txtMessages.Multiline = True
        Me.txtMessages.Name = "txtMessages"
        Me.txtMessages.ReadOnly = True
        Me.txtMessages.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMessages.Size = New System.Drawing.Size(598, 199)
        Me.txtMessages.TabIndex = 0
        '
        'FileBrowser
        '
        '
        'Form_DataLoader
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(598, 322)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(432, 250)
        Me.Name = "Form_DataLoader"
        Me.Text = "Data Loader"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.cboLogLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
