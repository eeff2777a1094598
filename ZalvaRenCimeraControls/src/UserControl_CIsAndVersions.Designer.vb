<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_CIsAndVersions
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.splitLists = New System.Windows.Forms.SplitContainer()
        Me.CIListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.VersionListControl = New ZalvaRen.Cimera.Controls.CimeraListControl()
        Me.lvwCIs = New ZalvaRen.Cimera.Controls.CIListView()
        Me.lvwVersions = New ZalvaRen.Cimera.Controls.CIListView()
        Me.splitLists.Panel1.SuspendLayout()
        Me.splitLists.Panel2.SuspendLayout()
        Me.splitLists.SuspendLayout()
        Me.SuspendLayout()
        '
        'splitLists
        '
        Me.splitLists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitLists.Location = New System.Drawing.Point(0, 0)
        Me.splitLists.Name = "splitLists"
        Me.splitLists.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitLists.Panel1.Controls.Add(Me.CIListControl)
        Me.splitLists.Panel2.Controls.Add(Me.VersionListControl)
        Me.splitLists.Size = New System.Drawing.Size(400, 300)
        Me.splitLists.SplitterDistance = 150
        Me.splitLists.TabIndex = 0
        '
        'CIListControl
        '
        Me.CIListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CIListControl.Location = New System.Drawing.Point(0, 0)
        Me.CIListControl.Name = "CIListControl"
        Me.CIListControl.TabIndex = 0
        '
        'VersionListControl
        '
        Me.VersionListControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VersionListControl.Location = New System.Drawing.Point(0, 0)
        Me.VersionListControl.Name = "VersionListControl"
        Me.VersionListControl.TabIndex = 1
        '
        'lvwCIs
        '
        Me.lvwCIs.Name = "lvwCIs"
        '
        'lvwVersions
        '
        Me.lvwVersions.Name = "lvwVersions"
        '
        'UserControl_CIsAndVersions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.splitLists)
        Me.Name = "UserControl_CIsAndVersions"
        Me.Size = New System.Drawing.Size(400, 300)
        Me.splitLists.Panel1.ResumeLayout(False)
        Me.splitLists.Panel2.ResumeLayout(False)
        Me.splitLists.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents splitLists As System.Windows.Forms.SplitContainer
    Friend WithEvents CIListControl As ZalvaRen.Cimera.Controls.CimeraListControl
    Friend WithEvents VersionListControl As ZalvaRen.Cimera.Controls.CimeraListControl
    Friend WithEvents lvwCIs As ZalvaRen.Cimera.Controls.CIListView
    Friend WithEvents lvwVersions As ZalvaRen.Cimera.Controls.CIListView

End Class
