' Builds and fills the admin screen for one Form Display Item, which ties a Field, Valid Link,
' Custom Action or Related Items entry to layout settings such as section, sizes, label text,
' position and visibility. Initialise copies the caller's mode, host and definition collections
' into form fields, fills the type combo, and calls BuildScreen to stack paired inherited
' (read-only, blue) and local rows in the attribute panel. It then fills the local rows from the
' item being shown or edited, or from defaults when adding. The name row and the inherited rows
' are refreshed by PopulateFieldName_FLD_VLK_CA_RI and PopulateInheritedDisplayItem, and the
' latter resizes the panel to the rows still showing. BuildScreen must run before either of them,
' because the combos and panel rows they use are filled and added there.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.ProductManagement
Imports ZalvaRen.Cimera.Common.TransformationStaticFunctions

Partial Public Class Form_Admin_FormDisplayItem
    Inherits CimeraForm
    Implements IUpdateHandler

    'Current screen mode
    'Is the FDI managed by the ItemType, or is it overridden for the Version / Link


    'Information row Key for the Version or Link

    'Definitions supplied to this screen, Inherited and Local


#Region " SCREEN SETUP "

    ''' <summary>
    ''' Sets up the form for one mode and returns 0 when every step succeeds, because the function
    ''' ends without a Return. Any exception is recorded in rzErr and AddError's result is returned
    ''' instead, and the form is then not added to the update handlers. In display and update modes
    ''' rzFormDisplayItem must be supplied, because its fields are read without a Nothing check.
    ''' </summary>
    Public Function Initialise( _
            ByVal reMode As Mode, _
            ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, _
            ByVal reNewFDI_Field_Link_CustomAction_RI As eFormDisplayItemType, _
            ByVal rstrNewFDI_ObjectID As String, _
            ByVal reInheritedOrLocalFormDisplayItem As CimeraCommonFunctions.eInheritedOrLocal, _
            ByVal rstrHostObjectID As String, _
            ByVal rzHostItemTypeParentObjIDs As KeyList, _
            ByVal rzFieldDefsInherited As FieldDefCollection, _
            ByVal rzFieldDefsLocal As FieldDefCollection, _
            ByVal rzFormDisplayItemsInherited As FormDisplayItemCollection, _
            ByVal rzFormDisplayItemsLocal As FormDisplayItemCollection, _
            ByVal rzFormSectionsInherited As FormSectionCollection, _
            ByVal rzFormSectionsLocal As FormSectionCollection, _
            ByVal rzFormDisplayItem As FormDisplayItem, _
            ByVal rzErr As ZalvaRen.Cimera.Common.ErrorInfo _
        ) As Integer

        Dim strLabel As String

        Try

            'Calculate the location/size
            LoadLocationAndSize()

            ' This runs after LoadLocationAndSize so that it uses the final form width; for
            ' example, a form 1000 wide gives the panel a width of 530.
            pnlMiddleRight.Width = Me.Width - 470


            'Record for whom this form is being used
            meMode = reMode
            meItemVersionLink = reItemVersionLink
            meNewFDI_Field_Link_CustomAction_RI = reNewFDI_Field_Link_CustomAction_RI
            meInheritedOrLocalFormDisplayItem = reInheritedOrLocalFormDisplayItem
            mstrHostObjectID = rstrHostObjectID
            mzHostItemTypeParentObjIDs = rzHostItemTypeParentObjIDs

            mzFieldDefsInherited = rzFieldDefsInherited
            mzFieldDefsLocal = rzFieldDefsLocal
            mzFormDisplayItemsInherited = rzFormDisplayItemsInherited
            mzFormDisplayItemsLocal = rzFormDisplayItemsLocal
            mzFormSectionsInherited = rzFormSectionsInherited
            mzFormSectionsLocal = rzFormSectionsLocal

            ' In add mode no item exists yet, so the original is left unset and only the local
            ' defaults are used.
            If meMode <> Mode.eAdd Then
                mzFormDisplayItemOriginal = rzFormDisplayItem
            End If

            'Populate the FDI types the combo
            Me.cboFDIType.Items.Add(eFormDisplayItemType.Field, "Field")
            ' A Link offers only Field and Custom Action, while an Item Type or Version offers all
            ' four types, in the order Field, Valid Link, Related Items, Custom Action.
            If meItemVersionLink <> CimeraCommonFunctions.eItemVersionLink.Link Then
                Me.cboFDIType.Items.Add(eFormDisplayItemType.ValidLink, "Valid Link")
                Me.cboFDIType.Items.Add(eFormDisplayItemType.RelatedItems, "Related Items")
                strLabel = "Field, a Valid Link, a Custom Action or a Related Items"
            Else
                strLabel = "Field or a Custom Action"
            End If
            Me.cboFDIType.Items.Add(eFormDisplayItemType.CustomAction, "Custom Action")

            ' For a Link this reads "...display a Field or a Custom Action".
            Me.lblHeading.Text = "A Form Display Item holds the details required to display a " & strLabel

            'Configure the top of the screen for the FDI
            '[Field / Valid Link / Related Items / Custom Action]
            Me.uc_Att_FieldName.ControlType = usercontrol_admin_attributeMaintain.eControlType.TextBox
            Me.uc_Att_FieldName.AttributeName = "Field Name"
            Me.uc_Att_FieldName.txtTextBox.Multiline = False
            Me.uc_Att_FieldName.LeaveRoomForErrorProvider = True
            Me.uc_Att_FieldName.txtTextBox.BackColor = Color.WhiteSmoke
            ' The name box starts read-only; PopulateFieldName_FLD_VLK_CA_RI later opens it only
            ' for Custom Action and Related Items outside display mode.
            Me.uc_Att_FieldName.txtTextBox.ReadOnly = True
            Me.uc_Att_FieldName.AttributeLabelRequired = False

            ' This must come before the mode-specific filling below, because the combo values
            ' assigned there need their lists filled first, and SetScreenHeight totals the rows
            ' BuildScreen adds.
            BuildScreen()

            'Adding a new FDI to an existing Version / Link
            'Populate the Name and the Type combobox with the New Value defaults, the rest of the screen is defaulted
            'Editing an existing FDI
            'Populate the Name and the Type combobox with the current value, the rest of the screen is populated with the FDI
            Select Case meMode
                ' No type is passed for an existing item, so the single-argument overload works it
                ' out from the stored ObjectID.
                Case Mode.eDisplay, Mode.eUpdate
                    'The combobox is disabled for edit mode
                    PopulateFieldName_FLD_VLK_CA_RI(mzFormDisplayItemOriginal.ObjectID)
                    PopulateInheritedDisplayItem(mzFormDisplayItemOriginal.ObjectID)

                    ' Local rows show the stored item's own values, so defaults are never applied
                    ' in these modes.
                    muc_Att_Section_Local.Combo_Sections = mzFormDisplayItemOriginal.SectionID
                    muc_Att_ControlHeight_Local.DefaultInheritNumeric_OptionSet = mzFormDisplayItemOriginal.ControlHeight
                    muc_Att_ControlWidth_Local.DefaultInheritNumeric_OptionSet = mzFormDisplayItemOriginal.ControlWidth
                    muc_Att_LabelText_Local.TextBox_Value = mzFormDisplayItemOriginal.LabelText
                    muc_Att_DisplayItemLabelText_Local.TextBox_Value = mzFormDisplayItemOriginal.DisplayItemLabelText
                    muc_Att_HelpText_Local.TextBox_Value = mzFormDisplayItemOriginal.HelpText
                    muc_Att_PreferredPosition_Local.Combo_PreferredPosition = mzFormDisplayItemOriginal.PreferredPosition
                    muc_Att_PositionNegotiation_Local.Combo_PositionNegotiation = mzFormDisplayItemOriginal.PositionNegotiation
                    muc_Att_DisplayOnNewLine_Local.Combo_InheritableBoolean = mzFormDisplayItemOriginal.DisplayOnNewLine
                    muc_Att_LabelAlignment_Local.Combo_InheritableHorizontalAlignment = mzFormDisplayItemOriginal.LabelAlignment
                    muc_Att_PixelsBeforeLabel_Local.DefaultInheritNumeric_OptionSet = mzFormDisplayItemOriginal.PixelsBeforeLabel
                    muc_Att_PixelsBeforeControl_Local.DefaultInheritNumeric_OptionSet = mzFormDisplayItemOriginal.PixelsBeforeControl
                    muc_Att_LabelWidth_Local.DefaultInheritNumeric_OptionSet = mzFormDisplayItemOriginal.LabelWidth
                    muc_Att_LabelHeightLines_Local.DefaultInheritNumeric_OptionSet = mzFormDisplayItemOriginal.LabelHeightLines
                    muc_Att_HideFromLists_Local.Combo_InheritableBoolean = mzFormDisplayItemOriginal.HideFromLists
                    muc_Att_HideFromDisplayItem_Local.Combo_InheritableBoolean = mzFormDisplayItemOriginal.HideFromDisplayItem
                    muc_Att_ControlFormat_Local.TextBox_Value = mzFormDisplayItemOriginal.ControlFormat
                    muc_Att_Comments_Local.TextBox_Value = mzFormDisplayItemOriginal.Comments


                ' With no ObjectID, no Field or Valid Link has been chosen, so attribute editing
                ' stays off unless the type is typed by hand; the label text default then finds no
                ' field name.
                Case Mode.eAdd
                    If rstrNewFDI_ObjectID = "" Then
                        'Populate the Name and the Type combobox with the current value.
                        'No object exists yet, use New Value for the RecordInfoObjectID
                        PopulateFieldName_FLD_VLK_CA_RI("", reNewFDI_Field_Link_CustomAction_RI)
                        PopulateAllLocalFieldsWithDefaults("")
                        PopulateInheritedDisplayItem("")

                    Else
                        'Populate the Name and the Type combobox with the current value.
                        'An object exists yet, pass the ObjectID
                        PopulateFieldName_FLD_VLK_CA_RI(rstrNewFDI_ObjectID, reNewFDI_Field_Link_CustomAction_RI)
                        PopulateAllLocalFieldsWithDefaults(rstrNewFDI_ObjectID)
                        PopulateInheritedDisplayItem(rstrNewFDI_ObjectID)

                    End If

            End Select

            ' The title depends only on the mode; any other mode value leaves the title unchanged.
            Select Case meMode
                Case Mode.eDisplay
                    Me.Text = "Display Form Display Item"
                Case Mode.eAdd
                    Me.Text = "Create New Form Display Item"
                Case Mode.eUpdate
                    Me.Text = "Update Form Display Item"
            End Select

            ' The OK button is shown for every mode first and hidden again only in display mode
            ' below.
            Me.cmdOK.Visible = True

            'Buttons displayed on the form: 
            ' 1-Add/Edit as appropriate
            '    and associated Screen edit requirements set
            ' 2-Cancel/Close as appropriate
            ' cboFDIType hidden as appropriate
            Select Case reMode

                ' Display mode hides every button that could change the item, and
                ' PopulateFieldName_FLD_VLK_CA_RI keeps them hidden on later refreshes.
                Case Mode.eDisplay
                    Me.cmdOK.Visible = False
                    Me.cmdCancel.Text = "&Close"
                    Me.uc_Att_FieldName.txtTextBox.ReadOnly = True

                    Me.cmdSelectFieldInherited.Visible = False
                    Me.cmdSelectFieldLocal.Visible = False
                    Me.cmdValidLinkSelect.Visible = False
                    Me.cmdValidLinksMaintain.Visible = False

                    Me.cboFDIType.Visible = False
                    ' The read-only type text box takes the combo's horizontal position so the
                    ' type still shows where the combo was.
                    Me.txtFDIType.Left = Me.cboFDIType.Left

                ' An existing item's type cannot be changed here, so the combo is hidden and its
                ' text box shows the type instead; the box takes both coordinates of the combo.
                Case Mode.eUpdate
                    Me.cmdOK.Text = "&Update"
                    Me.cmdCancel.Text = "&Cancel"
                    Me.cboFDIType.Visible = False
                    Me.txtFDIType.Location = Me.cboFDIType.Location

                ' When adding, the combo stays so the type can be chosen, and the mirror text box
                ' is not needed.
                Case Mode.eAdd

                    Me.cmdOK.Text = "Cre&ate"
                    Me.cmdCancel.Text = "&Cancel"
                    Me.txtFDIType.Visible = False

            End Select


            ' Both valid-link buttons line up with the field select button; for example, with that
            ' button at Left 600 and a select width of 100, the maintain button sits at 720.
            Me.cmdValidLinkSelect.Left = Me.cmdSelectFieldLocal.Left
            Me.cmdValidLinksMaintain.Left = Me.cmdSelectFieldLocal.Left + Me.cmdValidLinkSelect.Width + 20


            ' The help browser starts empty and fills its panel.
            Me.ucWebBrowser_HelpText.DisplayHTML("")
            Me.ucWebBrowser_HelpText.Dock = DockStyle.Fill

            ' Focus goes to OK even in display mode, where the button was hidden above.
            Me.cmdOK.Focus()

            'Add this form to the list of active update handlers
            gzUpdateHandlers.Add(Me)

        Catch ex As Exception
            Return rzErr.AddError(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Function

    ''' <summary>
    ''' Lays out each attribute as an inherited row followed by its local row, in a fixed order.
    ''' Read-only rows are 25 high and editable rows 28, and the two multi-line rows get double
    ''' height, 50 and 56.
    ''' </summary>
    Private Sub BuildScreen()

        Dim intHeight As Integer
        Dim intHeightReadOnly As Integer

        intHeight = 28
        intHeightReadOnly = 25

        'Format the process area
        Me.pnlAttributes.Dock = DockStyle.Top
        ' Layout is suspended so that the panel lays out once at ResumeLayout instead of once per
        ' added row.
        Me.pnlAttributes.SuspendLayout()

        'Setup the Process box
        Me.pnlAttributes.Controls.Clear()

        ' The local combos are filled before any value is assigned to them in Initialise or
        ' PopulateAllLocalFieldsWithDefaults.
        Me.muc_Att_Section_Local.PopulateCombo_Sections(Me.mzFormSectionsInherited, Me.mzFormSectionsLocal, Nothing, True)
        Me.muc_Att_PreferredPosition_Local.PopulateCombo_PreferredPosition()
        Me.muc_Att_PositionNegotiation_Local.PopulateCombo_PositionNegotiation()
        Me.muc_Att_DisplayOnNewLine_Local.PopulateCombo_InheritableBoolean()
        Me.muc_Att_LabelAlignment_Local.PopulateCombo_InheritableHorizontalAlignment()
        Me.muc_Att_HideFromLists_Local.PopulateCombo_InheritableBoolean()
        Me.muc_Att_HideFromDisplayItem_Local.PopulateCombo_InheritableBoolean()

        'Add the controls
        AddAttribute(Me.muc_Att_Section_Inherited, "Section", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_Section_Local, "Section", intHeight, False, False)

        AddAttribute(Me.muc_Att_LabelText_Inherited, "Label Texts", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_LabelText_Local, "Label Text", intHeight, False, False)

        AddAttribute(Me.muc_Att_DisplayItemLabelText_Inherited, "Display Item Label Texts", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_DisplayItemLabelText_Local, "Display Item Label Text", intHeight, False, False)

        AddAttribute(Me.muc_Att_HelpText_Inherited, "Help Text", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_HelpText_Local, "Help Text", intHeight, False, False)

        AddAttribute(Me.muc_Att_ControlHeight_Inherited, "Control Height", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_ControlHeight_Local, "Control Height", intHeight, False, False)

        AddAttribute(Me.muc_Att_ControlWidth_Inherited, "Control Width", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_ControlWidth_Local, "Control Width", intHeight, False, False)

        AddAttribute(Me.muc_Att_PreferredPosition_Inherited, "Preferred Position", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_PreferredPosition_Local, "Preferred Position", intHeight, False, False)

        AddAttribute(Me.muc_Att_PositionNegotiation_Inherited, "Position Negotiation", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_PositionNegotiation_Local, "Position Negotiation", intHeight, False, False)

        AddAttribute(Me.muc_Att_DisplayOnNewLine_Inherited, "Display On New Line", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_DisplayOnNewLine_Local, "Display On New Line", intHeight, False, False)

        AddAttribute(Me.muc_Att_LabelAlignment_Inherited, "Label Alignment", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_LabelAlignment_Local, "Label Alignment", intHeight, False, False)

        AddAttribute(Me.muc_Att_PixelsBeforeLabel_Inherited, "Pixels Before Label", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_PixelsBeforeLabel_Local, "Pixels Before Label", intHeight, False, False)

        AddAttribute(Me.muc_Att_PixelsBeforeControl_Inherited, "Pixels Before Control", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_PixelsBeforeControl_Local, "Pixels Before Control", intHeight, False, False)

        AddAttribute(Me.muc_Att_LabelWidth_Inherited, "Label Width", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_LabelWidth_Local, "Label Width", intHeight, False, False)

        AddAttribute(Me.muc_Att_LabelHeightLines_Inherited, "Label Height Lines", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_LabelHeightLines_Local, "Label Height Lines", intHeight, False, False)

        AddAttribute(Me.muc_Att_HideFromLists_Inherited, "Hide from Lists", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_HideFromLists_Local, "Hide from Lists", intHeight, False, False)

        AddAttribute(Me.muc_Att_HideFromDisplayItem_Inherited, "Hide from Display Item", intHeightReadOnly, True, False)
        AddAttribute(Me.muc_Att_HideFromDisplayItem_Local, "Hide from Display Item", intHeight, False, False)

        AddAttribute(Me.muc_Att_ControlFormat_Inherited, "Control Format", intHeightReadOnly * 2, True, True)
        AddAttribute(Me.muc_Att_ControlFormat_Local, "Control Format", intHeight * 2, False, True)

        AddAttribute(Me.muc_Att_Comments_Inherited, "Comments", intHeightReadOnly * 2, True, True)
        AddAttribute(Me.muc_Att_Comments_Local, "Comments", intHeight * 2, False, True)

        Me.pnlAttributes.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Adds one row to the attribute panel. Each row is docked to the top and brought to the front,
    ''' so the rows stack from top to bottom in the order they are added.
    ''' </summary>
    Private Sub AddAttribute(ByRef rzUCAttributeMaintenance As usercontrol_admin_attributeMaintain, ByVal rstrLabelText As String, ByVal rintHeight As Integer, ByVal rblnInheritedAttribute As Boolean, ByVal rblnMultiLine As Boolean)

        'Add the new user control and set the display
        Me.pnlAttributes.Controls.Add(rzUCAttributeMaintenance)
        rzUCAttributeMaintenance.Dock = DockStyle.Top
        rzUCAttributeMaintenance.BringToFront()

        rzUCAttributeMaintenance.AttributeName = rstrLabelText
        rzUCAttributeMaintenance.AttributeHeight = rintHeight
        rzUCAttributeMaintenance.txtTextBox.Multiline = rblnMultiLine

        ' Every row starts WhiteSmoke; outside display mode it turns White, and in display mode it
        ' stays WhiteSmoke and is made read-only.
        rzUCAttributeMaintenance.SetBackColour(Color.WhiteSmoke)

        If meMode = Mode.eDisplay Then
            rzUCAttributeMaintenance.SetReadOnly(True)
        Else
            rzUCAttributeMaintenance.SetBackColour(Color.White)
        End If

        'Inherited attribute - always read only & BLUE
        If rblnInheritedAttribute Or (meInheritedOrLocalFormDisplayItem = CimeraCommonFunctions.eInheritedOrLocal.Inherited) Then
            rzUCAttributeMaintenance.SetReadOnly(True)
            rzUCAttributeMaintenance.SetForeColour(Color.Blue)
            rzUCAttributeMaintenance.TabStop = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the panel height to the sum of its rows' heights, counting folded inherited rows as 0.
    ''' If the 18 local rows keep their BuildScreen heights (16 at 28 and 2 at 56) and there is no
    ''' parent, the total is 560. Every control in the panel must be a user control, which holds for
    ''' the rows AddAttribute adds.
    ''' </summary>
    Private Sub SetScreenHeight()

        Dim intTotal As Integer
        Dim zuc As UserControl

        For Each zuc In Me.pnlAttributes.Controls
            intTotal = intTotal + zuc.Height
        Next

        Me.pnlAttributes.Height = intTotal

    End Sub

    ''' <summary>
    ''' Used only when adding. The label text takes the name of the matching local field, if there
    ''' is one; inherited field definitions are not consulted. Every other local row gets a fixed
    ''' starting value.
    ''' </summary>
    Private Sub PopulateAllLocalFieldsWithDefaults(ByVal rstrObjectID As String)

        Dim zFieldDef As FieldDef = Nothing
        'Local FieldDef

        If mzFieldDefsLocal.Exists(rstrObjectID) Then zFieldDef = mzFieldDefsLocal(rstrObjectID)

        muc_Att_Section_Local.Combo_Sections = "TAB:$GENERAL"
        muc_Att_ControlHeight_Local.DefaultInheritNumeric_OptionSet = -2
        muc_Att_ControlWidth_Local.DefaultInheritNumeric_OptionSet = -2
        If zFieldDef Is Nothing Then
            muc_Att_LabelText_Local.TextBox_Value = ""
        Else
            muc_Att_LabelText_Local.TextBox_Value = zFieldDef.Name
        End If
        muc_Att_DisplayItemLabelText_Local.TextBox_Value = ""
        muc_Att_HelpText_Local.TextBox_Value = ""
        muc_Att_PreferredPosition_Local.Combo_PreferredPosition = PreferredPositionEnum.NotSet
        muc_Att_PositionNegotiation_Local.Combo_PositionNegotiation = PositionNegotiationEnum.doNotMind
        muc_Att_DisplayOnNewLine_Local.Combo_InheritableBoolean = FormDisplayItem.InheritableBoolean.No
        muc_Att_LabelAlignment_Local.Combo_InheritableHorizontalAlignment = FormDisplayItem.InheritableHorizontalAlignment.None
        muc_Att_PixelsBeforeLabel_Local.DefaultInheritNumeric_OptionSet = -2
        muc_Att_PixelsBeforeControl_Local.DefaultInheritNumeric_OptionSet = -2
        muc_Att_LabelWidth_Local.DefaultInheritNumeric_OptionSet = -2
        muc_Att_LabelHeightLines_Local.DefaultInheritNumeric_OptionSet = -2
        muc_Att_HideFromLists_Local.Combo_InheritableBoolean = FormDisplayItem.InheritableBoolean.No
        muc_Att_HideFromDisplayItem_Local.Combo_InheritableBoolean = FormDisplayItem.InheritableBoolean.No
        muc_Att_ControlFormat_Local.TextBox_Value = ""
        muc_Att_Comments_Local.TextBox_Value = ""
    End Sub

    ''' <summary>
    ''' Finds the parent item for the ID, or sets Nothing when there is none;
    ''' PopulateInheritedDisplayItem folds the inherited rows on that Nothing. The inherited items
    ''' collection is used without a Nothing check.
    ''' </summary>
    Private Sub SetInheritedFormDisplayItem( _
            ByVal rstrCurrentObjectID As String _
        )

        If mzFormDisplayItemsInherited.Exists(rstrCurrentObjectID) Then
            mzFormDisplayItemInherited = mzFormDisplayItemsInherited(rstrCurrentObjectID)
        Else
            mzFormDisplayItemInherited = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Shows the Field, Valid Link, Custom Action or Related Items the item displays. Without a
    ''' type the type is read from the ID. Field and Valid Link IDs are chosen with the select
    ''' buttons; Custom Action and Related Items IDs are typed into the name box.
    ''' </summary>
    Private Sub PopulateFieldName_FLD_VLK_CA_RI(ByVal rstrObjectID As String)
        ' Any ID that is not recognised as a Valid Link, Custom Action or Related Items, including
        ' one with no type yet, is shown as a Field.
        Select Case FormDisplayItem.DisplayItemTypeOf(rstrObjectID)
            Case FormDisplayItem.DisplayItemType.ValidLinkField
                PopulateFieldName_FLD_VLK_CA_RI(rstrObjectID, eFormDisplayItemType.ValidLink)
            Case FormDisplayItem.DisplayItemType.CustomAction
                PopulateFieldName_FLD_VLK_CA_RI(rstrObjectID, eFormDisplayItemType.CustomAction)
            Case FormDisplayItem.DisplayItemType.RelatedItems
                PopulateFieldName_FLD_VLK_CA_RI(rstrObjectID, eFormDisplayItemType.RelatedItems)
            Case Else
                PopulateFieldName_FLD_VLK_CA_RI(rstrObjectID, eFormDisplayItemType.Field)
        End Select
    End Sub

    ''' <summary>
    ''' Sets the type combo and the name row for the ID, shows only the buttons that fit the type,
    ''' and turns attribute editing on or off.
    ''' </summary>
    Private Sub PopulateFieldName_FLD_VLK_CA_RI(ByVal rstrObjectID As String, ByVal reType As eFormDisplayItemType)

        ' The ID is stored before the parameterless lookups below (GetFieldDef and GetValidLinkID)
        ' run.
        mstrFieldName_FLD_VLK_CA_RI_ObjectID = rstrObjectID
        ' The flag is true only while the combo is being set from code, so anything that reads it
        ' can tell this change from a user's choice.
        mblnSettingFDIType = True
        Me.cboFDIType.Value = reType
        mblnSettingFDIType = False
        ' The mirror text box is updated only when the combo has an entry selected for the type.
        If Me.cboFDIType.SelectedItem IsNot Nothing Then Me.txtFDIType.Text = Me.cboFDIType.SelectedItem.DisplayText

        ' Custom Action and Related Items IDs are typed by hand rather than picked, which decides
        ' the editability and buttons below.
        Dim lblnTyped As Boolean = (reType = eFormDisplayItemType.CustomAction OrElse reType = eFormDisplayItemType.RelatedItems)
        ' Display mode hides every select button in Initialise, and a refresh must not bring them back.
        If meMode <> Mode.eDisplay Then
            Me.cmdSelectFieldLocal.Visible = (reType = eFormDisplayItemType.Field)
            Me.cmdSelectFieldInherited.Visible = (reType = eFormDisplayItemType.Field)
            Me.cmdValidLinkSelect.Visible = (reType = eFormDisplayItemType.ValidLink)
            Me.cmdValidLinksMaintain.Visible = (reType = eFormDisplayItemType.ValidLink)
        End If
        Me.cmdDisplayObject.Visible = Not lblnTyped
        ' The name box can be edited only for a typed ID outside display mode, and its colour
        ' follows: WhiteSmoke when read-only, White when editable.
        Me.uc_Att_FieldName.txtTextBox.ReadOnly = (Not lblnTyped) OrElse meMode = Mode.eDisplay
        Me.uc_Att_FieldName.txtTextBox.BackColor = If(Me.uc_Att_FieldName.txtTextBox.ReadOnly, Color.WhiteSmoke, Color.White)

        Select Case reType
            Case eFormDisplayItemType.Field
                Me.uc_Att_FieldName.AttributeName = "Field Name"
                Dim lzFieldDef As FieldDef = GetFieldDef()
                ' When no field definition matches, the raw ID is shown.
                Me.uc_Att_FieldName.TextBox_Value = If(lzFieldDef Is Nothing, rstrObjectID, lzFieldDef.Name)
            Case eFormDisplayItemType.ValidLink
                Me.uc_Att_FieldName.AttributeName = "Valid Link"
                ' A known link shows its name followed by its direction in brackets; an empty or
                ' unknown ID shows the raw ID.
                If rstrObjectID <> "" AndAlso gzSession.Cache.ValidLinks.Exists(GetValidLinkID()) Then
                    Me.uc_Att_FieldName.TextBox_Value = gzSession.Cache.ValidLinks(GetValidLinkID()).Name & " (" & ValidLink.ExtractDirectionfromValidLinkKey(rstrObjectID).ToString & ")"
                Else
                    Me.uc_Att_FieldName.TextBox_Value = rstrObjectID
                End If
            Case Else
                Dim lstrPrefix As String = GetTypedIDPrefix(reType)
                Me.uc_Att_FieldName.AttributeName = If(reType = eFormDisplayItemType.CustomAction, "Custom Action ID", "Related Items ID")
                ' The type prefix is removed case-insensitively, so only the part the user types
                ' is shown; an ID without the prefix is shown unchanged.
                If rstrObjectID.StartsWith(lstrPrefix, StringComparison.OrdinalIgnoreCase) Then
                    Me.uc_Att_FieldName.TextBox_Value = rstrObjectID.Substring(lstrPrefix.Length)
                Else
                    Me.uc_Att_FieldName.TextBox_Value = rstrObjectID
                End If
        End Select

        ' A Field or a Valid Link must be chosen before its attributes can be set.
        EnableAttributeUpdate(lblnTyped OrElse rstrObjectID <> "")

    End Sub

    ''' <summary>
    ''' Every type other than Custom Action gets the Related Items prefix, so this is meaningful
    ''' only for the two typed kinds.
    ''' </summary>
    Private Function GetTypedIDPrefix(ByVal reType As eFormDisplayItemType) As String
        If reType = eFormDisplayItemType.CustomAction Then Return mcstr_CustomActionPrefix
        Return mcstr_RelatedItemsPrefix
    End Function

    ''' <summary>
    ''' Shows the parent's settings for the given ID in the read-only (blue) rows. With no parent
    ''' those rows are folded away, and the attribute panel is sized to the rows that remain.
    ''' </summary>
    Private Sub PopulateInheritedDisplayItem(ByVal rstrObjectID As String)

        ' The lookup runs first so that the Nothing tests below refer to this ID and not to an
        ' earlier one.
        SetInheritedFormDisplayItem(rstrObjectID)

        ' These 18 rows match the inherited rows BuildScreen adds; a row left off this list would
        ' not fold when there is no parent.
        Dim lazInheritedRows() As usercontrol_admin_attributeMaintain = { _
            muc_Att_Section_Inherited, muc_Att_ControlHeight_Inherited, muc_Att_ControlWidth_Inherited, _
            muc_Att_LabelText_Inherited, muc_Att_DisplayItemLabelText_Inherited, muc_Att_HelpText_Inherited, _
            muc_Att_PreferredPosition_Inherited, muc_Att_PositionNegotiation_Inherited, muc_Att_DisplayOnNewLine_Inherited, _
            muc_Att_LabelAlignment_Inherited, muc_Att_PixelsBeforeLabel_Inherited, muc_Att_PixelsBeforeControl_Inherited, _
            muc_Att_LabelWidth_Inherited, muc_Att_LabelHeightLines_Inherited, muc_Att_HideFromLists_Inherited, _
            muc_Att_HideFromDisplayItem_Inherited, muc_Att_ControlFormat_Inherited, muc_Att_Comments_Inherited}

        For Each lzRow As usercontrol_admin_attributeMaintain In lazInheritedRows
            If mzFormDisplayItemInherited Is Nothing Then
                lzRow.AttributeHeight = 0
            Else
                ' Resetting restores rows folded by an earlier call that had no parent, so the
                ' method can be called again with another ID.
                lzRow.ResetAttributeHeight()
            End If
        Next

        If mzFormDisplayItemInherited IsNot Nothing Then
            With mzFormDisplayItemInherited
                Dim lzSection As FormSection = Nothing
                ' The section's name is shown when the inherited sections contain it; otherwise,
                ' or when there is no section collection, the raw SectionID is shown.
                If mzFormSectionsInherited IsNot Nothing AndAlso mzFormSectionsInherited.Exists(.SectionID) Then lzSection = mzFormSectionsInherited(.SectionID)
                muc_Att_Section_Inherited.Label_Value = If(lzSection Is Nothing, .SectionID, lzSection.Name)
                muc_Att_ControlHeight_Inherited.DefaultInheritNumeric_Label = .ControlHeight.ToString
                muc_Att_ControlWidth_Inherited.DefaultInheritNumeric_Label = .ControlWidth.ToString
                muc_Att_LabelText_Inherited.TextBox_Value = .LabelText
                muc_Att_DisplayItemLabelText_Inherited.TextBox_Value = .DisplayItemLabelText
                muc_Att_HelpText_Inherited.TextBox_Value = .HelpText
                ' Enum settings appear as their member names, for example NotSet or doNotMind.
                muc_Att_PreferredPosition_Inherited.Label_Value = .PreferredPosition.ToString
                muc_Att_PositionNegotiation_Inherited.Label_Value = .PositionNegotiation.ToString
                muc_Att_DisplayOnNewLine_Inherited.Label_Value = .DisplayOnNewLine.ToString
                muc_Att_LabelAlignment_Inherited.Label_Value = .LabelAlignment.ToString
                muc_Att_PixelsBeforeLabel_Inherited.DefaultInheritNumeric_Label = .PixelsBeforeLabel.ToString
                muc_Att_PixelsBeforeControl_Inherited.DefaultInheritNumeric_Label = .PixelsBeforeControl.ToString
                muc_Att_LabelWidth_Inherited.DefaultInheritNumeric_Label = .LabelWidth.ToString
                muc_Att_LabelHeightLines_Inherited.DefaultInheritNumeric_Label = .LabelHeightLines.ToString
                muc_Att_HideFromLists_Inherited.Label_Value = .HideFromLists.ToString
                muc_Att_HideFromDisplayItem_Inherited.Label_Value = .HideFromDisplayItem.ToString
                muc_Att_ControlFormat_Inherited.TextBox_Value = .ControlFormat
                muc_Att_Comments_Inherited.TextBox_Value = .Comments
            End With
        End If

        ' Resizing comes last, after every row height has been set for this ID.
        SetScreenHeight()

    End Sub

#End Region

End Class
