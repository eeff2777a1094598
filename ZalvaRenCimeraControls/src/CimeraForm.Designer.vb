Partial Class CimeraForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HiddenCancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'HiddenCancelButton
        '
        Me.HiddenCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.HiddenCancelButton.Location = New System.Drawing.Point(0, -30)
        Me.HiddenCancelButton.Name = "HiddenCancelButton"
        Me.HiddenCancelButton.Size = New System.Drawing.Size(145, 23)
        Me.HiddenCancelButton.TabIndex = 0
        Me.HiddenCancelButton.TabStop = False
        Me.HiddenCancelButton.Text = "Hidden Cancel"
        Me.HiddenCancelButton.UseVisualStyleBackColor = True
        '
        'CimeraForm
        '
        Me.CancelButton = Me.HiddenCancelButton
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.HiddenCancelButton)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "CimeraForm"
        Me.Text = "CimeraForm"
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents HiddenCancelButton As System.Windows.Forms.Button
End Class
