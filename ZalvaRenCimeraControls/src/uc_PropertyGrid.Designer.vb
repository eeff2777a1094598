<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uc_PropertyGrid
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
        Me.pnlProps = New System.Windows.Forms.Panel()
        Me.pnlFieldValues = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.pnlFieldNames = New System.Windows.Forms.Panel()
        Me.pnlScrollableProps = New System.Windows.Forms.Panel()
        Me.HelpTextWebBrowser = New ZalvaRen.GUIUtilities.WebBrowser()
        Me.pnlPropsManager = New System.Windows.Forms.Panel()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.lblLoadingProps = New Infragistics.Win.Misc.UltraLabel()
        Me.lblInstruction = New Infragistics.Win.Misc.UltraLabel()
        Me.ErrorControl = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlProps.SuspendLayout()
        Me.pnlScrollableProps.SuspendLayout()
        Me.pnlPropsManager.SuspendLayout()
        CType(Me.ErrorControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlProps
        '
        Me.pnlProps.Controls.Add(Me.pnlFieldValues)
        Me.pnlProps.Controls.Add(Me.Splitter1)
        Me.pnlProps.Controls.Add(Me.pnlFieldNames)
        Me.pnlProps.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProps.Location = New System.Drawing.Point(0, 0)
        Me.pnlProps.Name = "pnlProps"
        Me.pnlProps.Size = New System.Drawing.Size(268, 199)
        Me.pnlProps.TabIndex = 0
        '
        'pnlFieldValues
        '
        Me.pnlFieldValues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFieldValues.Location = New System.Drawing.Point(182, 0)
        Me.pnlFieldValues.Name = "pnlFieldValues"
        Me.pnlFieldValues.Size = New System.Drawing.Size(86, 199)
        Me.pnlFieldValues.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Splitter1.Location = New System.Drawing.Point(180, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(2, 199)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'pnlFieldNames
        '
        Me.pnlFieldNames.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFieldNames.Location = New System.Drawing.Point(0, 0)
        Me.pnlFieldNames.Name = "pnlFieldNames"
        Me.pnlFieldNames.Size = New System.Drawing.Size(180, 199)
        Me.pnlFieldNames.TabIndex = 0
        '
        'pnlScrollableProps
        '
        Me.pnlScrollableProps.AutoScroll = True
        Me.pnlScrollableProps.BackColor = System.Drawing.Color.White
        Me.pnlScrollableProps.Controls.Add(Me.pnlProps)
        Me.pnlScrollableProps.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollableProps.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrollableProps.Name = "pnlScrollableProps"
        Me.pnlScrollableProps.Size = New System.Drawing.Size(285, 147)
        Me.pnlScrollableProps.TabIndex = 1
        '
        'HelpTextWebBrowser
        '
        Me.HelpTextWebBrowser.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HelpTextWebBrowser.Location = New System.Drawing.Point(0, 147)
        Me.HelpTextWebBrowser.MinimumSize = New System.Drawing.Size(20, 50)
        Me.HelpTextWebBrowser.Name = "HelpTextWebBrowser"
        Me.HelpTextWebBrowser.ShowHeader = True
        Me.HelpTextWebBrowser.Size = New System.Drawing.Size(285, 237)
        Me.HelpTextWebBrowser.TabIndex = 3
        Me.HelpTextWebBrowser.Title = ""
        '
        'pnlPropsManager
        '
        Me.pnlPropsManager.Controls.Add(Me.Splitter2)
        Me.pnlPropsManager.Controls.Add(Me.pnlScrollableProps)
        Me.pnlPropsManager.Controls.Add(Me.HelpTextWebBrowser)
        Me.pnlPropsManager.Location = New System.Drawing.Point(0, 0)
        Me.pnlPropsManager.Name = "pnlPropsManager"
        Me.pnlPropsManager.Size = New System.Drawing.Size(285, 384)
        Me.pnlPropsManager.TabIndex = 4
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 144)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(285, 3)
        Me.Splitter2.TabIndex = 4
        Me.Splitter2.TabStop = False
        '
        'lblLoadingProps
        '
        Appearance1.FontData.SizeInPoints = 16.0!
        Appearance1.ForeColor = System.Drawing.Color.DarkGray
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblLoadingProps.Appearance = Appearance1
        Me.lblLoadingProps.Location = New System.Drawing.Point(30, 432)
        Me.lblLoadingProps.Name = "lblLoadingProps"
        Me.lblLoadingProps.Size = New System.Drawing.Size(238, 36)
        Me.lblLoadingProps.TabIndex = 5
        Me.lblLoadingProps.Text = "Loading properties..."
        '
        'lblInstruction
        '
        Appearance2.FontData.SizeInPoints = 16.0!
        Appearance2.ForeColor = System.Drawing.Color.DarkGray
        Appearance2.TextHAlignAsString = "Center"
        Appearance2.TextVAlignAsString = "Middle"
        Me.lblInstruction.Appearance = Appearance2
        Me.lblInstruction.Location = New System.Drawing.Point(30, 390)
        Me.lblInstruction.Name = "lblInstruction"
        Me.lblInstruction.Size = New System.Drawing.Size(238, 36)
        Me.lblInstruction.TabIndex = 6
        Me.lblInstruction.Text = "Instructions..."
        '
        'ErrorControl
        '
        Me.ErrorControl.ContainerControl = Me
        '
        'uc_PropertyGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblInstruction)
        Me.Controls.Add(Me.lblLoadingProps)
        Me.Controls.Add(Me.pnlPropsManager)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(300, 0)
        Me.Name = "uc_PropertyGrid"
        Me.Size = New System.Drawing.Size(300, 473)
        Me.pnlProps.ResumeLayout(False)
        Me.pnlScrollableProps.ResumeLayout(False)
        Me.pnlPropsManager.ResumeLayout(False)
        CType(Me.ErrorControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlProps As System.Windows.Forms.Panel
    Friend WithEvents pnlFieldValues As System.Windows.Forms.Panel
    Friend WithEvents pnlFieldNames As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollableProps As System.Windows.Forms.Panel
    Friend WithEvents HelpTextWebBrowser As ZalvaRen.GUIUtilities.WebBrowser
    Friend WithEvents pnlPropsManager As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents lblLoadingProps As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblInstruction As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ErrorControl As System.Windows.Forms.ErrorProvider

End Class
