<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldControl_LinkedItems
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
        Me.lvwItems = New ZalvaRen.Cimera.Controls.CIListView()
        Me.pnlLinks.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLinks
        '
        Me.pnlLinks.Controls.Add(Me.lvwItems)
        Me.pnlLinks.Size = New System.Drawing.Size(497, 123)
        '
        'lvwItems
        '
        Me.lvwItems.AllowColumnReorder = True
        Me.lvwItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwItems.Location = New System.Drawing.Point(0, 0)
        Me.lvwItems.Name = "lvwItems"
        Me.lvwItems.Size = New System.Drawing.Size(497, 123)
        Me.lvwItems.TabIndex = 0
        Me.lvwItems.View = System.Windows.Forms.View.Details
        '
        'FieldControl_LinkedItems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "FieldControl_LinkedItems"
        Me.Size = New System.Drawing.Size(502, 150)
        Me.pnlLinks.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lvwItems As ZalvaRen.Cimera.Controls.CIListView

End Class
