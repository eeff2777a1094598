<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_CISelect
    Inherits CimeraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeadingText As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents CIsAndVersionList As Controls.UserControl_CIsAndVersions
    Friend WithEvents pnlCIsAndVersionsList_Or_Search As System.Windows.Forms.Panel
    Friend WithEvents UC_QueryWithinType As Controls.UserControl_QueryWithinType
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_CISelect))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton()
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeadingText = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlCIsAndVersionsList_Or_Search = New System.Windows.Forms.Panel()
        Me.UC_QueryWithinType = New ZalvaRen.Cimera.Controls.UserControl_QueryWithinType()
        Me.CIsAndVersionList = New ZalvaRen.Cimera.Controls.UserControl_CIsAndVersions()
        Me.pnlMain.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.cmdCancel)
        Me.pnlMain.Controls.Add(Me.cmdOK)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMain.Location = New System.Drawing.Point(0, 318)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(534, 40)
        Me.pnlMain.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(454, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(374, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'pnlHeader
        '
        Me.pnlHeader.AutoScroll = True
        Me.pnlHeader.Controls.Add(Me.lblHeadingText)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(534, 46)
        Me.pnlHeader.TabIndex = 5
        '
        'lblHeadingText
        '
        Appearance1.TextHAlignAsString = "Left"
        Appearance1.TextVAlignAsString = "Middle"
        Me.lblHeadingText.Appearance = Appearance1
        Me.lblHeadingText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeadingText.InnerBorderPadding = New System.Drawing.Size(5, 0)
        Me.lblHeadingText.Location = New System.Drawing.Point(0, 0)
        Me.lblHeadingText.Name = "lblHeadingText"
        Me.lblHeadingText.Size = New System.Drawing.Size(534, 46)
        Me.lblHeadingText.TabIndex = 1
        Me.lblHeadingText.Text = "Heading Text"
        '
        'pnlCIsAndVersionsList_Or_Search
        '
        Me.pnlCIsAndVersionsList_Or_Search.Location = New System.Drawing.Point(32, 55)
        Me.pnlCIsAndVersionsList_Or_Search.Name = "pnlCIsAndVersionsList_Or_Search"
        Me.pnlCIsAndVersionsList_Or_Search.Size = New System.Drawing.Size(200, 116)
        Me.pnlCIsAndVersionsList_Or_Search.TabIndex = 7
        '
        'UC_QueryWithinType
        '
        Me.UC_QueryWithinType.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.UC_QueryWithinType.Location = New System.Drawing.Point(32, 189)
        Me.UC_QueryWithinType.Name = "UC_QueryWithinType"
        Me.UC_QueryWithinType.Size = New System.Drawing.Size(240, 111)
        Me.UC_QueryWithinType.TabIndex = 8
        '
        'CIsAndVersionList
        '
        Me.CIsAndVersionList.BackColor = System.Drawing.SystemColors.Window
        Me.CIsAndVersionList.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.CIsAndVersionList.Location = New System.Drawing.Point(256, 55)
        Me.CIsAndVersionList.Name = "CIsAndVersionList"
        Me.CIsAndVersionList.Size = New System.Drawing.Size(136, 157)
        Me.CIsAndVersionList.TabIndex = 6
        '
        'Form_CISelect
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(534, 358)
        Me.Controls.Add(Me.UC_QueryWithinType)
        Me.Controls.Add(Me.pnlCIsAndVersionsList_Or_Search)
        Me.Controls.Add(Me.CIsAndVersionList)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlHeader)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 173)
        Me.Name = "Form_CISelect"
        Me.ShowInTaskbar = False
        Me.Text = "Select Items"
        Me.Controls.SetChildIndex(Me.pnlHeader, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.CIsAndVersionList, 0)
        Me.Controls.SetChildIndex(Me.pnlCIsAndVersionsList_Or_Search, 0)
        Me.Controls.SetChildIndex(Me.UC_QueryWithinType, 0)
        Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
