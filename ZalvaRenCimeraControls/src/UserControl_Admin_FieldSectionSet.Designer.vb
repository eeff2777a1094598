<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_Admin_FieldSectionSet
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraExplorerBarGroup2 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup3 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup4 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup5 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup6 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup7 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim UltraExplorerBarGroup8 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup
        Dim ScrollBarLook1 As Infragistics.Win.UltraWinScrollBar.ScrollBarLook = New Infragistics.Win.UltraWinScrollBar.ScrollBarLook
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.ExplorerBarContainer_FieldsInherited = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.ExplorerBarContainer_FieldsLocal = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.ExplorerBarContainer_RulesInherited = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.ExplorerBarContainer_RulesLocal = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.ExplorerBarContainer_FormSectionsInherited = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.ExplorerBarContainer_FormSectionsLocal = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.ExplorerBarContainer_FormDisplaytemsInherited = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.ExplorerBarContainer_FormDisplayItemsLocal = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.lblHeader = New Infragistics.Win.Misc.UltraLabel
        Me.pnlContainer = New System.Windows.Forms.Panel
        Me.UltraExplorerBar1 = New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
        Me.pnlHeader.SuspendLayout()
        Me.pnlContainer.SuspendLayout()
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraExplorerBar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExplorerBarContainer_FieldsInherited
        '
        Me.ExplorerBarContainer_FieldsInherited.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_FieldsInherited.Name = "ExplorerBarContainer_FieldsInherited"
        Me.ExplorerBarContainer_FieldsInherited.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_FieldsInherited.TabIndex = 0
        Me.ExplorerBarContainer_FieldsInherited.Visible = False
        '
        'ExplorerBarContainer_FieldsLocal
        '
        Me.ExplorerBarContainer_FieldsLocal.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_FieldsLocal.Name = "ExplorerBarContainer_FieldsLocal"
        Me.ExplorerBarContainer_FieldsLocal.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_FieldsLocal.TabIndex = 1
        Me.ExplorerBarContainer_FieldsLocal.Visible = False
        '
        'ExplorerBarContainer_RulesInherited
        '
        Me.ExplorerBarContainer_RulesInherited.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_RulesInherited.Name = "ExplorerBarContainer_RulesInherited"
        Me.ExplorerBarContainer_RulesInherited.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_RulesInherited.TabIndex = 2
        Me.ExplorerBarContainer_RulesInherited.Visible = False
        '
        'ExplorerBarContainer_RulesLocal
        '
        Me.ExplorerBarContainer_RulesLocal.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_RulesLocal.Name = "ExplorerBarContainer_RulesLocal"
        Me.ExplorerBarContainer_RulesLocal.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_RulesLocal.TabIndex = 4
        Me.ExplorerBarContainer_RulesLocal.Visible = False
        '
        'ExplorerBarContainer_FormSectionsInherited
        '
        Me.ExplorerBarContainer_FormSectionsInherited.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_FormSectionsInherited.Name = "ExplorerBarContainer_FormSectionsInherited"
        Me.ExplorerBarContainer_FormSectionsInherited.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_FormSectionsInherited.TabIndex = 8
        Me.ExplorerBarContainer_FormSectionsInherited.Visible = False
        '
        'ExplorerBarContainer_FormSectionsLocal
        '
        Me.ExplorerBarContainer_FormSectionsLocal.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_FormSectionsLocal.Name = "ExplorerBarContainer_FormSectionsLocal"
        Me.ExplorerBarContainer_FormSectionsLocal.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_FormSectionsLocal.TabIndex = 9
        Me.ExplorerBarContainer_FormSectionsLocal.Visible = False
        '
        'ExplorerBarContainer_FormDisplaytemsInherited
        '
        Me.ExplorerBarContainer_FormDisplaytemsInherited.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_FormDisplaytemsInherited.Name = "ExplorerBarContainer_FormDisplaytemsInherited"
        Me.ExplorerBarContainer_FormDisplaytemsInherited.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_FormDisplaytemsInherited.TabIndex = 7
        Me.ExplorerBarContainer_FormDisplaytemsInherited.Visible = False
        '
        'ExplorerBarContainer_FormDisplayItemsLocal
        '
        Me.ExplorerBarContainer_FormDisplayItemsLocal.Location = New System.Drawing.Point(-10000, -10000)
        Me.ExplorerBarContainer_FormDisplayItemsLocal.Name = "ExplorerBarContainer_FormDisplayItemsLocal"
        Me.ExplorerBarContainer_FormDisplayItemsLocal.Size = New System.Drawing.Size(223, 148)
        Me.ExplorerBarContainer_FormDisplayItemsLocal.TabIndex = 6
        Me.ExplorerBarContainer_FormDisplayItemsLocal.Visible = False
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(568, 32)
        Me.pnlHeader.TabIndex = 8
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(8, 8)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(100, 14)
        Me.lblHeader.TabIndex = 1
        Me.lblHeader.Text = "lblHeader"
        '
        'pnlContainer
        '
        Me.pnlContainer.Controls.Add(Me.UltraExplorerBar1)
        Me.pnlContainer.Location = New System.Drawing.Point(16, 40)
        Me.pnlContainer.Name = "pnlContainer"
        Me.pnlContainer.Size = New System.Drawing.Size(424, 288)
        Me.pnlContainer.TabIndex = 9
        '
        'UltraExplorerBar1
        '
        Me.UltraExplorerBar1.AnimationEnabled = False
        Me.UltraExplorerBar1.AnimationSpeed = Infragistics.Win.UltraWinExplorerBar.AnimationSpeed.Medium
        Appearance1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UltraExplorerBar1.Appearance = Appearance1
        Me.UltraExplorerBar1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Raised
        Me.UltraExplorerBar1.ColumnSpacing = 4
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_FieldsInherited)
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_FieldsLocal)
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_RulesInherited)
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_RulesLocal)
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_FormDisplayItemsLocal)
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_FormDisplaytemsInherited)
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_FormSectionsInherited)
        Me.UltraExplorerBar1.Controls.Add(Me.ExplorerBarContainer_FormSectionsLocal)
        UltraExplorerBarGroup1.Container = Me.ExplorerBarContainer_FieldsInherited
        UltraExplorerBarGroup1.Expanded = False
        UltraExplorerBarGroup1.Key = "FIELDDEFSINHERITED"
        Appearance2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        UltraExplorerBarGroup1.Settings.AppearancesLarge.Appearance = Appearance2
        UltraExplorerBarGroup1.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup1.Text = "Field Definitions - Inherited"
        UltraExplorerBarGroup2.Container = Me.ExplorerBarContainer_FieldsLocal
        UltraExplorerBarGroup2.Expanded = False
        UltraExplorerBarGroup2.Key = "FIELDDEFSLOCAL"
        UltraExplorerBarGroup2.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup2.Text = "Field Definitions - Local"
        UltraExplorerBarGroup3.Container = Me.ExplorerBarContainer_RulesInherited
        UltraExplorerBarGroup3.Expanded = False
        UltraExplorerBarGroup3.Key = "FIELDRULESINHERITED"
        UltraExplorerBarGroup3.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup3.Text = "Field Rules - Inherited"
        UltraExplorerBarGroup4.Container = Me.ExplorerBarContainer_RulesLocal
        UltraExplorerBarGroup4.Expanded = False
        UltraExplorerBarGroup4.Key = "FIELDRULESLOCAL"
        UltraExplorerBarGroup4.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup4.Text = "Field Rules - Local"
        UltraExplorerBarGroup5.Container = Me.ExplorerBarContainer_FormSectionsInherited
        UltraExplorerBarGroup5.Expanded = False
        UltraExplorerBarGroup5.Key = "FORMSECTIONSINHERITED"
        UltraExplorerBarGroup5.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup5.Text = "Form Sections - Inherited"
        UltraExplorerBarGroup6.Container = Me.ExplorerBarContainer_FormSectionsLocal
        UltraExplorerBarGroup6.Expanded = False
        UltraExplorerBarGroup6.Key = "FORMSECTIONSLOCAL"
        UltraExplorerBarGroup6.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup6.Text = "Form Sections - Local"
        UltraExplorerBarGroup7.Container = Me.ExplorerBarContainer_FormDisplaytemsInherited
        UltraExplorerBarGroup7.Expanded = False
        UltraExplorerBarGroup7.Key = "FORMDISPLAYITEMSINHERITED"
        UltraExplorerBarGroup7.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup7.Text = "Form Display Items - Inherited"
        UltraExplorerBarGroup8.Container = Me.ExplorerBarContainer_FormDisplayItemsLocal
        UltraExplorerBarGroup8.Expanded = False
        UltraExplorerBarGroup8.Key = "FORMDISPLAYITEMSLOCAL"
        UltraExplorerBarGroup8.Settings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        UltraExplorerBarGroup8.Text = "Form Display Items - Local"
        Me.UltraExplorerBar1.Groups.AddRange(New Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1, UltraExplorerBarGroup2, UltraExplorerBarGroup3, UltraExplorerBarGroup4, UltraExplorerBarGroup5, UltraExplorerBarGroup6, UltraExplorerBarGroup7, UltraExplorerBarGroup8})
        Me.UltraExplorerBar1.GroupSettings.BorderStyleItemArea = Infragistics.Win.UIElementBorderStyle.Solid
        Me.UltraExplorerBar1.GroupSettings.Style = Infragistics.Win.UltraWinExplorerBar.GroupStyle.ControlContainer
        Me.UltraExplorerBar1.GroupSpacing = 9
        Me.UltraExplorerBar1.Location = New System.Drawing.Point(24, 16)
        Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(249, Byte), Integer))
        Appearance3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(227, Byte), Integer))
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        ScrollBarLook1.Appearance = Appearance3
        Appearance4.BackColor = System.Drawing.Color.White
        ScrollBarLook1.TrackAppearance = Appearance4
        Me.UltraExplorerBar1.ScrollBarLook = ScrollBarLook1
        Me.UltraExplorerBar1.Size = New System.Drawing.Size(280, 248)
        Me.UltraExplorerBar1.TabIndex = 0
        Me.UltraExplorerBar1.ViewStyle = Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.VisualStudio2005
        '
        'UserControl_Admin_FieldSectionSet
        '
        Me.Controls.Add(Me.pnlContainer)
        Me.Controls.Add(Me.pnlHeader)
        Me.Name = "UserControl_Admin_FieldSectionSet"
        Me.Size = New System.Drawing.Size(568, 368)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlContainer.ResumeLayout(False)
        CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraExplorerBar1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pnlContainer As System.Windows.Forms.Panel
    Friend WithEvents UltraExplorerBar1 As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBar
    Friend WithEvents ExplorerBarContainer_FieldsInherited As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainer_FieldsLocal As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainer_RulesInherited As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainer_RulesLocal As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainer_FormDisplaytemsInherited As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainer_FormDisplayItemsLocal As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainer_FormSectionsInherited As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl
    Friend WithEvents ExplorerBarContainer_FormSectionsLocal As Infragistics.Win.UltraWinExplorerBar.UltraExplorerBarContainerControl

End Class
