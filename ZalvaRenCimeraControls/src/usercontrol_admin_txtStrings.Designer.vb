<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class usercontrol_admin_txtStrings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlBox As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtStringList As Infragistics.Win.UltraWinEditors.UltraTextEditor
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlBox = New System.Windows.Forms.Panel()
        Me.txtStringList = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlMain.SuspendLayout()
        Me.pnlBox.SuspendLayout()
        CType(Me.txtStringList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.pnlBox)
        Me.pnlMain.Controls.Add(Me.lblTitle)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Padding = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.pnlMain.Size = New System.Drawing.Size(256, 360)
        Me.pnlMain.TabIndex = 0
        '
        'pnlBox
        '
        Me.pnlBox.Controls.Add(Me.txtStringList)
        Me.pnlBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBox.Location = New System.Drawing.Point(4, 22)
        Me.pnlBox.Name = "pnlBox"
        Me.pnlBox.Size = New System.Drawing.Size(248, 336)
        Me.pnlBox.TabIndex = 2
        '
        'txtStringList
        '
        Me.txtStringList.AcceptsReturn = True
        Me.txtStringList.AlwaysInEditMode = True
        Me.txtStringList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtStringList.Location = New System.Drawing.Point(0, 0)
        Me.txtStringList.Multiline = True
        Me.txtStringList.Name = "txtStringList"
        Me.txtStringList.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtStringList.Size = New System.Drawing.Size(248, 336)
        Me.txtStringList.TabIndex = 0
        Me.txtStringList.Text = "txtStringList"
        Me.txtStringList.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        '
        'lblTitle
        '
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.TextHAlignAsString = "Left"
        Me.lblTitle.Appearance = Appearance1
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Location = New System.Drawing.Point(4, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(248, 20)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "lblTitle"
        '
        'usercontrol_admin_txtStrings
        '
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "usercontrol_admin_txtStrings"
        Me.Size = New System.Drawing.Size(256, 360)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlBox.ResumeLayout(False)
        Me.pnlBox.PerformLayout()
        CType(Me.txtStringList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
