<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_ItemType_Summary
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents UserControl_Admin_MetadataTabbed_ItemTypeSummary As UserControl_Admin_MetadataTabbed

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UserControl_Admin_MetadataTabbed_ItemTypeSummary = New ZalvaRen.Cimera.Controls.UserControl_Admin_MetadataTabbed()
        Me.SuspendLayout()
        '
        'UserControl_Admin_MetadataTabbed_ItemTypeSummary
        '
        Me.UserControl_Admin_MetadataTabbed_ItemTypeSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_MetadataTabbed_ItemTypeSummary.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_MetadataTabbed_ItemTypeSummary.Name = "UserControl_Admin_MetadataTabbed_ItemTypeSummary"
        Me.UserControl_Admin_MetadataTabbed_ItemTypeSummary.Size = New System.Drawing.Size(592, 414)
        Me.UserControl_Admin_MetadataTabbed_ItemTypeSummary.TabIndex = 0
        '
        'UserControl_Admin_ItemType_Summary
        '
        Me.Controls.Add(Me.UserControl_Admin_MetadataTabbed_ItemTypeSummary)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_ItemType_Summary"
        Me.Size = New System.Drawing.Size(592, 414)
        Me.ResumeLayout(False)

    End Sub

End Class
