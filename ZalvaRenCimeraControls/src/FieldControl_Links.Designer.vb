<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldControl_Links
    Inherits ZalvaRen.Cimera.Controls.FieldControl_LinkBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwLinks = New ZalvaRen.Cimera.Controls.CILinkListView()
        Me.pnlLinks.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLinks
        '
        Me.pnlLinks.Controls.Add(Me.lvwLinks)
        Me.pnlLinks.Size = New System.Drawing.Size(497, 123)
        '
        'lvwLinks
        '
        Me.lvwLinks.AllItems = Nothing
        Me.lvwLinks.AllowColumnReorder = True
        Me.lvwLinks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwLinks.ContextMenuStrip = Nothing
        Me.lvwLinks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwLinks.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwLinks.FullRowSelect = True
        Me.lvwLinks.HideSelection = False
        Me.lvwLinks.IsSortOnColumnClickEnabled = True
        Me.lvwLinks.Location = New System.Drawing.Point(0, 0)
        Me.lvwLinks.MaximumRowsToShow = 0
        Me.lvwLinks.Name = "lvwLinks"
        Me.lvwLinks.Size = New System.Drawing.Size(497, 123)
        Me.lvwLinks.SortedColumn = 0
        Me.lvwLinks.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwLinks.TabIndex = 0
        Me.lvwLinks.UseCompatibleStateImageBehavior = False
        Me.lvwLinks.View = System.Windows.Forms.View.Details
        '
        'FieldControl_Links
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "FieldControl_Links"
        Me.Size = New System.Drawing.Size(502, 150)
        Me.pnlLinks.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lvwLinks As ZalvaRen.Cimera.Controls.CILinkListView
End Class
