<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetworkDiagram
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
    Friend WithEvents pnlTapestry As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTapestry = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'pnlTapestry
        '
        Me.pnlTapestry.Location = New System.Drawing.Point(0, 0)
        Me.pnlTapestry.Name = "pnlTapestry"
        Me.pnlTapestry.TabIndex = 0
        '
        'NetworkDiagram2
        '
        Me.AutoScroll = True
        Me.Controls.Add(Me.pnlTapestry)
        Me.Name = "NetworkDiagram2"
        Me.Size = New System.Drawing.Size(280, 272)
        Me.ResumeLayout(False)

    End Sub

End Class
