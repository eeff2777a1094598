Option Strict On
Option Explicit On

Partial Class usercontrol_admin_attributeMaintain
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
    Friend WithEvents txtTextBox As Infragistics.Win.UltraWinEditors.UltraTextEditor
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Appearance6 = New Infragistics.Win.Appearance
        Me.txtTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.lblAttributeName = New System.Windows.Forms.Label
        Me.pnlPanel = New System.Windows.Forms.Panel
        Me.pnlAttribute = New System.Windows.Forms.Panel
        Me.txtValueReadOnly = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.pnlDefaultInheritNumeric = New System.Windows.Forms.Panel
        Me.pnlDefaultFiller = New System.Windows.Forms.Panel
        Me.txtNumeric = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.optOptionSet = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.cboCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.pnlLabel = New System.Windows.Forms.Panel
        CType(Me.txtTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPanel.SuspendLayout()
        Me.pnlAttribute.SuspendLayout()
        CType(Me.txtValueReadOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDefaultInheritNumeric.SuspendLayout()
        CType(Me.txtNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optOptionSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLabel.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTextBox
        '
        Me.txtTextBox.AcceptsReturn = True
        Me.txtTextBox.AlwaysInEditMode = True
        Appearance1.BackColorDisabled = System.Drawing.Color.Transparent
        Me.txtTextBox.Appearance = Appearance1
        Me.txtTextBox.Location = New System.Drawing.Point(32, 32)
        Me.txtTextBox.Multiline = True
        Me.txtTextBox.Name = "txtTextBox"
        Me.txtTextBox.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTextBox.Size = New System.Drawing.Size(160, 24)
        Me.txtTextBox.TabIndex = 49
        Me.txtTextBox.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'lblAttributeName
        '
        Me.lblAttributeName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAttributeName.Location = New System.Drawing.Point(0, 0)
        Me.lblAttributeName.Name = "lblAttributeName"
        Me.lblAttributeName.Size = New System.Drawing.Size(160, 17)
        Me.lblAttributeName.TabIndex = 48
        Me.lblAttributeName.Text = "Label"
        Me.lblAttributeName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlPanel
        '
        Me.pnlPanel.Controls.Add(Me.pnlAttribute)
        Me.pnlPanel.Controls.Add(Me.pnlLabel)
        Me.pnlPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnlPanel.Name = "pnlPanel"
        Me.pnlPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.pnlPanel.Size = New System.Drawing.Size(528, 168)
        Me.pnlPanel.TabIndex = 50
        '
        'pnlAttribute
        '
        Me.pnlAttribute.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.pnlAttribute.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAttribute.Controls.Add(Me.txtValueReadOnly)
        Me.pnlAttribute.Controls.Add(Me.pnlDefaultInheritNumeric)
        Me.pnlAttribute.Controls.Add(Me.cboCombo)
        Me.pnlAttribute.Controls.Add(Me.txtTextBox)
        Me.pnlAttribute.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAttribute.Location = New System.Drawing.Point(163, 3)
        Me.pnlAttribute.Name = "pnlAttribute"
        Me.pnlAttribute.Padding = New System.Windows.Forms.Padding(0, 0, 20, 0)
        Me.pnlAttribute.Size = New System.Drawing.Size(362, 162)
        Me.pnlAttribute.TabIndex = 51
        '
        'txtValueReadOnly
        '
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Appearance2.TextHAlignAsString = "Left"
        Appearance2.TextVAlignAsString = "Middle"
        Me.txtValueReadOnly.Appearance = Appearance2
        Me.txtValueReadOnly.BackColor = System.Drawing.Color.Transparent
        Me.txtValueReadOnly.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.txtValueReadOnly.Location = New System.Drawing.Point(32, 128)
        Me.txtValueReadOnly.Name = "txtValueReadOnly"
        Me.txtValueReadOnly.ReadOnly = True
        Me.txtValueReadOnly.Size = New System.Drawing.Size(136, 17)
        Me.txtValueReadOnly.TabIndex = 53
        Me.txtValueReadOnly.Text = "txtValueReadOnly"
        Me.txtValueReadOnly.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        Me.txtValueReadOnly.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'pnlDefaultInheritNumeric
        '
        Me.pnlDefaultInheritNumeric.Controls.Add(Me.pnlDefaultFiller)
        Me.pnlDefaultInheritNumeric.Controls.Add(Me.txtNumeric)
        Me.pnlDefaultInheritNumeric.Controls.Add(Me.optOptionSet)
        Me.pnlDefaultInheritNumeric.Location = New System.Drawing.Point(8, 96)
        Me.pnlDefaultInheritNumeric.Name = "pnlDefaultInheritNumeric"
        Me.pnlDefaultInheritNumeric.Size = New System.Drawing.Size(296, 24)
        Me.pnlDefaultInheritNumeric.TabIndex = 51
        '
        'pnlDefaultFiller
        '
        Me.pnlDefaultFiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDefaultFiller.Location = New System.Drawing.Point(232, 0)
        Me.pnlDefaultFiller.Name = "pnlDefaultFiller"
        Me.pnlDefaultFiller.Size = New System.Drawing.Size(64, 24)
        Me.pnlDefaultFiller.TabIndex = 2
        '
        'txtNumeric
        '
        Appearance3.BackColorDisabled = System.Drawing.Color.Transparent
        Me.txtNumeric.Appearance = Appearance3
        Me.txtNumeric.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtNumeric.Location = New System.Drawing.Point(176, 0)
        Me.txtNumeric.MinValue = CType(-2, Object)
        Me.txtNumeric.Name = "txtNumeric"
        Me.txtNumeric.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNumeric.Size = New System.Drawing.Size(56, 21)
        Me.txtNumeric.TabIndex = 1
        Me.txtNumeric.TextRenderingMode = Infragistics.Win.TextRenderingMode.GdiPlus
        '
        'optOptionSet
        '
        Appearance4.BackColorDisabled = System.Drawing.Color.Transparent
        Me.optOptionSet.Appearance = Appearance4
        Me.optOptionSet.BackColor = System.Drawing.Color.WhiteSmoke
        Me.optOptionSet.BackColorInternal = System.Drawing.Color.WhiteSmoke
        Me.optOptionSet.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.optOptionSet.Dock = System.Windows.Forms.DockStyle.Left
        Appearance5.TextVAlignAsString = "Middle"
        Me.optOptionSet.ItemAppearance = Appearance5
        ValueListItem1.DataValue = CType(-2, Short)
        ValueListItem1.DisplayText = "Default"
        ValueListItem2.DataValue = CType(-1, Short)
        ValueListItem2.DisplayText = "Inherit"
        ValueListItem3.DataValue = CType(0, Short)
        ValueListItem3.DisplayText = "Specify"
        Me.optOptionSet.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3})
        Me.optOptionSet.ItemSpacingVertical = 5
        Me.optOptionSet.Location = New System.Drawing.Point(0, 0)
        Me.optOptionSet.Name = "optOptionSet"
        Me.optOptionSet.Size = New System.Drawing.Size(176, 24)
        Me.optOptionSet.TabIndex = 0
        '
        'cboCombo
        '
        Appearance6.BackColor = System.Drawing.Color.WhiteSmoke
        Appearance6.BackColorDisabled = System.Drawing.Color.Transparent
        Me.cboCombo.Appearance = Appearance6
        Me.cboCombo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.cboCombo.HideSelection = False
        Me.cboCombo.Location = New System.Drawing.Point(32, 64)
        Me.cboCombo.MaxDropDownItems = 25
        Me.cboCombo.Name = "cboCombo"
        Me.cboCombo.Size = New System.Drawing.Size(160, 21)
        Me.cboCombo.TabIndex = 50
        '
        'pnlLabel
        '
        Me.pnlLabel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlLabel.Controls.Add(Me.lblAttributeName)
        Me.pnlLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLabel.Location = New System.Drawing.Point(3, 3)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Size = New System.Drawing.Size(160, 162)
        Me.pnlLabel.TabIndex = 50
        '
        'usercontrol_admin_attributeMaintain
        '
        Me.Controls.Add(Me.pnlPanel)
        Me.Name = "usercontrol_admin_attributeMaintain"
        Me.Size = New System.Drawing.Size(528, 168)
        CType(Me.txtTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPanel.ResumeLayout(False)
        Me.pnlAttribute.ResumeLayout(False)
        Me.pnlAttribute.PerformLayout()
        CType(Me.txtValueReadOnly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDefaultInheritNumeric.ResumeLayout(False)
        Me.pnlDefaultInheritNumeric.PerformLayout()
        CType(Me.txtNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optOptionSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLabel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPanel As System.Windows.Forms.Panel
    Friend WithEvents pnlLabel As System.Windows.Forms.Panel
    Friend WithEvents pnlAttribute As System.Windows.Forms.Panel
    Friend WithEvents cboCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents txtNumeric As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents pnlDefaultInheritNumeric As System.Windows.Forms.Panel
    Friend WithEvents optOptionSet As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents pnlDefaultFiller As System.Windows.Forms.Panel
    Friend WithEvents lblAttributeName As System.Windows.Forms.Label
    Friend WithEvents txtValueReadOnly As Infragistics.Win.UltraWinEditors.UltraTextEditor

End Class
