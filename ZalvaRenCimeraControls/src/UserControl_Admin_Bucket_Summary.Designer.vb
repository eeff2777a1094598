<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserControl_Admin_Bucket_Summary
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents UserControl_Admin_MetadataTabbed_BucketSummary As UserControl_Admin_MetadataTabbed

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UserControl_Admin_MetadataTabbed_BucketSummary = New ZalvaRen.Cimera.Controls.UserControl_Admin_MetadataTabbed()
        Me.SuspendLayout()
        '
        'UserControl_Admin_MetadataTabbed_BucketSummary
        '
        Me.UserControl_Admin_MetadataTabbed_BucketSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UserControl_Admin_MetadataTabbed_BucketSummary.Location = New System.Drawing.Point(0, 0)
        Me.UserControl_Admin_MetadataTabbed_BucketSummary.Name = "UserControl_Admin_MetadataTabbed_BucketSummary"
        Me.UserControl_Admin_MetadataTabbed_BucketSummary.Size = New System.Drawing.Size(592, 414)
        Me.UserControl_Admin_MetadataTabbed_BucketSummary.TabIndex = 0
        '
        'UserControl_Admin_Bucket_Summary
        '
        Me.Controls.Add(Me.UserControl_Admin_MetadataTabbed_BucketSummary)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_Bucket_Summary"
        Me.Size = New System.Drawing.Size(592, 414)
        Me.ResumeLayout(False)

    End Sub

End Class
