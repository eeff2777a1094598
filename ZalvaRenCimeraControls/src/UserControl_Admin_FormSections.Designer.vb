<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_FormSections
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserControl_Admin_FormSections))
        Appearance2 = New Infragistics.Win.Appearance
        Me.pnlFormSections = New System.Windows.Forms.Panel
        Me.lvwList = New ZalvaRen.Cimera.Controls.CimeraListView
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdMoveFormSectionDown = New Infragistics.Win.Misc.UltraButton
        Me.cmdMoveFormSectionUp = New Infragistics.Win.Misc.UltraButton
        Me.cmdDisplayFormSection = New Infragistics.Win.Misc.UltraButton
        Me.cmdUpdateFormSection = New Infragistics.Win.Misc.UltraButton
        Me.cmdDeleteFormSection = New Infragistics.Win.Misc.UltraButton
        Me.cmdCreateFormSection = New Infragistics.Win.Misc.UltraButton
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel
        Me.pnlFields = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlFormSections.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFormSections
        '
        Me.pnlFormSections.Controls.Add(Me.lvwList)
        Me.pnlFormSections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFormSections.Location = New System.Drawing.Point(0, 24)
        Me.pnlFormSections.Name = "pnlFormSections"
        Me.pnlFormSections.Size = New System.Drawing.Size(760, 72)
        Me.pnlFormSections.TabIndex = 1
        '
        'lvwList
        '
        Me.lvwList.AllItems = Nothing
        Me.lvwList.AllowColumnReorder = True
        Me.lvwList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwList.FullRowSelect = True
        Me.lvwList.HideSelection = False
        Me.lvwList.IsSortOnColumnClickEnabled = False
        Me.lvwList.Location = New System.Drawing.Point(240, 16)
        Me.lvwList.Name = "lvwList"
        Me.lvwList.Size = New System.Drawing.Size(136, 32)
        Me.lvwList.SortedColumn = 0
        Me.lvwList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwList.TabIndex = 0
        Me.lvwList.UseCompatibleStateImageBehavior = False
        Me.lvwList.View = System.Windows.Forms.View.Details
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdMoveFormSectionDown)
        Me.pnlButtons.Controls.Add(Me.cmdMoveFormSectionUp)
        Me.pnlButtons.Controls.Add(Me.cmdDisplayFormSection)
        Me.pnlButtons.Controls.Add(Me.cmdUpdateFormSection)
        Me.pnlButtons.Controls.Add(Me.cmdDeleteFormSection)
        Me.pnlButtons.Controls.Add(Me.cmdCreateFormSection)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 96)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(760, 32)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdMoveFormSectionDown
        '
        Me.cmdMoveFormSectionDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        Me.cmdMoveFormSectionDown.Appearance = Appearance1
        Me.cmdMoveFormSectionDown.Location = New System.Drawing.Point(40, 3)
        Me.cmdMoveFormSectionDown.Name = "cmdMoveFormSectionDown"
        Me.cmdMoveFormSectionDown.Size = New System.Drawing.Size(26, 27)
        Me.cmdMoveFormSectionDown.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.cmdMoveFormSectionDown, "Move Form Section down 1")
        Me.cmdMoveFormSectionDown.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdMoveFormSectionUp
        '
        Me.cmdMoveFormSectionUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        Me.cmdMoveFormSectionUp.Appearance = Appearance2
        Me.cmdMoveFormSectionUp.Location = New System.Drawing.Point(8, 3)
        Me.cmdMoveFormSectionUp.Name = "cmdMoveFormSectionUp"
        Me.cmdMoveFormSectionUp.Size = New System.Drawing.Size(26, 27)
        Me.cmdMoveFormSectionUp.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.cmdMoveFormSectionUp, "Move Section up 1")
        Me.cmdMoveFormSectionUp.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDisplayFormSection
        '
        Me.cmdDisplayFormSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDisplayFormSection.Location = New System.Drawing.Point(72, 4)
        Me.cmdDisplayFormSection.Name = "cmdDisplayFormSection"
        Me.cmdDisplayFormSection.Size = New System.Drawing.Size(56, 22)
        Me.cmdDisplayFormSection.TabIndex = 18
        Me.cmdDisplayFormSection.Text = "Display"
        Me.cmdDisplayFormSection.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdUpdateFormSection
        '
        Me.cmdUpdateFormSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateFormSection.Location = New System.Drawing.Point(184, 4)
        Me.cmdUpdateFormSection.Name = "cmdUpdateFormSection"
        Me.cmdUpdateFormSection.Size = New System.Drawing.Size(56, 22)
        Me.cmdUpdateFormSection.TabIndex = 17
        Me.cmdUpdateFormSection.Text = "Update"
        Me.cmdUpdateFormSection.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdDeleteFormSection
        '
        Me.cmdDeleteFormSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteFormSection.Location = New System.Drawing.Point(240, 4)
        Me.cmdDeleteFormSection.Name = "cmdDeleteFormSection"
        Me.cmdDeleteFormSection.Size = New System.Drawing.Size(56, 22)
        Me.cmdDeleteFormSection.TabIndex = 16
        Me.cmdDeleteFormSection.Text = "Delete"
        Me.cmdDeleteFormSection.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdCreateFormSection
        '
        Me.cmdCreateFormSection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCreateFormSection.Location = New System.Drawing.Point(128, 4)
        Me.cmdCreateFormSection.Name = "cmdCreateFormSection"
        Me.cmdCreateFormSection.Size = New System.Drawing.Size(56, 22)
        Me.cmdCreateFormSection.TabIndex = 15
        Me.cmdCreateFormSection.Text = "Create"
        Me.cmdCreateFormSection.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(760, 24)
        Me.pnlHeader.TabIndex = 2
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(100, 14)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "lblHeader"
        '
        'pnlFields
        '
        Me.pnlFields.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFields.Location = New System.Drawing.Point(0, 128)
        Me.pnlFields.Name = "pnlFields"
        Me.pnlFields.Size = New System.Drawing.Size(760, 16)
        Me.pnlFields.TabIndex = 1
        '
        'UserControl_Admin_FormSections
        '
        Me.Controls.Add(Me.pnlFormSections)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlFields)
        Me.Name = "UserControl_Admin_FormSections"
        Me.Size = New System.Drawing.Size(760, 144)
        Me.pnlFormSections.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlFields As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlFormSections As System.Windows.Forms.Panel
    Friend WithEvents lvwList As ZalvaRen.Cimera.Controls.CimeraListView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdUpdateFormSection As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDeleteFormSection As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdDisplayFormSection As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveFormSectionDown As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdMoveFormSectionUp As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdCreateFormSection As Infragistics.Win.Misc.UltraButton
End Class
