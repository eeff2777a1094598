Partial Class Form_Admin_Reports
    Inherits CimeraForm

    ' Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not mzAdminReportSW Is Nothing Then
                mzAdminReportSW.Dispose()
            End If
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents cmdLifecycleReport As Infragistics.Win.Misc.UltraButton
    Private WithEvents cmdItemTypeInheritance As Infragistics.Win.Misc.UltraButton
    Private WithEvents cmdValidLinks As Infragistics.Win.Misc.UltraButton
    Private WithEvents cmdCancel As Infragistics.Win.Misc.UltraButton
    Private WithEvents cmdItemTypeDisplayItems As Infragistics.Win.Misc.UltraButton
    Private WithEvents cmdItemTypePluginHelper As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents cmdItemTypeDisplayItemsGrid As Infragistics.Win.Misc.UltraButton
    Private WithEvents chkCreatableTypesOnly As Infragistics.Win.UltraWinEditors.UltraCheckEditor

    ' --------------------------------------------------------------------------------------------
    ' Windows Form Created Code
    ' --------------------------------------------------------------------------------------------
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_Reports))
        Me.cmdLifecycleReport = New Infragistics.Win.Misc.UltraButton
        Me.cmdItemTypeInheritance = New Infragistics.Win.Misc.UltraButton
        Me.cmdValidLinks = New Infragistics.Win.Misc.UltraButton
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdItemTypeDisplayItems = New Infragistics.Win.Misc.UltraButton
        Me.cmdItemTypePluginHelper = New Infragistics.Win.Misc.UltraButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdItemTypeDisplayItemsGrid = New Infragistics.Win.Misc.UltraButton
        Me.chkCreatableTypesOnly = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        CType(Me.chkCreatableTypesOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdLifecycleReport
        '
        Me.cmdLifecycleReport.Location = New System.Drawing.Point(16, 120)
        Me.cmdLifecycleReport.Name = "cmdLifecycleReport"
        Me.cmdLifecycleReport.Size = New System.Drawing.Size(216, 24)
        Me.cmdLifecycleReport.TabIndex = 3
        Me.cmdLifecycleReport.Text = "&Lifecycle Report"
        '
        'cmdItemTypeInheritance
        '
        Me.cmdItemTypeInheritance.Location = New System.Drawing.Point(16, 9)
        Me.cmdItemTypeInheritance.Name = "cmdItemTypeInheritance"
        Me.cmdItemTypeInheritance.Size = New System.Drawing.Size(216, 24)
        Me.cmdItemTypeInheritance.TabIndex = 2
        Me.cmdItemTypeInheritance.Text = "&Item Type Inheritance"
        '
        'cmdValidLinks
        '
        Me.cmdValidLinks.Location = New System.Drawing.Point(16, 157)
        Me.cmdValidLinks.Name = "cmdValidLinks"
        Me.cmdValidLinks.Size = New System.Drawing.Size(216, 24)
        Me.cmdValidLinks.TabIndex = 4
        Me.cmdValidLinks.Text = "&Valid Links *"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(160, 220)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Close"
        '
        'cmdItemTypeDisplayItems
        '
        Me.cmdItemTypeDisplayItems.Location = New System.Drawing.Point(16, 46)
        Me.cmdItemTypeDisplayItems.Name = "cmdItemTypeDisplayItems"
        Me.cmdItemTypeDisplayItems.Size = New System.Drawing.Size(152, 24)
        Me.cmdItemTypeDisplayItems.TabIndex = 6
        Me.cmdItemTypeDisplayItems.Text = "Item Type &Display Items"
        '
        'cmdItemTypePluginHelper
        '
        Me.cmdItemTypePluginHelper.Location = New System.Drawing.Point(16, 83)
        Me.cmdItemTypePluginHelper.Name = "cmdItemTypePluginHelper"
        Me.cmdItemTypePluginHelper.Size = New System.Drawing.Size(216, 24)
        Me.cmdItemTypePluginHelper.TabIndex = 7
        Me.cmdItemTypePluginHelper.Text = "Item Type Plugin helper"
        Me.ToolTip1.SetToolTip(Me.cmdItemTypePluginHelper, "Create skeleton code for creating a Grid to display items of each Item Type")
        '
        'cmdItemTypeDisplayItemsGrid
        '
        Me.cmdItemTypeDisplayItemsGrid.Location = New System.Drawing.Point(168, 46)
        Me.cmdItemTypeDisplayItemsGrid.Name = "cmdItemTypeDisplayItemsGrid"
        Me.cmdItemTypeDisplayItemsGrid.Size = New System.Drawing.Size(64, 24)
        Me.cmdItemTypeDisplayItemsGrid.TabIndex = 8
        Me.cmdItemTypeDisplayItemsGrid.Text = "Grid *"
        '
        'chkCreatableTypesOnly
        '
        Me.chkCreatableTypesOnly.Location = New System.Drawing.Point(16, 194)
        Me.chkCreatableTypesOnly.Name = "chkCreatableTypesOnly"
        Me.chkCreatableTypesOnly.Size = New System.Drawing.Size(208, 28)
        Me.chkCreatableTypesOnly.TabIndex = 9
        Me.chkCreatableTypesOnly.Text = "* Creatable Types Only"
        '
        'Form_Admin_Reports
        '
        Me.AcceptButton = Me.cmdCancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(248, 250)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkCreatableTypesOnly)
        Me.Controls.Add(Me.cmdItemTypeDisplayItemsGrid)
        Me.Controls.Add(Me.cmdItemTypePluginHelper)
        Me.Controls.Add(Me.cmdItemTypeDisplayItems)
        Me.Controls.Add(Me.cmdValidLinks)
        Me.Controls.Add(Me.cmdItemTypeInheritance)
        Me.Controls.Add(Me.cmdLifecycleReport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Admin_Reports"
        Me.Text = "Administration Reports"
        CType(Me.chkCreatableTypesOnly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
