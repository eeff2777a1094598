Partial Class WorkflowQueue
	Inherits System.Windows.Forms.UserControl

	'UserControl overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents lblQueueHeader As Infragistics.Win.Misc.UltraLabel
	Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
	Friend WithEvents cmdRefresh As Infragistics.Win.Misc.UltraButton
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents QueueContextMenu As ZalvaRen.Cimera.Controls.CIListViewContextMenu
    Friend WithEvents chkAllMembers As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cboGroups As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents QueueResults As UserControl_CIsTabbedByType
    Friend WithEvents lblRetrieving As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlResultsArea As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.chkAllMembers = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.cboGroups = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblRetrieving = New Infragistics.Win.Misc.UltraLabel()
        Me.pnlResultsArea = New System.Windows.Forms.Panel()
        Me.QueueResults = New ZalvaRen.Cimera.Controls.UserControl_CIsTabbedByType()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdRefresh = New Infragistics.Win.Misc.UltraButton()
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton()
        Me.lblQueueHeader = New Infragistics.Win.Misc.UltraLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.QueueContextMenu = New ZalvaRen.Cimera.Controls.CIListViewContextMenu()
        CType(Me.chkAllMembers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResultsArea.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAllMembers
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Appearance1.FontData.BoldAsString = "False"
        Appearance1.FontData.Name = "Segoe UI"
        Appearance1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.chkAllMembers.Appearance = Appearance1
        Me.chkAllMembers.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.chkAllMembers.BackColorInternal = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(95, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.chkAllMembers.Location = New System.Drawing.Point(296, 0)
        Me.chkAllMembers.Name = "chkAllMembers"
        Me.chkAllMembers.Size = New System.Drawing.Size(215, 25)
        Me.chkAllMembers.TabIndex = 10
        Me.chkAllMembers.Text = "Include items individually assigned"
        Me.ToolTip1.SetToolTip(Me.chkAllMembers, "Tick if you want to see items both assigned to the group and assigned to individu" & _
        "als within the group")
        '
        'cboGroups
        '
        Me.cboGroups.AutoSize = False
        Me.cboGroups.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.cboGroups.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Me.cboGroups.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboGroups.Location = New System.Drawing.Point(120, 4)
        Me.cboGroups.MaxDropDownItems = 30
        Me.cboGroups.Name = "cboGroups"
        Me.cboGroups.Size = New System.Drawing.Size(168, 17)
        Me.cboGroups.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.cboGroups, "Select a group to view its queue ")
        Me.cboGroups.UseAppStyling = False
        Me.cboGroups.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblRetrieving
        '
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.FontData.SizeInPoints = 16.0!
        Appearance7.ForeColor = System.Drawing.Color.DarkGray
        Appearance7.TextHAlignAsString = "Center"
        Appearance7.TextVAlignAsString = "Middle"
        Me.lblRetrieving.Appearance = Appearance7
        Me.lblRetrieving.Location = New System.Drawing.Point(120, 152)
        Me.lblRetrieving.Name = "lblRetrieving"
        Me.lblRetrieving.Size = New System.Drawing.Size(360, 70)
        Me.lblRetrieving.TabIndex = 14
        Me.lblRetrieving.Text = "Retrieving Data ..."
        '
        'pnlResultsArea
        '
        Me.pnlResultsArea.Controls.Add(Me.lblRetrieving)
        Me.pnlResultsArea.Controls.Add(Me.QueueResults)
        Me.pnlResultsArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResultsArea.Location = New System.Drawing.Point(1, 27)
        Me.pnlResultsArea.Name = "pnlResultsArea"
        Me.pnlResultsArea.Size = New System.Drawing.Size(633, 324)
        Me.pnlResultsArea.TabIndex = 15
        '
        'QueueResults
        '
        Me.QueueResults.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.QueueResults.Location = New System.Drawing.Point(55, 46)
        Me.QueueResults.Name = "QueueResults"
        Me.QueueResults.NoItemsText = "No matching items found"
        Me.QueueResults.Size = New System.Drawing.Size(300, 100)
        Me.QueueResults.TabIndex = 12
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Panel1.Controls.Add(Me.cmdRefresh)
        Me.Panel1.Controls.Add(Me.cmdClose)
        Me.Panel1.Controls.Add(Me.lblQueueHeader)
        Me.Panel1.Controls.Add(Me.cboGroups)
        Me.Panel1.Controls.Add(Me.chkAllMembers)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(633, 26)
        Me.Panel1.TabIndex = 22
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance8.Image = My.Resources.Resources.Refresh
        Me.cmdRefresh.Appearance = Appearance8
        Me.cmdRefresh.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.cmdRefresh.HotTrackAppearance = Appearance2
        Me.cmdRefresh.Location = New System.Drawing.Point(582, 3)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(24, 20)
        Me.cmdRefresh.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.cmdRefresh, "Refresh the queue")
        Me.cmdRefresh.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.Image = My.Resources.Resources.Close_Gray
        Me.cmdClose.Appearance = Appearance5
        Me.cmdClose.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Borderless
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Appearance6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(194, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.cmdClose.HotTrackAppearance = Appearance6
        Me.cmdClose.Location = New System.Drawing.Point(610, 3)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(24, 20)
        Me.cmdClose.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.cmdClose, "Remove this queue from the window")
        Me.cmdClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'lblQueueHeader
        '
        Appearance9.ForeColor = System.Drawing.Color.WhiteSmoke
        Appearance9.TextVAlignAsString = "Middle"
        Me.lblQueueHeader.Appearance = Appearance9
        Me.lblQueueHeader.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblQueueHeader.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.lblQueueHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblQueueHeader.Name = "lblQueueHeader"
        Me.lblQueueHeader.Size = New System.Drawing.Size(114, 26)
        Me.lblQueueHeader.TabIndex = 23
        Me.lblQueueHeader.Text = "My Queue"
        Me.lblQueueHeader.WrapText = False
        '
        'QueueContextMenu
        '
        Me.QueueContextMenu.DefaultItem = 0
        Me.QueueContextMenu.Name = "QueueContextMenu"
        Me.QueueContextMenu.Size = New System.Drawing.Size(210, 512)
        '
        'WorkflowQueue
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Controls.Add(Me.pnlResultsArea)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "WorkflowQueue"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(635, 352)
        CType(Me.chkAllMembers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResultsArea.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
