<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldControl_GroupUser
    Inherits ZalvaRen.Cimera.Controls.FieldControl_Base

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdMe As DropDownButton
    Friend WithEvents cmdDisplayUser As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cboGroupUserList As Infragistics.Win.UltraWinEditors.UltraComboEditor
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.cboGroupUserList = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.cmdMe = New ZalvaRen.Cimera.Controls.DropDownButton
        Me.cmdDisplayUser = New Infragistics.Win.Misc.UltraButton
        Me.pnlControl.SuspendLayout()
        CType(Me.cboGroupUserList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.cboGroupUserList)
        Me.pnlControl.Controls.Add(Me.cmdDisplayUser)
        Me.pnlControl.Controls.Add(Me.cmdMe)
        Me.pnlControl.Size = New System.Drawing.Size(247, 21)
        '
        'cboGroupUserList
        '
        Me.cboGroupUserList.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.cboGroupUserList.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.cboGroupUserList.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cboGroupUserList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboGroupUserList.Location = New System.Drawing.Point(0, 0)
        Me.cboGroupUserList.MaxDropDownItems = 25
        Me.cboGroupUserList.Name = "cboGroupUserList"
        Me.cboGroupUserList.Size = New System.Drawing.Size(176, 21)
        Me.cboGroupUserList.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Me.cboGroupUserList.TabIndex = 0
        Me.cboGroupUserList.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'cmdMe
        '
        Me.cmdMe.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdMe.DropDownContextMenu = Nothing
        Me.cmdMe.Location = New System.Drawing.Point(198, 0)
        Me.cmdMe.Name = "cmdMe"
        Me.cmdMe.Size = New System.Drawing.Size(49, 21)
        Me.cmdMe.TabIndex = 2
        '
        'cmdDisplayUser
        '
        Appearance3.Image = My.Resources.Resources.User
        Me.cmdDisplayUser.Appearance = Appearance3
        Me.cmdDisplayUser.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cmdDisplayUser.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdDisplayUser.Location = New System.Drawing.Point(176, 0)
        Me.cmdDisplayUser.Name = "cmdDisplayUser"
        Me.cmdDisplayUser.Size = New System.Drawing.Size(22, 21)
        Me.cmdDisplayUser.TabIndex = 1
        Me.cmdDisplayUser.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'FieldControl_GroupUser
        '
        Me.Name = "FieldControl_GroupUser"
        Me.Size = New System.Drawing.Size(250, 21)
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        CType(Me.cboGroupUserList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
