Option Strict On
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls.CimeraCommonFunctions
Imports ZalvaRen.Cimera.Controls.usercontrol_admin_attributeMaintain
Imports ZalvaRen.GUIUtilities
Imports ZalvaRen.Utilities
Partial Public Class Form_Admin_FormDisplayItem
    Inherits CimeraForm
    Implements IUpdateHandler

#Region "Components"

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Admin_FormDisplayItem))
        Appearance5 = New Infragistics.Win.Appearance
        Appearance4 = New Infragistics.Win.Appearance
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.cmdCancel = New Infragistics.Win.Misc.UltraButton
        Me.cmdOK = New Infragistics.Win.Misc.UltraButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cmdValidLinksMaintain = New Infragistics.Win.Misc.UltraButton
        Me.cmdValidLinkSelect = New Infragistics.Win.Misc.UltraButton
        Me.cmdDisplayObject = New Infragistics.Win.Misc.UltraButton
        Me.cmdSelectFieldInherited = New Infragistics.Win.Misc.UltraButton
        Me.cmdSelectFieldLocal = New Infragistics.Win.Misc.UltraButton
        Me.lblHeading = New Infragistics.Win.Misc.UltraLabel
        Me.cboFDIType = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.txtFDIType = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.uc_Att_FieldName = New ZalvaRen.Cimera.Controls.usercontrol_admin_attributeMaintain
        Me.pnlScrollable = New System.Windows.Forms.Panel
        Me.pnlAttributeFiller = New System.Windows.Forms.Panel
        Me.pnlAttributes = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlMiddle = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlMiddleRight = New System.Windows.Forms.Panel
        Me.ucWebBrowser_HelpText = New ZalvaRen.GUIUtilities.WebBrowser
        Me.pnlButtons.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.cboFDIType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFDIType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlScrollable.SuspendLayout()
        Me.pnlMiddle.SuspendLayout()
        Me.pnlMiddleRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 510)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(768, 32)
        Me.pnlButtons.TabIndex = 10
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(686, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 24)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(609, 2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 24)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlTop.Controls.Add(Me.cmdValidLinksMaintain)
        Me.pnlTop.Controls.Add(Me.cmdValidLinkSelect)
        Me.pnlTop.Controls.Add(Me.cmdDisplayObject)
        Me.pnlTop.Controls.Add(Me.cmdSelectFieldInherited)
        Me.pnlTop.Controls.Add(Me.cmdSelectFieldLocal)
        Me.pnlTop.Controls.Add(Me.lblHeading)
        Me.pnlTop.Controls.Add(Me.cboFDIType)
        Me.pnlTop.Controls.Add(Me.txtFDIType)
        Me.pnlTop.Controls.Add(Me.uc_Att_FieldName)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Padding = New System.Windows.Forms.Padding(4)
        Me.pnlTop.Size = New System.Drawing.Size(768, 80)
        Me.pnlTop.TabIndex = 20
        '
        'cmdValidLinksMaintain
        '
        Me.cmdValidLinksMaintain.Location = New System.Drawing.Point(632, 51)
        Me.cmdValidLinksMaintain.Name = "cmdValidLinksMaintain"
        Me.cmdValidLinksMaintain.Size = New System.Drawing.Size(128, 23)
        Me.cmdValidLinksMaintain.TabIndex = 88
        Me.cmdValidLinksMaintain.Text = "Maintain Valid Links"
        '
        'cmdValidLinkSelect
        '
        Me.cmdValidLinkSelect.Location = New System.Drawing.Point(552, 51)
        Me.cmdValidLinkSelect.Name = "cmdValidLinkSelect"
        Me.cmdValidLinkSelect.Size = New System.Drawing.Size(104, 23)
        Me.cmdValidLinkSelect.TabIndex = 47
        Me.cmdValidLinkSelect.Text = "Select Valid Link"
        '
        'cmdDisplayObject
        '
        Appearance10.ForeColor = System.Drawing.Color.Black
        Appearance10.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        Me.cmdDisplayObject.Appearance = Appearance10
        Me.cmdDisplayObject.BackColorInternal = System.Drawing.SystemColors.ControlLight
        Me.cmdDisplayObject.Location = New System.Drawing.Point(392, 50)
        Me.cmdDisplayObject.Name = "cmdDisplayObject"
        Me.cmdDisplayObject.Size = New System.Drawing.Size(24, 24)
        Me.cmdDisplayObject.TabIndex = 46
        Me.cmdDisplayObject.Text = "."
        Me.ToolTip1.SetToolTip(Me.cmdDisplayObject, "Display")
        Me.cmdDisplayObject.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
        Me.cmdDisplayObject.WrapText = False
        '
        'cmdSelectFieldInherited
        '
        Me.cmdSelectFieldInherited.Location = New System.Drawing.Point(488, 51)
        Me.cmdSelectFieldInherited.Name = "cmdSelectFieldInherited"
        Me.cmdSelectFieldInherited.Size = New System.Drawing.Size(64, 23)
        Me.cmdSelectFieldInherited.TabIndex = 44
        Me.cmdSelectFieldInherited.Text = "Inherited"
        '
        'cmdSelectFieldLocal
        '
        Me.cmdSelectFieldLocal.Location = New System.Drawing.Point(424, 51)
        Me.cmdSelectFieldLocal.Name = "cmdSelectFieldLocal"
        Me.cmdSelectFieldLocal.Size = New System.Drawing.Size(64, 23)
        Me.cmdSelectFieldLocal.TabIndex = 43
        Me.cmdSelectFieldLocal.Text = "Local"
        '
        'lblHeading
        '
        Me.lblHeading.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeading.InnerBorderPadding = New System.Drawing.Size(4, 4)
        Me.lblHeading.Location = New System.Drawing.Point(4, 4)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(760, 36)
        Me.lblHeading.TabIndex = 19
        Me.lblHeading.Text = "lblHeading"
        '
        'cboFDIType
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Me.cboFDIType.Appearance = Appearance5
        Me.cboFDIType.BackColor = System.Drawing.Color.White
        Me.cboFDIType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboFDIType.Location = New System.Drawing.Point(4, 51)
        Me.cboFDIType.Name = "cboFDIType"
        Me.cboFDIType.Size = New System.Drawing.Size(120, 21)
        Me.cboFDIType.TabIndex = 0
        '
        'txtFDIType
        '
        Appearance4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFDIType.Appearance = Appearance4
        Me.txtFDIType.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFDIType.Location = New System.Drawing.Point(88, 51)
        Me.txtFDIType.MaxLength = 50
        Me.txtFDIType.Name = "txtFDIType"
        Me.txtFDIType.ReadOnly = True
        Me.txtFDIType.Size = New System.Drawing.Size(120, 21)
        Me.txtFDIType.TabIndex = 87
        Me.txtFDIType.TabStop = False
        Me.txtFDIType.Text = "txtFieldType"
        Me.txtFDIType.TextRenderingMode = Infragistics.Win.TextRenderingMode.GDIPlus
        Me.ToolTip1.SetToolTip(Me.txtFDIType, "Presented name of the Role")
        '
        'uc_Att_FieldName
        '
        Me.uc_Att_FieldName.AttributeHeight = 0
        Me.uc_Att_FieldName.AttributeLabelRequired = False
        Me.uc_Att_FieldName.AttributeName = Nothing
        Me.uc_Att_FieldName.Combo_Sections = ""
        Me.uc_Att_FieldName.ControlType = ZalvaRen.Cimera.Controls.usercontrol_admin_attributeMaintain.eControlType.TextBox
        Me.uc_Att_FieldName.DefaultInheritNumeric_Label = "lblValue"
        Me.uc_Att_FieldName.DefaultInheritNumeric_OptionSet = 0
        Me.uc_Att_FieldName.Label_Value = "lblValue"
        Me.uc_Att_FieldName.LeaveRoomForErrorProvider = True
        Me.uc_Att_FieldName.Location = New System.Drawing.Point(160, 48)
        Me.uc_Att_FieldName.Name = "uc_Att_FieldName"
        Me.uc_Att_FieldName.Size = New System.Drawing.Size(232, 28)
        Me.uc_Att_FieldName.TabIndex = 0
        Me.uc_Att_FieldName.TextBox_Value = ""
        Me.uc_Att_FieldName.TextBoxHandlesInherited = False
        '
        'pnlScrollable
        '
        Me.pnlScrollable.AutoScroll = True
        Me.pnlScrollable.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlScrollable.Controls.Add(Me.pnlAttributeFiller)
        Me.pnlScrollable.Controls.Add(Me.pnlAttributes)
        Me.pnlScrollable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollable.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrollable.Name = "pnlScrollable"
        Me.pnlScrollable.Size = New System.Drawing.Size(424, 430)
        Me.pnlScrollable.TabIndex = 0
        '
        'pnlAttributeFiller
        '
        Me.pnlAttributeFiller.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAttributeFiller.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAttributeFiller.Location = New System.Drawing.Point(0, 69)
        Me.pnlAttributeFiller.Name = "pnlAttributeFiller"
        Me.pnlAttributeFiller.Size = New System.Drawing.Size(424, 361)
        Me.pnlAttributeFiller.TabIndex = 55
        '
        'pnlAttributes
        '
        Me.pnlAttributes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlAttributes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAttributes.Location = New System.Drawing.Point(0, 0)
        Me.pnlAttributes.Name = "pnlAttributes"
        Me.pnlAttributes.Size = New System.Drawing.Size(424, 69)
        Me.pnlAttributes.TabIndex = 54
        '
        'pnlMiddle
        '
        Me.pnlMiddle.Controls.Add(Me.pnlScrollable)
        Me.pnlMiddle.Controls.Add(Me.Splitter1)
        Me.pnlMiddle.Controls.Add(Me.pnlMiddleRight)
        Me.pnlMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMiddle.Location = New System.Drawing.Point(0, 80)
        Me.pnlMiddle.Name = "pnlMiddle"
        Me.pnlMiddle.Size = New System.Drawing.Size(768, 430)
        Me.pnlMiddle.TabIndex = 21
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(424, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(8, 430)
        Me.Splitter1.TabIndex = 22
        Me.Splitter1.TabStop = False
        '
        'pnlMiddleRight
        '
        Me.pnlMiddleRight.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlMiddleRight.Controls.Add(Me.ucWebBrowser_HelpText)
        Me.pnlMiddleRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlMiddleRight.Location = New System.Drawing.Point(432, 0)
        Me.pnlMiddleRight.Name = "pnlMiddleRight"
        Me.pnlMiddleRight.Size = New System.Drawing.Size(336, 430)
        Me.pnlMiddleRight.TabIndex = 1
        '
        'ucWebBrowser_HelpText
        '
        Me.ucWebBrowser_HelpText.Location = New System.Drawing.Point(24, 184)
        Me.ucWebBrowser_HelpText.Name = "ucWebBrowser_HelpText"
        Me.ucWebBrowser_HelpText.Size = New System.Drawing.Size(88, 40)
        Me.ucWebBrowser_HelpText.TabIndex = 23
        '
        'Form_Admin_FormDisplayItem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(768, 542)
        Me.Controls.Add(Me.pnlMiddle)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 250)
        Me.Name = "Form_Admin_FormDisplayItem"
        Me.Text = "Manage Form Display Item"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.cboFDIType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFDIType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlScrollable.ResumeLayout(False)
        Me.pnlMiddle.ResumeLayout(False)
        Me.pnlMiddleRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

