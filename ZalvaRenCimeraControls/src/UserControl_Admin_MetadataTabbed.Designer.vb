Partial Class UserControl_Admin_LifeCycle_Summary
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents UserControl_Admin_MetadataTabbed_LifeCycleSummary As UserControl_Admin_MetadataTabbed

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary = New ZalvaRen.Cimera.Controls.UserControl_Admin_MetadataTabbed()
        Me.SuspendLayout()
        '
        'UserControl_Admin_MetadataTabbed_LifeCycleSummary
        '
        Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.Name = "UserControl_Admin_MetadataTabbed_LifeCycleSummary"
        Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.Size = New System.Drawing.Size(592, 414)
        Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary.TabIndex = 0
        '
        'UserControl_Admin_LifeCycle_Summary
        '
        Me.Controls.Add(Me.UserControl_Admin_MetadataTabbed_LifeCycleSummary)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_LifeCycle_Summary"
        Me.Size = New System.Drawing.Size(592, 414)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class UserControl_Admin_Link_Summary
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents UserControl_Admin_MetadataTabbed_LinkSummary As UserControl_Admin_MetadataTabbed

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.UserControl_Admin_MetadataTabbed_LinkSummary = New ZalvaRen.Cimera.Controls.UserControl_Admin_MetadataTabbed()
        Me.SuspendLayout()
        '
        'UserControl_Admin_MetadataTabbed_LinkSummary
        '
        Me.UserControl_Admin_MetadataTabbed_LinkSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_MetadataTabbed_LinkSummary.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_MetadataTabbed_LinkSummary.Name = "UserControl_Admin_MetadataTabbed_LinkSummary"
        Me.UserControl_Admin_MetadataTabbed_LinkSummary.Size = New System.Drawing.Size(592, 414)
        Me.UserControl_Admin_MetadataTabbed_LinkSummary.TabIndex = 0
        '
        'UserControl_Admin_Link_Summary
        '
        Me.Controls.Add(Me.UserControl_Admin_MetadataTabbed_LinkSummary)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_Link_Summary"
        Me.Size = New System.Drawing.Size(592, 414)
        Me.ResumeLayout(False)

    End Sub

End Class
