<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DropDownButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DropDownButton))
        Me.TheButton = New Infragistics.Win.Misc.UltraButton()
        Me.DropDownImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'TheButton
        '
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance1.TextHAlignAsString = "Left"
        Me.TheButton.Appearance = Appearance1
        Me.TheButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
        Me.TheButton.Dock = System.Windows.Forms.DockStyle.Fill
        Appearance2.Image = "Dropdown Office 2010 hover image.png"
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Right
        Me.TheButton.HotTrackAppearance = Appearance2
        Me.TheButton.ImageList = Me.DropDownImages
        Me.TheButton.Location = New System.Drawing.Point(0, 0)
        Me.TheButton.Margin = New System.Windows.Forms.Padding(0)
        Me.TheButton.Name = "TheButton"
        Me.TheButton.Size = New System.Drawing.Size(75, 23)
        Me.TheButton.TabIndex = 0
        Me.TheButton.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'DropDownImages
        '
        Me.DropDownImages.ImageStream = CType(resources.GetObject("DropDownImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.DropDownImages.TransparentColor = System.Drawing.Color.Transparent
        Me.DropDownImages.Images.SetKeyName(0, "Dropdown image.png")
        Me.DropDownImages.Images.SetKeyName(1, "Dropdown Office 2010 hover image.png")
        '
        'DropDownButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TheButton)
        Me.Name = "DropDownButton"
        Me.Size = New System.Drawing.Size(75, 23)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TheButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents DropDownImages As System.Windows.Forms.ImageList

End Class
