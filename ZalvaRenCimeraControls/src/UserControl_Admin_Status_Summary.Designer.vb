<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControl_Admin_Status_Summary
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
    Friend WithEvents UserControl_Admin_MetadataTabbed_StatusSummary As UserControl_Admin_MetadataTabbed
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.UserControl_Admin_MetadataTabbed_StatusSummary = New ZalvaRen.Cimera.Controls.UserControl_Admin_MetadataTabbed()
        Me.SuspendLayout()
        '
        'UserControl_Admin_MetadataTabbed_StatusSummary
        '
        Me.UserControl_Admin_MetadataTabbed_StatusSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_MetadataTabbed_StatusSummary.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_MetadataTabbed_StatusSummary.Name = "UserControl_Admin_MetadataTabbed_StatusSummary"
        Me.UserControl_Admin_MetadataTabbed_StatusSummary.Size = New System.Drawing.Size(592, 414)
        Me.UserControl_Admin_MetadataTabbed_StatusSummary.TabIndex = 0
        '
        'UserControl_Admin_Status_Summary
        '
        Me.Controls.Add(Me.UserControl_Admin_MetadataTabbed_StatusSummary)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_Status_Summary"
        Me.Size = New System.Drawing.Size(592, 414)
        Me.ResumeLayout(False)

    End Sub

End Class
