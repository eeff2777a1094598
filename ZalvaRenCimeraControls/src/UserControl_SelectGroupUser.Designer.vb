<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_SelectGroupUser
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdMe As DropDownButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboGroupUserList As Global.Infragistics.Win.UltraWinEditors.UltraComboEditor
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboGroupUserList = New Global.Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmdMe = New ZalvaRen.Cimera.Controls.DropDownButton()
        CType(Me.cboGroupUserList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboGroupUserList
        '
        Me.cboGroupUserList.AutoCompleteMode = Global.Infragistics.Win.AutoCompleteMode.Suggest
        Me.cboGroupUserList.AutoSuggestFilterMode = Global.Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.cboGroupUserList.ButtonStyle = Global.Infragistics.Win.UIElementButtonStyle.Office2013
        Me.cboGroupUserList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboGroupUserList.Location = New System.Drawing.Point(0, 0)
        Me.cboGroupUserList.MaxDropDownItems = 25
        Me.cboGroupUserList.Name = "cboGroupUserList"
        Me.cboGroupUserList.Size = New System.Drawing.Size(201, 21)
        Me.cboGroupUserList.TabIndex = 0
        Me.cboGroupUserList.TextRenderingMode = Global.Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'cmdMe
        '
        Me.cmdMe.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdMe.DropDownContextMenu = Nothing
        Me.cmdMe.Location = New System.Drawing.Point(201, 0)
        Me.cmdMe.Name = "cmdMe"
        Me.cmdMe.Size = New System.Drawing.Size(49, 21)
        Me.cmdMe.TabIndex = 3
        '
        'UserControl_SelectGroupUser
        '
        Me.Controls.Add(Me.cboGroupUserList)
        Me.Controls.Add(Me.cmdMe)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_SelectGroupUser"
        Me.Size = New System.Drawing.Size(250, 21)
        CType(Me.cboGroupUserList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
