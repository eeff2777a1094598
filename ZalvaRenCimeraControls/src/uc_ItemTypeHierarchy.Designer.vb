<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class uc_ItemTypeHierarchy
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlAbstract = New System.Windows.Forms.Panel()
        Me.pnlRoot = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'pnlAbstract
        '
        Me.pnlAbstract.AutoScroll = True
        Me.pnlAbstract.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlAbstract.Location = New System.Drawing.Point(286, 0)
        Me.pnlAbstract.Name = "pnlAbstract"
        Me.pnlAbstract.Size = New System.Drawing.Size(152, 347)
        Me.pnlAbstract.TabIndex = 0
        '
        'pnlRoot
        '
        Me.pnlRoot.AutoScroll = True
        Me.pnlRoot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRoot.Location = New System.Drawing.Point(0, 0)
        Me.pnlRoot.Name = "pnlRoot"
        Me.pnlRoot.Size = New System.Drawing.Size(286, 347)
        Me.pnlRoot.TabIndex = 1
        '
        'uc_TypeHierarchy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlRoot)
        Me.Controls.Add(Me.pnlAbstract)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "uc_TypeHierarchy"
        Me.Size = New System.Drawing.Size(438, 347)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlAbstract As Panel
    Friend WithEvents pnlRoot As Panel
End Class