#Region "Interface"


    ''' <summary>
    ''' Creates the dialog, loads it with the given item and collections, and shows it modally.
    ''' rzFormDisplayItemNew is assigned only when the user confirms with OK. On Cancel or Abort it
    ''' keeps whatever the caller passed in.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reMode As Mode _
             , ByVal reCICIVLink As CimeraCommonFunctions.eItemVersionLink _
             , ByVal reNewFDI_Field_Link_CustomAction_RI As eFormDisplayItemType _
             , ByVal rstrNewFDI_ObjectID As String _
             , ByVal reInheritedOrLocalFormDisplayItem As CimeraCommonFunctions.eInheritedOrLocal _
             , ByVal rstrHostObjectID As String _
             , ByVal rzHostItemTypeParentObjIDs As ZalvaRen.Cimera.Common.KeyList _
             , ByVal rzFieldDefsInherited As ZalvaRen.Cimera.Common.FieldDefCollection _
             , ByVal rzFieldDefsLocal As ZalvaRen.Cimera.Common.FieldDefCollection _
             , ByVal rzFormDisplayItemsInherited As ZalvaRen.Cimera.Common.FormDisplayItemCollection _
             , ByVal rzFormDisplayItemsLocal As ZalvaRen.Cimera.Common.FormDisplayItemCollection _
             , ByVal rzFormSectionsInherited As ZalvaRen.Cimera.Common.FormSectionCollection _
             , ByVal rzFormSectionsLocal As ZalvaRen.Cimera.Common.FormSectionCollection _
             , ByVal rzFormDisplayItemOrig As ZalvaRen.Cimera.Common.FormDisplayItem _
             , ByRef rzFormDisplayItemNew As ZalvaRen.Cimera.Common.FormDisplayItem _
             ) As System.Windows.Forms.DialogResult

        ' Starts as Nothing so the Finally block can tell whether the constructor failed before a
        ' form existed.
        Dim lzForm_Admin_FormDisplayItem As Form_Admin_FormDisplayItem = Nothing

        ' There is no Catch, so an exception from the constructor, Initialise or ShowDialog goes
        ' to the caller after the Finally block has disposed whatever form was created.
        Try

            lzForm_Admin_FormDisplayItem = New Form_Admin_FormDisplayItem

            ' Only codes above 0 count as errors. Both 0 and any negative value skip the error
            ' display and open the dialog directly.
            Dim lleReturnCode As Integer
            ' A fresh ErrorInfo that Initialise fills; it is displayed only when the return code
            ' is above 0.
            Dim lzErrorInfo As New ZalvaRen.Cimera.Common.ErrorInfo

            ' Initialise gets the original item, the inherited and local collections and the error
            ' object, but not the ByRef result. The edited item is built later from the screen,
            ' and only when OK is chosen.
            lleReturnCode = lzForm_Admin_FormDisplayItem.Initialise(reMode _
                                        , reCICIVLink _
                                        , reNewFDI_Field_Link_CustomAction_RI _
                                        , rstrNewFDI_ObjectID _
                                        , reInheritedOrLocalFormDisplayItem _
                                        , rstrHostObjectID _
                                        , rzHostItemTypeParentObjIDs _
                                         , rzFieldDefsInherited _
                                      , rzFieldDefsLocal _
                                       , rzFormDisplayItemsInherited _
                                     , rzFormDisplayItemsLocal _
                                    , rzFormSectionsInherited _
                                   , rzFormSectionsLocal _
                                      , rzFormDisplayItemOrig _
                                    , lzErrorInfo _
                                    )
            ' A code from 1 to 4 shows the errors but still opens the dialog. For example, 3
            ' displays the errors and then shows the form. Above 4, the errors are shown and the
            ' dialog never opens.
            If lleReturnCode > 0 Then

                ' The errors are shown before the fatal check, so the user sees them whether or
                ' not the dialog opens. For example, code 4 shows them and then opens the form,
                ' while code 5 shows them and returns Abort.
                Form_ErrorDisplay.Display(lzErrorInfo)

                ' Returning Abort skips ShowDialog and the OK branch, so rzFormDisplayItemNew is
                ' never touched on this path.
                If lleReturnCode > 4 Then 'Fatal (or worse :-))
                    ' The Finally block still runs on this early return, so the form is disposed
                    ' even though it was never shown.
                    Return System.Windows.Forms.DialogResult.Abort
                End If
            End If

            'Show the form
            Dim ldrDialogResult_Answer As System.Windows.Forms.DialogResult = lzForm_Admin_FormDisplayItem.ShowDialog

            'When the user hits OK get the data object and return it to the calling function
            If ldrDialogResult_Answer = System.Windows.Forms.DialogResult.OK Then
                ' This must stay before the Finally block, because the values are read from the
                ' form's controls and the form is disposed there.
                rzFormDisplayItemNew = lzForm_Admin_FormDisplayItem.GetFormDisplayItemFromScreen
            End If

            ' The value is whatever ShowDialog produced. cmdCancel sets DialogResult.Cancel and is
            ' also the form's CancelButton, so pressing Escape gives Cancel as well. Closing the
            ' window from its title bar also returns Cancel, the standard WinForms result.
            Return ldrDialogResult_Answer

        Finally

            ' This runs on every path, including the Abort return and exceptions from Initialise
            ' or ShowDialog.
            If lzForm_Admin_FormDisplayItem IsNot Nothing Then
                ' A form shown with ShowDialog is hidden, not disposed, when it closes, so without
                ' this call its controls and resources would stay alive until garbage collection.
                lzForm_Admin_FormDisplayItem.Dispose()
                lzForm_Admin_FormDisplayItem = Nothing
            End If

        End Try

    End Function
#End Region

End Class
