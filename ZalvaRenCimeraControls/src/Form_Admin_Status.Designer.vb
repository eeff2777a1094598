<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Admin_Status
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtObjID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdUpdateMode As Infragistics.Win.Misc.UltraButton
    Friend WithEvents chkStatic As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkWorkflow As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkChange As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents chkFinal As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cmdXML As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblStatusDesc As Infragistics.Win.Misc.UltraLabel
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_Status))
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdUpdateMode = New Infragistics.Win.Misc.UltraButton
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.cmdXML = New Infragistics.Win.Misc.UltraButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtDescription = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtObjID = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblStatusDesc = New Infragistics.Win.Misc.UltraLabel
        Me.chkFinal = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkChange = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkWorkflow = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.chkStatic = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlButtons.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.chkFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWorkflow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkStatic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdUpdateMode)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Controls.Add(Me.cmdXML)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 216)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(576, 40)
        Me.pnlButtons.TabIndex = 10
        '
        'cmdUpdateMode
        '
        Me.cmdUpdateMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateMode.Location = New System.Drawing.Point(88, 8)
        Me.cmdUpdateMode.Name = "cmdUpdateMode"
        Me.cmdUpdateMode.Size = New System.Drawing.Size(72, 24)
        Me.cmdUpdateMode.TabIndex = 3
        Me.cmdUpdateMode.Text = "&Update"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(496, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(408, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'cmdXML
        '
        Me.cmdXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdXML.Location = New System.Drawing.Point(8, 8)
        Me.cmdXML.Name = "cmdXML"
        Me.cmdXML.Size = New System.Drawing.Size(72, 24)
        Me.cmdXML.TabIndex = 16
        Me.cmdXML.Text = "View XML"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'txtDescription
        '
        Me.txtDescription.AlwaysInEditMode = True
        Appearance1.BackColor = System.Drawing.Color.White
        Appearance1.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.txtDescription.Appearance = Appearance1
        Me.txtDescription.BackColor = System.Drawing.Color.White
        Me.txtDescription.Location = New System.Drawing.Point(120, 80)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(432, 40)
        Me.txtDescription.TabIndex = 4
        Me.txtDescription.Text = "txtDescription"
        Me.txtDescription.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.ToolTip1.SetToolTip(Me.txtDescription, "Optional. A description of the Status")
        '
        'txtName
        '
        Appearance4.BackColor = System.Drawing.Color.White
        Appearance4.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.txtName.Appearance = Appearance4
        Me.txtName.BackColor = System.Drawing.Color.White
        Me.txtName.Location = New System.Drawing.Point(120, 56)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(280, 21)
        Me.txtName.TabIndex = 3
        Me.txtName.Text = "txtName"
        Me.txtName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.ToolTip1.SetToolTip(Me.txtName, "Presented name of the Status")
        '
        'txtObjID
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Appearance5.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.txtObjID.Appearance = Appearance5
        Me.txtObjID.BackColor = System.Drawing.Color.White
        Me.txtObjID.Location = New System.Drawing.Point(120, 32)
        Me.txtObjID.Name = "txtObjID"
        Me.txtObjID.Size = New System.Drawing.Size(280, 21)
        Me.txtObjID.TabIndex = 1
        Me.txtObjID.Text = "txtObjID"
        Me.txtObjID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Description"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Status Object Id"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.lblStatusDesc)
        Me.pnlTop.Controls.Add(Me.chkFinal)
        Me.pnlTop.Controls.Add(Me.chkChange)
        Me.pnlTop.Controls.Add(Me.chkWorkflow)
        Me.pnlTop.Controls.Add(Me.chkStatic)
        Me.pnlTop.Controls.Add(Me.txtDescription)
        Me.pnlTop.Controls.Add(Me.txtName)
        Me.pnlTop.Controls.Add(Me.txtObjID)
        Me.pnlTop.Controls.Add(Me.Label4)
        Me.pnlTop.Controls.Add(Me.Label3)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(576, 216)
        Me.pnlTop.TabIndex = 20
        '
        'lblStatusDesc
        '
        Me.lblStatusDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStatusDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblStatusDesc.Name = "lblStatusDesc"
        Me.lblStatusDesc.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.lblStatusDesc.Size = New System.Drawing.Size(576, 24)
        Me.lblStatusDesc.TabIndex = 16
        Me.lblStatusDesc.Text = "lblStatusDesc"
        '
        'chkFinal
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Appearance2.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.chkFinal.Appearance = Appearance2
        Me.chkFinal.BackColor = System.Drawing.Color.White
        Me.chkFinal.BackColorInternal = System.Drawing.Color.White
        Me.chkFinal.Location = New System.Drawing.Point(120, 144)
        Me.chkFinal.Name = "chkFinal"
        Me.chkFinal.Size = New System.Drawing.Size(400, 20)
        Me.chkFinal.TabIndex = 15
        Me.chkFinal.Text = "Final.  Indicates that the Item is in a final state in it's Lifecycle."
        '
        'chkChange
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Appearance3.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.chkChange.Appearance = Appearance3
        Me.chkChange.BackColor = System.Drawing.Color.White
        Me.chkChange.BackColorInternal = System.Drawing.Color.White
        Me.chkChange.Location = New System.Drawing.Point(120, 128)
        Me.chkChange.Name = "chkChange"
        Me.chkChange.Size = New System.Drawing.Size(392, 20)
        Me.chkChange.TabIndex = 14
        Me.chkChange.Text = "Change.  Items in this state can be used as an agent for change/Reason."
        '
        'chkWorkflow
        '
        Appearance7.BackColor = System.Drawing.Color.White
        Appearance7.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.chkWorkflow.Appearance = Appearance7
        Me.chkWorkflow.BackColor = System.Drawing.Color.White
        Me.chkWorkflow.BackColorInternal = System.Drawing.Color.White
        Me.chkWorkflow.Location = New System.Drawing.Point(120, 177)
        Me.chkWorkflow.Name = "chkWorkflow"
        Me.chkWorkflow.Size = New System.Drawing.Size(400, 20)
        Me.chkWorkflow.TabIndex = 13
        Me.chkWorkflow.Text = "Workflow.  Items with this status can be assigned to Groups and Users."
        '
        'chkStatic
        '
        Appearance8.BackColor = System.Drawing.Color.White
        Appearance8.BackColorDisabled = System.Drawing.Color.WhiteSmoke
        Me.chkStatic.Appearance = Appearance8
        Me.chkStatic.BackColor = System.Drawing.Color.White
        Me.chkStatic.BackColorInternal = System.Drawing.Color.White
        Me.chkStatic.Location = New System.Drawing.Point(120, 161)
        Me.chkStatic.Name = "chkStatic"
        Me.chkStatic.Size = New System.Drawing.Size(392, 20)
        Me.chkStatic.TabIndex = 12
        Me.chkStatic.Text = "Static.  Items in this state cannot be changed. Not implemented."
        '
        'Form_Admin_Status
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(576, 256)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(368, 288)
        Me.Name = "Form_Admin_Status"
        Me.Text = "Manage Status"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtObjID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.chkFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWorkflow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkStatic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
