<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_Role_Summary
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents pnlFooter As System.Windows.Forms.Panel
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lvwMemberGroupPairs As CimeraListView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.lvwMemberGroupPairs = New ZalvaRen.Cimera.Controls.CimeraListView()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFooter
        '
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 216)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(288, 32)
        Me.pnlFooter.TabIndex = 10
        '
        'lvwMemberGroupPairs
        '
        Me.lvwMemberGroupPairs.AllItems = Nothing
        Me.lvwMemberGroupPairs.AllowColumnReorder = True
        Me.lvwMemberGroupPairs.BackColor = System.Drawing.SystemColors.Control
        Me.lvwMemberGroupPairs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwMemberGroupPairs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwMemberGroupPairs.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwMemberGroupPairs.FullRowSelect = True
        Me.lvwMemberGroupPairs.HideSelection = False
        Me.lvwMemberGroupPairs.IsSortOnColumnClickEnabled = True
        Me.lvwMemberGroupPairs.Location = New System.Drawing.Point(0, 32)
        Me.lvwMemberGroupPairs.Name = "lvwMemberGroupPairs"
        Me.lvwMemberGroupPairs.Size = New System.Drawing.Size(288, 184)
        Me.lvwMemberGroupPairs.SortedColumn = 0
        Me.lvwMemberGroupPairs.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwMemberGroupPairs.TabIndex = 9
        Me.lvwMemberGroupPairs.UseCompatibleStateImageBehavior = False
        Me.lvwMemberGroupPairs.View = System.Windows.Forms.View.Details
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(288, 32)
        Me.pnlHeader.TabIndex = 21
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(56, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(96, 16)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "lblHeader"
        '
        'UserControl_Admin_Role_Summary
        '
        Me.Controls.Add(Me.lvwMemberGroupPairs)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlFooter)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_Admin_Role_Summary"
        Me.Size = New System.Drawing.Size(288, 248)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
