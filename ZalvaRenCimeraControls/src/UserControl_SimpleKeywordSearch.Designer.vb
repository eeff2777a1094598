<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_SimpleKeywordSearch
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboQueryString As ComboBoxWithHistory
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboQueryString = New ZalvaRen.Cimera.Controls.ComboBoxWithHistory()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.cboQueryString, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboQueryString
        '
        Me.cboQueryString.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.cboQueryString.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboQueryString.Location = New System.Drawing.Point(71, 4)
        Me.cboQueryString.Name = "cboQueryString"
        Me.cboQueryString.SettingsID = Nothing
        Me.cboQueryString.Size = New System.Drawing.Size(389, 21)
        Me.cboQueryString.TabIndex = 3
        Me.cboQueryString.Text = "cboQueryString"
        Me.cboQueryString.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 21)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Search for:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UserControl_SimpleKeywordSearch
        '
        Me.Controls.Add(Me.cboQueryString)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_SimpleKeywordSearch"
        Me.Padding = New System.Windows.Forms.Padding(4)
        Me.Size = New System.Drawing.Size(464, 29)
        CType(Me.cboQueryString, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
