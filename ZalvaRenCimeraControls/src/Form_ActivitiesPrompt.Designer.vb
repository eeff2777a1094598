<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ActivitiesPrompt
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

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

    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents FieldControl_GroupUser1 As ZalvaRen.Cimera.Controls.FieldControl_GroupUser
    Friend WithEvents cmdFindActivities As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtNumberOfDays As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents cmdSelectUser As Infragistics.Win.Misc.UltraButton
    Friend WithEvents txtUser As Infragistics.Win.UltraWinEditors.UltraTextEditor

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ActivitiesPrompt))
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtUser = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.cmdFindActivities = New Infragistics.Win.Misc.UltraButton()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtNumberOfDays = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.cmdSelectUser = New Infragistics.Win.Misc.UltraButton()
        CType(Me.txtUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNumberOfDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(24, 83)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(240, 19)
        Me.UltraLabel1.TabIndex = 0
        Me.UltraLabel1.Text = "Select user(s) or leave blank for all users"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(24, 102)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(247, 21)
        Me.txtUser.TabIndex = 0
        Me.txtUser.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        Me.ToolTip1.SetToolTip(Me.txtUser, "A comma separated list of Users. Either specify their UserID or their full name." &
        "")
        '
        'cmdFindActivities
        '
        Me.cmdFindActivities.Location = New System.Drawing.Point(136, 194)
        Me.cmdFindActivities.Name = "cmdFindActivities"
        Me.cmdFindActivities.Size = New System.Drawing.Size(80, 28)
        Me.cmdFindActivities.TabIndex = 6
        Me.cmdFindActivities.Text = "Find"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(232, 194)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 28)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Cancel"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(24, 151)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(240, 28)
        Me.UltraLabel2.TabIndex = 6
        Me.UltraLabel2.Text = "Activities performed since this many days ago"
        '
        'UltraLabel3
        '
        Appearance1.TextHAlignAsString = "Center"
        Me.UltraLabel3.Appearance = Appearance1
        Me.UltraLabel3.Location = New System.Drawing.Point(0, 0)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        Me.UltraLabel3.Size = New System.Drawing.Size(352, 74)
        Me.UltraLabel3.TabIndex = 7
        Me.UltraLabel3.Text = resources.GetString("UltraLabel3.Text")
        '
        'txtNumberOfDays
        '
        Me.txtNumberOfDays.Location = New System.Drawing.Point(258, 148)
        Me.txtNumberOfDays.MaskInput = "n,nnn"
        Me.txtNumberOfDays.MaxValue = 9999
        Me.txtNumberOfDays.MinValue = 0
        Me.txtNumberOfDays.Name = "txtNumberOfDays"
        Me.txtNumberOfDays.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumberOfDays.Size = New System.Drawing.Size(54, 24)
        Me.txtNumberOfDays.TabIndex = 4
        Me.txtNumberOfDays.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'cmdSelectUser
        '
        Me.cmdSelectUser.ButtonStyle = Infragistics.Win.UIElementButtonStyle.FlatBorderless
        Me.cmdSelectUser.Location = New System.Drawing.Point(277, 102)
        Me.cmdSelectUser.Name = "cmdSelectUser"
        Me.cmdSelectUser.Size = New System.Drawing.Size(51, 21)
        Me.cmdSelectUser.TabIndex = 2
        Me.cmdSelectUser.Text = "Select..."
        Me.cmdSelectUser.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        Me.cmdSelectUser.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Form_ActivitiesPrompt
        '
        Me.AcceptButton = Me.cmdFindActivities
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(350, 228)
        Me.Controls.Add(Me.txtNumberOfDays)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.cmdSelectUser)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdFindActivities)
        Me.Controls.Add(Me.UltraLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_ActivitiesPrompt"
        Me.Text = "Find Activities"
        CType(Me.txtUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNumberOfDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
