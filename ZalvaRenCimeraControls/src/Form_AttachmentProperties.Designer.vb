<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_AttachmentProperties
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    'Form overrides dispose to clean up the component list.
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_AttachmentProperties))
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtFileName = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtLastUpdated = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtFileSize = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtFilePath = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtItemLibraryID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.picIcon = New Infragistics.Win.UltraWinEditors.UltraPictureBox()
        CType(Me.txtFileName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLastUpdated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePath, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemLibraryID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraLabel2
        '
        Appearance1.TextVAlignAsString = "Middle"
        Me.UltraLabel2.Appearance = Appearance1
        Me.UltraLabel2.Location = New System.Drawing.Point(8, 60)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(88, 19)
        Me.UltraLabel2.TabIndex = 1
        Me.UltraLabel2.Text = "Last Updated:"
        '
        'UltraLabel3
        '
        Appearance2.TextVAlignAsString = "Middle"
        Me.UltraLabel3.Appearance = Appearance2
        Me.UltraLabel3.Location = New System.Drawing.Point(8, 90)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(88, 19)
        Me.UltraLabel3.TabIndex = 2
        Me.UltraLabel3.Text = "Size:"
        '
        'UltraLabel4
        '
        Appearance3.TextVAlignAsString = "Middle"
        Me.UltraLabel4.Appearance = Appearance3
        Me.UltraLabel4.Location = New System.Drawing.Point(8, 120)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel4.TabIndex = 3
        Me.UltraLabel4.Text = "Original path:"
        '
        'UltraLabel5
        '
        Appearance4.TextVAlignAsString = "Middle"
        Me.UltraLabel5.Appearance = Appearance4
        Me.UltraLabel5.Location = New System.Drawing.Point(8, 150)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(88, 20)
        Me.UltraLabel5.TabIndex = 4
        Me.UltraLabel5.Text = "Item Library ID:"
        '
        'txtFileName
        '
        Me.txtFileName.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtFileName.Location = New System.Drawing.Point(96, 21)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(288, 20)
        Me.txtFileName.TabIndex = 5
        Me.txtFileName.Text = "txtFileName"
        Me.txtFileName.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.txtFileName.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtLastUpdated
        '
        Me.txtLastUpdated.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtLastUpdated.Location = New System.Drawing.Point(96, 60)
        Me.txtLastUpdated.Name = "txtLastUpdated"
        Me.txtLastUpdated.ReadOnly = True
        Me.txtLastUpdated.Size = New System.Drawing.Size(288, 17)
        Me.txtLastUpdated.TabIndex = 6
        Me.txtLastUpdated.Text = "txtLastUpdated"
        Me.txtLastUpdated.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.txtLastUpdated.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtFileSize
        '
        Me.txtFileSize.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtFileSize.Location = New System.Drawing.Point(96, 90)
        Me.txtFileSize.Name = "txtFileSize"
        Me.txtFileSize.ReadOnly = True
        Me.txtFileSize.Size = New System.Drawing.Size(288, 17)
        Me.txtFileSize.TabIndex = 7
        Me.txtFileSize.Text = "txtFileSize"
        Me.txtFileSize.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.txtFileSize.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtFilePath
        '
        Me.txtFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtFilePath.Location = New System.Drawing.Point(96, 121)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(423, 17)
        Me.txtFilePath.TabIndex = 8
        Me.txtFilePath.Text = "txtFilePath"
        Me.txtFilePath.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.txtFilePath.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'txtItemLibraryID
        '
        Me.txtItemLibraryID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtItemLibraryID.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtItemLibraryID.Location = New System.Drawing.Point(96, 151)
        Me.txtItemLibraryID.Name = "txtItemLibraryID"
        Me.txtItemLibraryID.ReadOnly = True
        Me.txtItemLibraryID.Size = New System.Drawing.Size(423, 17)
        Me.txtItemLibraryID.TabIndex = 9
        Me.txtItemLibraryID.Text = "txtItemLibraryID"
        Me.txtItemLibraryID.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDI
        Me.txtItemLibraryID.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'picIcon
        '
        Me.picIcon.BorderShadowColor = System.Drawing.Color.Empty
        Me.picIcon.Location = New System.Drawing.Point(11, 12)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.ScaleImage = Infragistics.Win.ScaleImage.Never
        Me.picIcon.Size = New System.Drawing.Size(32, 36)
        Me.picIcon.TabIndex = 11
        '
        'Form_AttachmentProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Nothing
        Me.ClientSize = New System.Drawing.Size(525, 187)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.txtItemLibraryID)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.txtFileSize)
        Me.Controls.Add(Me.txtLastUpdated)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.UltraLabel5)
        Me.Controls.Add(Me.UltraLabel4)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraLabel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form_AttachmentProperties"
        Me.Text = "Form_AttachmentProperties"
        Me.Controls.SetChildIndex(Me.UltraLabel2, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel3, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel4, 0)
        Me.Controls.SetChildIndex(Me.UltraLabel5, 0)
        Me.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.Controls.SetChildIndex(Me.txtLastUpdated, 0)
        Me.Controls.SetChildIndex(Me.txtFileSize, 0)
        Me.Controls.SetChildIndex(Me.txtFilePath, 0)
        Me.Controls.SetChildIndex(Me.txtItemLibraryID, 0)
        Me.Controls.SetChildIndex(Me.picIcon, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        CType(Me.txtFileName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLastUpdated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePath, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemLibraryID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtFileName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtLastUpdated As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFileSize As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtFilePath As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtItemLibraryID As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents picIcon As Infragistics.Win.UltraWinEditors.UltraPictureBox
End Class
