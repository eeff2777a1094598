Imports Infragistics.Win.Misc

Partial Class FieldControl_CustomAction
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdCustomAction As UltraButton
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.cmdCustomAction = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'cmdCustomAction
        '
        Me.cmdCustomAction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.cmdCustomAction.Appearance = Appearance1
        Me.cmdCustomAction.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Flat
        Me.cmdCustomAction.Location = New System.Drawing.Point(3, 0)
        Me.cmdCustomAction.Name = "cmdCustomAction"
        Me.cmdCustomAction.ShowFocusRect = False
        Me.cmdCustomAction.Size = New System.Drawing.Size(77, 23)
        Me.cmdCustomAction.TabIndex = 0
        Me.cmdCustomAction.Text = "Go"
        Me.cmdCustomAction.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdCustomAction.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'FieldControl_CustomAction
        '
        Me.Controls.Add(Me.cmdCustomAction)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FieldControl_CustomAction"
        Me.Size = New System.Drawing.Size(80, 23)
        Me.ResumeLayout(False)

    End Sub
End Class
