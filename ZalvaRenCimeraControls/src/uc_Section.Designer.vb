<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_Section
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblTitle = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.PadlockBox = New System.Windows.Forms.PictureBox()
        Me.IconBox = New System.Windows.Forms.PictureBox()
        Me.SectionBottom = New ZalvaRen.Cimera.Controls.uc_SectionArea()
        Me.SectionMiddle = New ZalvaRen.Cimera.Controls.uc_SectionArea()
        Me.SectionTop = New ZalvaRen.Cimera.Controls.uc_SectionArea()
        Me.pnlHeader.SuspendLayout()
        CType(Me.PadlockBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IconBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Appearance1.BackColor = System.Drawing.Color.Transparent
        Appearance1.ForeColor = System.Drawing.Color.White
        Appearance1.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblTitle.Appearance = Appearance1
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Location = New System.Drawing.Point(20, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(248, 20)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "lblTitle"
        Me.lblTitle.WrapText = False
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Controls.Add(Me.PadlockBox)
        Me.pnlHeader.Controls.Add(Me.IconBox)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(288, 20)
        Me.pnlHeader.TabIndex = 4
        '
        'PadlockBox
        '
        Me.PadlockBox.Dock = System.Windows.Forms.DockStyle.Right
        Me.PadlockBox.Image = My.Resources.Resources.Padlock
        Me.PadlockBox.Location = New System.Drawing.Point(268, 0)
        Me.PadlockBox.Name = "PadlockBox"
        Me.PadlockBox.Size = New System.Drawing.Size(20, 20)
        Me.PadlockBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PadlockBox.TabIndex = 4
        Me.PadlockBox.TabStop = False
        '
        'IconBox
        '
        Me.IconBox.Dock = System.Windows.Forms.DockStyle.Left
        Me.IconBox.Image = My.Resources.Resources.Section
        Me.IconBox.ImageLocation = ""
        Me.IconBox.InitialImage = Nothing
        Me.IconBox.Location = New System.Drawing.Point(0, 0)
        Me.IconBox.Name = "IconBox"
        Me.IconBox.Size = New System.Drawing.Size(20, 20)
        Me.IconBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.IconBox.TabIndex = 0
        Me.IconBox.TabStop = False
        '
        'SectionBottom
        '
        Me.SectionBottom.Area = ZalvaRen.Cimera.Common.PreferredPositionEnum.Bottom
        Me.SectionBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.SectionBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.SectionBottom.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.SectionBottom.Location = New System.Drawing.Point(0, 198)
        Me.SectionBottom.Name = "SectionBottom"
        Me.SectionBottom.Size = New System.Drawing.Size(288, 89)
        Me.SectionBottom.TabIndex = 2
        Me.SectionBottom.Title = "Section Bottom"
        '
        'SectionMiddle
        '
        Me.SectionMiddle.Area = ZalvaRen.Cimera.Common.PreferredPositionEnum.Middle
        Me.SectionMiddle.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.SectionMiddle.Dock = System.Windows.Forms.DockStyle.Top
        Me.SectionMiddle.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.SectionMiddle.Location = New System.Drawing.Point(0, 109)
        Me.SectionMiddle.Name = "SectionMiddle"
        Me.SectionMiddle.Size = New System.Drawing.Size(288, 89)
        Me.SectionMiddle.TabIndex = 1
        Me.SectionMiddle.Title = "Section Middle"
        '
        'SectionTop
        '
        Me.SectionTop.Area = ZalvaRen.Cimera.Common.PreferredPositionEnum.Top
        Me.SectionTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.SectionTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.SectionTop.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.SectionTop.Location = New System.Drawing.Point(0, 20)
        Me.SectionTop.Name = "SectionTop"
        Me.SectionTop.Size = New System.Drawing.Size(288, 89)
        Me.SectionTop.TabIndex = 0
        Me.SectionTop.Title = "Section Top"
        '
        'uc_Section
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.SectionBottom)
        Me.Controls.Add(Me.SectionMiddle)
        Me.Controls.Add(Me.SectionTop)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "uc_Section"
        Me.Size = New System.Drawing.Size(288, 298)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.PadlockBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IconBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SectionTop As ZalvaRen.Cimera.Controls.uc_SectionArea
    Friend WithEvents SectionMiddle As ZalvaRen.Cimera.Controls.uc_SectionArea
    Friend WithEvents SectionBottom As ZalvaRen.Cimera.Controls.uc_SectionArea
    Friend WithEvents lblTitle As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents IconBox As System.Windows.Forms.PictureBox
    Friend WithEvents PadlockBox As System.Windows.Forms.PictureBox

End Class
