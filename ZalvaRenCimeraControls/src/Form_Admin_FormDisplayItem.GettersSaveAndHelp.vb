' Reads the attribute editors of the form display item dialog into a FormDisplayItem, validates it
' when OK is pressed, and wires up the picker buttons and the hover help.
' GetFormDisplayItemFromScreen gathers one value per attribute through the Get functions.
' cmdOK_Click then checks that snapshot against mzFormDisplayItemInherited and
' mzFormDisplayItemsLocal before it sets DialogResult. Inheritance travels as markers: "#I" for
' section, control format and comments, blank for the label and help texts, and -1 for numeric and
' enum attributes. These markers are accepted only when a parent item exists. The field and valid
' link pickers, the ID box's Leave handler and a type change in add mode all call
' PopulateInheritedDisplayItem, so the parent is looked up again whenever the ID changes through
' them.
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.GUIUtilities
Imports System.Drawing.Color

Partial Public Class Form_Admin_FormDisplayItem
    Inherits CimeraForm
    Implements IUpdateHandler

#Region "Getters"
    Private Function GetFormDisplayItemType() As eFormDisplayItemType
        ' cboFDIType holds the type in every mode; outside add mode it is only hidden.
        Return CType(cboFDIType.Value, eFormDisplayItemType)
    End Function
    ''' <summary>
    ''' Custom Action and Related Items IDs are the typed name with the type's prefix; Field and
    ''' Valid Link IDs are the ones chosen.
    ''' </summary>
    Private Function GetFieldName_FLD_VLK_CA_RI_ObjectID() As String
        ' Example: for a Custom Action whose typed ID is "Approve", the result is the Custom
        ' Action prefix followed by "Approve". If the user already typed the prefix, in any letter
        ' case, the text comes back unchanged, so the prefix is never doubled.
        Select Case GetFormDisplayItemType()
            Case eFormDisplayItemType.CustomAction, eFormDisplayItemType.RelatedItems
                Dim lstrPrefix As String = GetTypedIDPrefix(GetFormDisplayItemType())
                Dim lstrID As String = uc_Att_FieldName.TextBox_Value
                If lstrID.StartsWith(lstrPrefix, StringComparison.OrdinalIgnoreCase) Then Return lstrID
                Return lstrPrefix & lstrID
            ' Field and Valid Link values are not read from the ID text box at all; they come from
            ' mstrFieldName_FLD_VLK_CA_RI_ObjectID, whatever was last stored there.
            Case Else
                Return mstrFieldName_FLD_VLK_CA_RI_ObjectID
        End Select
    End Function
    ''' <summary>
    ''' Looks the current ID up in the local field definitions first and the inherited ones second,
    ''' so a local definition wins when both hold the same ID. Either collection may be Nothing and
    ''' is then skipped. The result is Nothing when neither holds the ID.
    ''' </summary>
    Private Function GetFieldDef() As FieldDef
        Dim lstrFieldID As String = GetFieldName_FLD_VLK_CA_RI_ObjectID()
        If mzFieldDefsLocal IsNot Nothing AndAlso mzFieldDefsLocal.Exists(lstrFieldID) Then Return mzFieldDefsLocal(lstrFieldID)
        If mzFieldDefsInherited IsNot Nothing AndAlso mzFieldDefsInherited.Exists(lstrFieldID) Then Return mzFieldDefsInherited(lstrFieldID)
        Return Nothing
    End Function
    ''' <summary>
    ''' A Valid Link item's value is a key that also carries a direction (see
    ''' BuildKeyFromIDandDirection in cmdValidLinkSelect_Click). This reduces it to the Valid Link
    ''' ID that cmdDisplayObject_Click hands to Form_Admin_ValidLink.Display.
    ''' </summary>
    Private Function GetValidLinkID() As String
        Return ValidLink.ExtractIDfromValidLinkKey(GetFieldName_FLD_VLK_CA_RI_ObjectID())
    End Function
    ''' <summary>
    ''' Returns whatever the section combo reports; cmdOK_Click treats "#I" from it as the Inherit
    ''' choice.
    ''' </summary>
    Private Function GetSectionID() As String
        Return muc_Att_Section_Local.Combo_Sections
    End Function
    ''' <summary>
    ''' The numeric getters return the option set's value as is. cmdOK_Click reads -1 as Inherit
    ''' and, when a parent exists, skips both -1 and -2 before comparing with the parent's value.
    ''' </summary>
    Private Function GetControlHeight() As Integer
        Return muc_Att_ControlHeight_Local.DefaultInheritNumeric_OptionSet
    End Function
    Private Function GetControlWidth() As Integer
        Return muc_Att_ControlWidth_Local.DefaultInheritNumeric_OptionSet
    End Function
    ' For the label and help texts blank means inherit, so the text is taken as typed.
    Private Function GetLabelText() As String
        ' Unlike GetControlFormat and GetComments, these text getters never substitute "#I", so a
        ' literally typed "Inherit" reaches cmdOK_Click as that word.
        Return muc_Att_LabelText_Local.TextBox_Value
    End Function
    Private Function GetDisplayItemLabelText() As String
        Return muc_Att_DisplayItemLabelText_Local.TextBox_Value
    End Function
    Private Function GetHelpText() As String
        Return muc_Att_HelpText_Local.TextBox_Value
    End Function
    ''' <summary>
    ''' Enum getters for positioning; cmdOK_Click compares their underlying value with -1 to detect
    ''' Inherit.
    ''' </summary>
    Private Function GetPreferredPosition() As PreferredPositionEnum
        Return muc_Att_PreferredPosition_Local.Combo_PreferredPosition
    End Function
    Private Function GetPositionNegotiation() As PositionNegotiationEnum
        Return muc_Att_PositionNegotiation_Local.Combo_PositionNegotiation
    End Function
    ''' <summary>
    ''' InheritableBoolean and InheritableHorizontalAlignment values are compared with -1 in
    ''' cmdOK_Click, and no other value of theirs is skipped there.
    ''' </summary>
    Private Function GetDisplayOnANewLine() As FormDisplayItem.InheritableBoolean
        Return muc_Att_DisplayOnNewLine_Local.Combo_InheritableBoolean
    End Function
    Private Function GetLabelAlignment() As FormDisplayItem.InheritableHorizontalAlignment
        Return muc_Att_LabelAlignment_Local.Combo_InheritableHorizontalAlignment
    End Function
    Private Function GetPixelsBeforeLabel() As Integer
        Return muc_Att_PixelsBeforeLabel_Local.DefaultInheritNumeric_OptionSet
    End Function
    Private Function GetPixelsBeforeControl() As Integer
        Return muc_Att_PixelsBeforeControl_Local.DefaultInheritNumeric_OptionSet
    End Function
    Private Function GetLabelWidth() As Integer
        Return muc_Att_LabelWidth_Local.DefaultInheritNumeric_OptionSet
    End Function
    Private Function GetLabelHeightLines() As Integer
        Return muc_Att_LabelHeightLines_Local.DefaultInheritNumeric_OptionSet
    End Function
    Private Function GetHideFromLists() As FormDisplayItem.InheritableBoolean
        Return muc_Att_HideFromLists_Local.Combo_InheritableBoolean
    End Function
    Private Function GetHideFromDisplayItem() As FormDisplayItem.InheritableBoolean
        Return muc_Att_HideFromDisplayItem_Local.Combo_InheritableBoolean
    End Function

    ''' <summary>
    ''' Turns a blank box, or the word Inherit in any letter case, into "#I", but only when a parent
    ''' item exists. Without a parent the text is returned as typed: blank stays blank and "INHERIT"
    ''' stays "INHERIT". Any other text, such as "Run|Expr", is returned unchanged whether or not a
    ''' parent exists.
    ''' </summary>
    Private Function GetControlFormat() As String
        ' Handles "Inherit" value
        If muc_Att_ControlFormat_Local.TextBox_Value = "" _
            Or muc_Att_ControlFormat_Local.TextBox_Value.ToUpper = "Inherit".ToUpper Then

            If mzFormDisplayItemInherited IsNot Nothing Then
                ' FormDisplayItem - inherited

                GetControlFormat = "#I"
            Else
                ' FormDisplayItem - NOT inherited

                GetControlFormat = muc_Att_ControlFormat_Local.TextBox_Value

            End If
        Else
            GetControlFormat = muc_Att_ControlFormat_Local.TextBox_Value

        End If
    End Function
    ''' <summary>
    ''' Same rule as GetControlFormat, using Return instead of assigning the function name. With a
    ''' parent, blank or any-case "inherit" becomes "#I"; otherwise the typed text is kept.
    ''' </summary>
    Private Function GetComments() As String
        ' Handles "Inherit" value
        If muc_Att_Comments_Local.TextBox_Value = "" Or muc_Att_Comments_Local.TextBox_Value.ToUpper = "Inherit".ToUpper Then
            If mzFormDisplayItemInherited IsNot Nothing Then
                ' FormDisplayItem - inherited

                Return "#I"
            Else
                ' FormDisplayItem - NOT inherited

                Return muc_Att_Comments_Local.TextBox_Value

            End If
        Else
            Return muc_Att_Comments_Local.TextBox_Value

        End If
    End Function
#End Region


#Region "UI Enabling / Disabling code"
    ''' <summary>
    ''' Switches the attribute panel, the OK button and the display-object button together, so while
    ''' disabled the attributes can neither be edited nor saved from this dialog.
    ''' </summary>
    Private Sub EnableAttributeUpdate(ByVal rblnEnable As Boolean)

        If rblnEnable Then
            pnlAttributes.Enabled = True
            cmdOK.Enabled = True
            cmdDisplayObject.Enabled = True
        Else
            pnlAttributes.Enabled = False
            cmdOK.Enabled = False
            cmdDisplayObject.Enabled = False
        End If

    End Sub

#End Region
#Region "Save and cancel Code"
    ''' <summary>
    ''' Validates the dialog and either keeps it open or accepts it. Every check runs and marks its
    ''' own editor through ErrorProvider1, so the user sees all problems at once rather than one per
    ''' click. mblnAttributeInError records whether any check failed. A missing plug-in raises only
    ''' a message box and never sets the flag.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Taken once, so the checks below judge one set of values. The Custom Action and Related
        ' Items format checks further down also split the Control Format box text directly.
        Dim mzFormDisplayItemFromScreen As FormDisplayItem = GetFormDisplayItemFromScreen()

        Dim mblnAttributeInError As Boolean

        ' Errors from the previous attempt are removed first; otherwise a corrected editor would
        ' keep its old error icon after a successful resubmit.
        ClearAllErrors()
        mblnAttributeInError = False


        ' Custom Action and Related Items IDs are typed by hand, so their uniqueness among the
        ' local display items is checked here. Field IDs come from a picker that is given the
        ' local IDs to exclude.
        If GetFormDisplayItemType() = eFormDisplayItemType.CustomAction _
            Or GetFormDisplayItemType() = eFormDisplayItemType.RelatedItems Then

            ' In update mode an unchanged ID would find the item itself in
            ' mzFormDisplayItemsLocal, so the lookup runs only when adding or when the ID differs
            ' from mzFormDisplayItemOriginal's. OrElse means the original is only read outside add
            ' mode. Example: editing "X" and keeping "X" skips the check, while renaming it to an
            ' ID already held locally fails.
            If meMode = Mode.eAdd _
                OrElse mzFormDisplayItemOriginal.ObjectID <> mzFormDisplayItemFromScreen.ObjectID Then
                If mzFormDisplayItemsLocal.Exists(mzFormDisplayItemFromScreen.ObjectID) Then
                    ErrorProvider1.SetError(uc_Att_FieldName.ErrorProviderControl, "A local " & GetFormDisplayItemType.ToString & " already exists with this ID")
                    mblnAttributeInError = True
                End If

            End If
        End If

        ' Each type needs its ID. Field and Valid Link IDs must not be blank. Custom Action and
        ' Related Items IDs always come back with the type prefix attached, so they are judged by
        ' length instead, and four characters or fewer is rejected.
        Select Case GetFormDisplayItemType()
            Case eFormDisplayItemType.Field
                If GetFieldName_FLD_VLK_CA_RI_ObjectID() = "" Then
                    ErrorProvider1.SetError(uc_Att_FieldName.ErrorProviderControl, "No Field selected")
                    mblnAttributeInError = True
                End If

            Case eFormDisplayItemType.ValidLink
                If GetFieldName_FLD_VLK_CA_RI_ObjectID() = "" Then
                    ErrorProvider1.SetError(uc_Att_FieldName.ErrorProviderControl, "No Valid Link selected")
                    mblnAttributeInError = True
                End If

            Case eFormDisplayItemType.CustomAction
                ' The length is that of the prefixed value from
                ' GetFieldName_FLD_VLK_CA_RI_ObjectID, not of the text the user typed.
                If GetFieldName_FLD_VLK_CA_RI_ObjectID.Length <= 4 Then
                    ErrorProvider1.SetError(uc_Att_FieldName.ErrorProviderControl, "Custom action Fieldname not set")
                    mblnAttributeInError = True
                End If

            Case eFormDisplayItemType.RelatedItems
                If GetFieldName_FLD_VLK_CA_RI_ObjectID.Length <= 4 Then
                    ErrorProvider1.SetError(uc_Att_FieldName.ErrorProviderControl, "Related Items Fieldname not set")
                    mblnAttributeInError = True
                End If
        End Select

        ' A blank section is an error whether or not a parent exists. "#I" is not blank, so it
        ' passes here and is judged by the parent checks that follow.
        If mzFormDisplayItemFromScreen.SectionID = "" Then
            ErrorProvider1.SetError(muc_Att_Section_Local.ErrorProviderControl, "Section has not been specified.")
            mblnAttributeInError = True
        End If


        'Check to make sure there are no entries that are "Inherited" from a parent that does not exist
        If mzFormDisplayItemInherited Is Nothing Then

            ' Without a parent, each Inherit marker is an error on its own editor. That means "#I"
            ' for section, control format and comments, "#I" or "Inherit" for the three texts, and
            ' -1 for the numeric and enum attributes. Every attribute is tested separately, so
            ' several can be flagged in one pass.
            If mzFormDisplayItemFromScreen.SectionID = "#I" Then
                ErrorProvider1.SetError(muc_Att_Section_Local.ErrorProviderControl, "Section is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.ControlHeight = -1 Then
                ErrorProvider1.SetError(muc_Att_ControlHeight_Local.ErrorProviderControl, "Control Height is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.ControlWidth = -1 Then
                ErrorProvider1.SetError(muc_Att_ControlWidth_Local.ErrorProviderControl, "Control Width is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            ' The match is exact against "#I" and "Inherit"; a blank label is not flagged here.
            If mzFormDisplayItemFromScreen.LabelText = "#I" _
                Or mzFormDisplayItemFromScreen.LabelText = "Inherit" Then
                ErrorProvider1.SetError(muc_Att_LabelText_Local.ErrorProviderControl, "Label Text is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.DisplayItemLabelText = "#I" _
                Or mzFormDisplayItemFromScreen.DisplayItemLabelText = "Inherit" Then
                ErrorProvider1.SetError(muc_Att_DisplayItemLabelText_Local.ErrorProviderControl, "DisplayItem Label Text is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.HelpText = "#I" _
                Or mzFormDisplayItemFromScreen.HelpText = "Inherit" Then
                ErrorProvider1.SetError(muc_Att_HelpText_Local.ErrorProviderControl, "Help Text is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            ' Enum attributes are compared with -1 through their underlying value.
            If mzFormDisplayItemFromScreen.PreferredPosition = -1 Then
                ErrorProvider1.SetError(muc_Att_PreferredPosition_Local.ErrorProviderControl, "Preferred Position is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.PositionNegotiation = -1 Then
                ErrorProvider1.SetError(muc_Att_PositionNegotiation_Local.ErrorProviderControl, "Position Negotiation is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.DisplayOnNewLine = -1 Then
                ErrorProvider1.SetError(muc_Att_DisplayOnNewLine_Local.ErrorProviderControl, "Display on a New Line is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.LabelAlignment = -1 Then
                ErrorProvider1.SetError(muc_Att_LabelAlignment_Local.ErrorProviderControl, "Label Alignment is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.PixelsBeforeLabel = -1 Then
                ErrorProvider1.SetError(muc_Att_PixelsBeforeLabel_Local.ErrorProviderControl, "Pixels Before Label is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.PixelsBeforeControl = -1 Then
                ErrorProvider1.SetError(muc_Att_PixelsBeforeControl_Local.ErrorProviderControl, "Pixels Before Control is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.LabelWidth = -1 Then
                ErrorProvider1.SetError(muc_Att_LabelWidth_Local.ErrorProviderControl, "Label Width is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.LabelHeightLines = -1 Then
                ErrorProvider1.SetError(muc_Att_LabelHeightLines_Local.ErrorProviderControl, "Label Height Lines is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.HideFromLists = -1 Then
                ErrorProvider1.SetError(muc_Att_HideFromLists_Local.ErrorProviderControl, "'Hide from Lists' is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.HideFromDisplayItem = -1 Then
                ErrorProvider1.SetError(muc_Att_HideFromDisplayItem_Local.ErrorProviderControl, "'Hide From Display Item' is set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.ControlFormat = "#I" Then

                ErrorProvider1.SetError(muc_Att_ControlFormat_Local.ErrorProviderControl, "Control Format set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
            If mzFormDisplayItemFromScreen.Comments = "#I" Then

                ErrorProvider1.SetError(muc_Att_Comments_Local.ErrorProviderControl, "Comment set to be ""Inherit"" but there is no parent to inherit from.")
                mblnAttributeInError = True
            End If
        End If

        'Make sure that Inherited Fields are actually different
        If mzFormDisplayItemInherited IsNot Nothing Then
            ' With a parent, an explicit value equal to the parent's is an error, and the message
            ' asks the user to choose Inherit instead. The Inherit marker itself is never
            ' compared. Example: parent section "Main" with local "Main" is an error; local "#I"
            ' is skipped.
            If mzFormDisplayItemFromScreen.SectionID <> "#I" Then
                If mzFormDisplayItemFromScreen.SectionID = mzFormDisplayItemInherited.SectionID Then
                    ErrorProvider1.SetError(muc_Att_Section_Local.ErrorProviderControl, "Section is the same as the value it inherits from. Set to ""Inherit"".")
                    mblnAttributeInError = True
                End If
            End If
            ' Numeric attributes skip both -2 and -1, so only a real number is tested against the
            ' parent. Example: parent height 5 with local 5 is an error, local 6 is accepted, and
            ' local -1 is skipped.
            If mzFormDisplayItemFromScreen.ControlHeight <> -2 Then
                If mzFormDisplayItemFromScreen.ControlHeight <> -1 Then
                    If mzFormDisplayItemFromScreen.ControlHeight = mzFormDisplayItemInherited.ControlHeight Then
                        ErrorProvider1.SetError(muc_Att_ControlHeight_Local.ErrorProviderControl, "Control Height is the same as the value it inherits from. Set to ""Inherit"".")
                        mblnAttributeInError = True
                    End If
                End If
            End If
            If mzFormDisplayItemFromScreen.ControlWidth <> -2 Then
                If mzFormDisplayItemFromScreen.ControlWidth <> -1 Then
                    If mzFormDisplayItemFromScreen.ControlWidth = mzFormDisplayItemInherited.ControlWidth Then
                        ErrorProvider1.SetError(muc_Att_ControlWidth_Local.ErrorProviderControl, "Control Width is the same as the value it inherits from. Set to ""Inherit"".")
                        mblnAttributeInError = True
                    End If
                End If
            End If
            ' Blank is how the text attributes inherit, so only non-blank text is compared with
            ' the parent's.
            If mzFormDisplayItemFromScreen.LabelText <> "" Then
                If mzFormDisplayItemFromScreen.LabelText = mzFormDisplayItemInherited.LabelText Then
                    ErrorProvider1.SetError(muc_Att_LabelText_Local.ErrorProviderControl, "Label Text is the same as the value it inherits from. Leave blank to ""Inherit"".")

                    mblnAttributeInError = True
                End If
            End If
            If mzFormDisplayItemFromScreen.DisplayItemLabelText <> "" Then
                If mzFormDisplayItemFromScreen.DisplayItemLabelText = mzFormDisplayItemInherited.DisplayItemLabelText Then
                    ErrorProvider1.SetError(muc_Att_DisplayItemLabelText_Local.ErrorProviderControl, "Display Item Label Text is the same as the value it inherits from. Leave blank to ""Inherit"".")

                    mblnAttributeInError = True
                End If
            End If
            If mzFormDisplayItemFromScreen.HelpText <> "" Then
                If mzFormDisplayItemFromScreen.HelpText = mzFormDisplayItemInherited.HelpText Then
                    ErrorProvider1.SetError(muc_Att_HelpText_Local.ErrorProviderControl, "Help Text is the same as the value it inherits from.  Leave blank ""Inherit"".")

                    mblnAttributeInError = True
                End If
            End If
            ' The boolean and alignment choices skip only -1, the Inherit entry, before comparing
            ' with the parent.
            If mzFormDisplayItemFromScreen.DisplayOnNewLine <> -1 Then
                If mzFormDisplayItemFromScreen.DisplayOnNewLine = mzFormDisplayItemInherited.DisplayOnNewLine Then
                    ErrorProvider1.SetError(muc_Att_DisplayOnNewLine_Local.ErrorProviderControl, "Display on a New Line is the same as the value it inherits from.  Set to ""Inherit"".")
                    mblnAttributeInError = True
                End If
            End If
            If mzFormDisplayItemFromScreen.LabelAlignment <> -1 Then
                If mzFormDisplayItemFromScreen.LabelAlignment = mzFormDisplayItemInherited.LabelAlignment Then
                    ErrorProvider1.SetError(muc_Att_LabelAlignment_Local.ErrorProviderControl, "Label Alignment is the same as the value it inherits from.  Set to ""Inherit"".")
                    mblnAttributeInError = True
                End If
            End If
            If mzFormDisplayItemFromScreen.PixelsBeforeLabel <> -2 Then
                If mzFormDisplayItemFromScreen.PixelsBeforeLabel <> -1 Then
                    If mzFormDisplayItemFromScreen.PixelsBeforeLabel = mzFormDisplayItemInherited.PixelsBeforeLabel Then
                        ErrorProvider1.SetError(muc_Att_PixelsBeforeLabel_Local.ErrorProviderControl, "Pixels Before Label is the same as the value it inherits from. Set to ""Inherit"".")
                        mblnAttributeInError = True
                    End If
                End If
            End If
            If mzFormDisplayItemFromScreen.PixelsBeforeControl <> -2 Then
                If mzFormDisplayItemFromScreen.PixelsBeforeControl <> -1 Then
                    If mzFormDisplayItemFromScreen.PixelsBeforeControl = mzFormDisplayItemInherited.PixelsBeforeControl Then
                        ErrorProvider1.SetError(muc_Att_PixelsBeforeControl_Local.ErrorProviderControl, "Pixels Before Control is the same as the value it inherits from. Set to ""Inherit"".")
                        mblnAttributeInError = True
                    End If
                End If
            End If
            If mzFormDisplayItemFromScreen.LabelWidth <> -2 Then
                If mzFormDisplayItemFromScreen.LabelWidth <> -1 Then
                    If mzFormDisplayItemFromScreen.LabelWidth = mzFormDisplayItemInherited.LabelWidth Then
                        ErrorProvider1.SetError(muc_Att_LabelWidth_Local.ErrorProviderControl, "Label Width is the same as the value it inherits from. Set to ""Inherit"".")
                        mblnAttributeInError = True
                    End If
                End If
            End If
            If mzFormDisplayItemFromScreen.LabelHeightLines <> -2 Then
                If mzFormDisplayItemFromScreen.LabelHeightLines <> -1 Then
                    If mzFormDisplayItemFromScreen.LabelHeightLines = mzFormDisplayItemInherited.LabelHeightLines Then
                        ErrorProvider1.SetError(muc_Att_LabelHeightLines_Local.ErrorProviderControl, "Label Height Lines is the same as the value it inherits from. Set to ""Inherit"".")
                        mblnAttributeInError = True
                    End If
                End If
            End If
            If mzFormDisplayItemFromScreen.HideFromLists <> -1 Then
                If mzFormDisplayItemFromScreen.HideFromLists = mzFormDisplayItemInherited.HideFromLists Then
                    ErrorProvider1.SetError(muc_Att_HideFromLists_Local.ErrorProviderControl, "'Hide From Lists' is the same as the value it inherits from.  Set to ""Inherit"".")
                    mblnAttributeInError = True
                End If
            End If
            If mzFormDisplayItemFromScreen.HideFromDisplayItem <> -1 Then
                If mzFormDisplayItemFromScreen.HideFromDisplayItem = mzFormDisplayItemInherited.HideFromDisplayItem Then
                    ErrorProvider1.SetError(muc_Att_HideFromDisplayItem_Local.ErrorProviderControl, "'Hide From Display Item' is the same as the value it inherits from.  Set to ""Inherit"".")
                    mblnAttributeInError = True
                End If
            End If
            ' Control Format and Comments skip both "#I" and blank. With a parent,
            ' GetControlFormat and GetComments have already turned blank into "#I".
            If mzFormDisplayItemFromScreen.ControlFormat <> "#I" _
                And mzFormDisplayItemFromScreen.ControlFormat <> "" Then
                If mzFormDisplayItemFromScreen.ControlFormat = mzFormDisplayItemInherited.ControlFormat Then
                    ErrorProvider1.SetError(muc_Att_ControlFormat_Local.ErrorProviderControl, "Control Format is the same as the value it inherits from. Set to ""Inherit"".")
                    mblnAttributeInError = True
                End If
            End If
            If mzFormDisplayItemFromScreen.Comments <> "#I" _
                And mzFormDisplayItemFromScreen.Comments <> "" Then
                If mzFormDisplayItemFromScreen.Comments = mzFormDisplayItemInherited.Comments Then
                    ErrorProvider1.SetError(muc_Att_Comments_Local.ErrorProviderControl, "Comments is the same as the value it inherits from. Set to ""Inherit"".")
                    mblnAttributeInError = True
                End If
            End If
        End If

        ' A Custom Action format must split on "|" into exactly two parts. Example: "Approve|Expr"
        ' gives 2 and passes, while "Approve" gives 1 and "A|B|C" gives 3, both errors. The raw
        ' box text is split, so with no parent a blank box also fails here.
        If GetFormDisplayItemType() = eFormDisplayItemType.CustomAction Then
            If mzFormDisplayItemFromScreen.ControlFormat <> "#I" Then
                Dim lastrPaletteInfoLines As String = muc_Att_ControlFormat_Local.TextBox_Value
                Dim lastrPaletteInfoWords As String()
                lastrPaletteInfoWords = lastrPaletteInfoLines.Split(CChar("|"))
                If lastrPaletteInfoWords.GetLength(0) <> 2 Then
                    ErrorProvider1.SetError(muc_Att_ControlFormat_Local.ErrorProviderControl, "Control Format for a custom action must be in the format ""Button Text|Expression"" (or ""Inherit"" if that is appropriate).")
                    mblnAttributeInError = True

                Else

                    ' Make sure that any plugin is "valid" - ie. exists
                    Dim lstrEventPlugin As String
                    ' The event plug-in is read from the snapshot's parsed settings only when the
                    ' format has two parts. A name the plug-in manager does not hold brings a
                    ' message box but leaves mblnAttributeInError unchanged, so OK can still
                    ' succeed.
                    lstrEventPlugin = mzFormDisplayItemFromScreen.ControlFormatSettings_GetValue(FormDisplayItem.eControlFormatSettings_GetValue.EventPlugIn)
                    If lstrEventPlugin <> "" AndAlso Not CimeraGlobal.gzPlugInManager.PlugIns.Exists(lstrEventPlugin) Then
                        MsgBox("Control Format specifies a Plugin that does not exist.  Plugin name:'" & lstrEventPlugin & "'")
                    End If

                End If
            End If
        End If

        ' A Related Items format is judged by its parsed PlugInRelatedItems setting rather than by
        ' position. An empty setting is an error; a named plug-in missing from the plug-in manager
        ' is only warned about.
        If GetFormDisplayItemType() = eFormDisplayItemType.RelatedItems Then
            If mzFormDisplayItemFromScreen.ControlFormat <> "#I" Then
                Dim lastrPaletteInfoLines As String = muc_Att_ControlFormat_Local.TextBox_Value
                Dim lastrPaletteInfoWords As String()
                lastrPaletteInfoWords = lastrPaletteInfoLines.Split(CChar("|"))
                If mzFormDisplayItemFromScreen.ControlFormatSettings_GetValue(FormDisplayItem.eControlFormatSettings_GetValue.PlugInRelatedItems) = "" Then
                    ErrorProvider1.SetError(muc_Att_ControlFormat_Local.ErrorProviderControl, "Control Format for a 'Related Items' must specify a Plug-in using the format ""PlugInRelatedItems=NameSpace.MyPlugInName"" (or ""Inherit"" if that is appropriate).")
                    mblnAttributeInError = True

                Else
                    ' Make sure that any plugin is "valid" - ie. exists
                    Dim lstrEventPlugin As String
                    lstrEventPlugin = mzFormDisplayItemFromScreen.ControlFormatSettings_GetValue(FormDisplayItem.eControlFormatSettings_GetValue.PlugInRelatedItems)
                    If lstrEventPlugin <> "" AndAlso Not CimeraGlobal.gzPlugInManager.PlugIns.Exists(lstrEventPlugin) Then
                        MsgBox("Control Format specifies a Plugin that does not exist.  Plugin name:'" & lstrEventPlugin & "'")
                    End If
                End If

            End If
        End If

        ' A Valid Link format is a free list of entries. Spaces and CRLF are turned into commas
        ' before splitting.
        If GetFormDisplayItemType() = eFormDisplayItemType.ValidLink Then
            Dim lstrControlFormat As String
            Dim lastrPaletteInfoWords As String()

            ' Example: "A B", CRLF, "C=1" becomes "A,B,C=1" and yields three entries. "A, B"
            ' becomes "A,,B", and its empty middle entry is skipped below.
            lstrControlFormat = mzFormDisplayItemFromScreen.ControlFormat.Replace(" ", ",").Replace(vbCrLf, ",")
            If mzFormDisplayItemFromScreen.ControlFormat <> "#I" Then

                Dim lstrOptionAndSetting As String
                For Each lstrOptionAndSetting In lstrControlFormat.Split(CChar(","))
                    'Ensure that the string is either a recognized option, or option=setting
                    If lstrOptionAndSetting <> "" Then
                        ' An entry passes if it is a known option on its own or a valid
                        ' option=setting. The first entry failing both ends the loop, so only that
                        ' entry is named in the error.
                        If Not FormDisplayItem.ControlFormatSettings_ValidateOption(lstrOptionAndSetting) Then
                            If Not FormDisplayItem.ControlFormatSettings_ValidateGetValueSetting(lstrOptionAndSetting) Then
                                ErrorProvider1.SetError(muc_Att_ControlFormat_Local.ErrorProviderControl, "Control Format value '" & lstrOptionAndSetting & "' is not a valid option or settings")
                                mblnAttributeInError = True
                                Exit For
                            End If
                        End If
                    End If
                Next

                ' Make sure that any plugin is "valid" - ie. exists
                Dim lstrEventPlugin As String
                ' The PlugInValidLink setting gets the same existence check as the other plug-ins,
                ' as a warning only.
                lstrEventPlugin = mzFormDisplayItemFromScreen.ControlFormatSettings_GetValue(FormDisplayItem.eControlFormatSettings_GetValue.PlugInValidLink)
                If lstrEventPlugin <> "" AndAlso Not CimeraGlobal.gzPlugInManager.PlugIns.Exists(lstrEventPlugin) Then
                    MsgBox("Control Format specifies a Plugin that does not exist.  Plugin name:'" & lstrEventPlugin & "'")
                End If

            End If
        End If

        ' None keeps the modal dialog open with its error icons showing; OK hands the result back
        ' to the caller.
        If mblnAttributeInError Then
            MsgBox("Some supplied information is in error. Please correct and resubmit")
            Me.DialogResult = Windows.Forms.DialogResult.None

        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK

            ' Do not need to close the dialog here - it will close when .DialogResult is set

        End If
    End Sub
    ''' <summary>
    ''' Blanks the error on every attribute editor that cmdOK_Click can mark, the ID box included.
    ''' It runs before each validation, on a type change in add mode, and when a typed ID box is
    ''' left.
    ''' </summary>
    Private Sub ClearAllErrors()
        ErrorProvider1.SetError(uc_Att_FieldName.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_Section_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_ControlHeight_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_LabelText_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_DisplayItemLabelText_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_HelpText_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_ControlWidth_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_PreferredPosition_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_PositionNegotiation_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_DisplayOnNewLine_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_LabelAlignment_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_PixelsBeforeLabel_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_PixelsBeforeControl_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_LabelWidth_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_LabelHeightLines_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_HideFromLists_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_HideFromDisplayItem_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_ControlFormat_Local.ErrorProviderControl, "")
        ErrorProvider1.SetError(muc_Att_Comments_Local.ErrorProviderControl, "")
    End Sub
    ''' <summary>
    ''' Closes and disposes the dialog without building or validating a FormDisplayItem from the
    ''' screen.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Builds a FormDisplayItem from the current editor values. The arguments are positional, so
    ''' their order must match the FormDisplayItem constructor's parameter order. Only Control
    ''' Format and Comments are translated, blank becoming "#I" when a parent exists; the other
    ''' attributes carry their editors' values as is.
    ''' </summary>
    Private Function GetFormDisplayItemFromScreen() As FormDisplayItem
        Dim lzFormDisplayItemFromScreen As FormDisplayItem

        lzFormDisplayItemFromScreen = New FormDisplayItem( _
            GetSectionID, _
            GetFieldName_FLD_VLK_CA_RI_ObjectID(), _
            GetControlHeight(), _
            GetControlWidth(), _
            GetLabelText(), _
            GetDisplayItemLabelText(), _
            GetHelpText(), _
            GetPreferredPosition(), _
            GetPositionNegotiation(), _
            GetDisplayOnANewLine(), _
            GetLabelAlignment(), _
            GetPixelsBeforeLabel(), _
            GetPixelsBeforeControl(), _
            GetLabelWidth(), _
            GetLabelHeightLines(), _
            GetHideFromLists(), _
            GetHideFromDisplayItem(), _
            GetControlFormat(), _
            GetComments())

        Return lzFormDisplayItemFromScreen

    End Function
#End Region

    ''' <summary>
    ''' Opens the selected Field definition or Valid Link in display mode; for Custom Action and
    ''' Related Items the click does nothing. Layout is suspended before the Select and resumed
    ''' after it on every path.
    ''' </summary>
    Private Sub cmdDisplayObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplayObject.Click
        Me.SuspendLayout()
        Select Case GetFormDisplayItemType()
            Case eFormDisplayItemType.Field
                Dim lzFieldDef As FieldDef = GetFieldDef()
                ' GetFieldDef returns Nothing when no Field is chosen or the ID is in neither the
                ' local nor the inherited definitions.
                If lzFieldDef Is Nothing Then
                    MsgBox("Can not display Field Definition as there is not one selected")
                Else
                    If Form_Admin_FieldDef.DisplayModal(Form_Admin_FieldDef.Mode.eDisplay, meItemVersionLink, Nothing, lzFieldDef, Nothing) = DialogResult.OK Then
                    End If
                End If

            Case eFormDisplayItemType.ValidLink
                Form_Admin_ValidLink.Display(GetValidLinkID(), Form_Admin_ValidLink.Mode.eDisplay)
        End Select
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Offers the local field definitions, passing GetFieldDefIDsToExcludeFromSelection as the
    ''' exclusion list. A chosen Field first stores its ID and then looks up the inherited display
    ''' item for it.
    ''' </summary>
    Private Sub cmdSelectFieldLocal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectFieldLocal.Click
        Dim lzFieldDef As FieldDef
        Dim lzExcludeFromSelection As KeyList
        lzExcludeFromSelection = GetFieldDefIDsToExcludeFromSelection()
        If Form_Admin_SelectFieldDef.DisplayModal(mzFieldDefsLocal, _
                                                lzExcludeFromSelection, CimeraCommonFunctions.eInheritedOrLocal.Local, _
                                                lzFieldDef) = Windows.Forms.DialogResult.OK Then
            If lzFieldDef IsNot Nothing Then
                PopulateFieldName_FLD_VLK_CA_RI(lzFieldDef.ID)
                PopulateInheritedDisplayItem(lzFieldDef.ID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the local picker, but over mzFieldDefsInherited with the Inherited flag and the same
    ''' exclusion list.
    ''' </summary>
    Private Sub cmdSelectFieldInherited_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectFieldInherited.Click
        Dim lzFieldDef As FieldDef
        Dim lzExcludeFromSelection As KeyList

        lzExcludeFromSelection = GetFieldDefIDsToExcludeFromSelection()
        If Form_Admin_SelectFieldDef.DisplayModal(mzFieldDefsInherited, _
                                            lzExcludeFromSelection, CimeraCommonFunctions.eInheritedOrLocal.Inherited, _
                                            lzFieldDef) = Windows.Forms.DialogResult.OK Then
            If lzFieldDef IsNot Nothing Then
                PopulateFieldName_FLD_VLK_CA_RI(lzFieldDef.ID)
                PopulateInheritedDisplayItem(lzFieldDef.ID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Valid Links cannot be chosen in Link mode, so the click is ignored there.
    ''' </summary>
    Private Sub cmdValidLinkSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValidLinkSelect.Click
        Dim lzKeys As KeyList
        Dim lzItemTypeKeys As KeyList
        Dim lzBasicObjectType As ge_BasicObjectType

        If meItemVersionLink = CimeraCommonFunctions.eItemVersionLink.Link Then
            Exit Sub
        End If

        ' The offered Valid Links are those referencing the host item type or any of its parent
        ' types; mstrHostObjectID joins the parent IDs if not already present.
        lzItemTypeKeys = mzHostItemTypeParentObjIDs.Clone
        lzItemTypeKeys.AddIfNotPresent(mstrHostObjectID)
        lzKeys = New KeyList
        lzBasicObjectType = ge_BasicObjectType.CIObject
        ' Version mode asks for Valid Links on versions; every other mode reaches this point
        ' asking for objects.
        If meItemVersionLink = CimeraCommonFunctions.eItemVersionLink.Version Then
            lzBasicObjectType = ge_BasicObjectType.CIVersion
        End If

        lzKeys = gzSession.Cache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes(lzItemTypeKeys, lzBasicObjectType, gzSession.Cache, True)

        '********
        ' The VLK:$HISTORY should be not be selectable from the UI, but under the current 
        '      cache setup, the VLKs can not be retrieved from the db
        ' Therefore this line is added to add the VLK IF the Host is an AI
        ' See PopulateItemType for an explanation of some difficulties in generating the GetAllValidLinksKeysReferencingItemTypes
        If meItemVersionLink = CimeraCommonFunctions.eItemVersionLink.Version Then
            lzKeys.AddIfNotPresent(ValidLink.BuildKeyFromIDandDirection("VLK:$HISTORY", ValidLink.Direction.Backward))
        End If

        Dim lzSelectedKey As KeyList
        ' The local display items' Valid Link keys are passed along with the offered keys. Only
        ' the first selected key is used, and an empty or Nothing selection changes nothing.
        If Form_Admin_SelectVLKKey.DisplayModal(lzKeys, mzFormDisplayItemsLocal.GetValidLinkKeys, False, _
                                                "Select a Valid Link and Direction", "", _
                                                lzSelectedKey) = DialogResult.OK Then
            If Not lzSelectedKey Is Nothing AndAlso lzSelectedKey.Count > 0 Then
                PopulateFieldName_FLD_VLK_CA_RI(lzSelectedKey.Item(0))
                PopulateInheritedDisplayItem(lzSelectedKey.Item(0))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the main admin screen at its Valid Links tab, where links can be maintained.
    ''' </summary>
    Private Sub cmdValidLinksMaintain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValidLinksMaintain.Click
        Form_Admin_Main.DisplayModal(TabParameters.eTabKey.VALIDLINKS)

    End Sub

    ''' <summary>
    ''' For typed IDs, leaving the box is when the inherited display item is looked up again, using
    ''' the prefixed ID from GetFieldName_FLD_VLK_CA_RI_ObjectID, after old errors are cleared.
    ''' Field and Valid Link items are refreshed by their pickers instead.
    ''' </summary>
    Private Sub uc_Att_FieldName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uc_Att_FieldName.Leave
        If GetFormDisplayItemType() = eFormDisplayItemType.CustomAction OrElse _
             GetFormDisplayItemType() = eFormDisplayItemType.RelatedItems Then

            ClearAllErrors()
            PopulateInheritedDisplayItem(GetFieldName_FLD_VLK_CA_RI_ObjectID())
        End If

    End Sub

    ''' <summary>
    ''' Starts from the keys of the local display items. In update mode the original item's ID is
    ''' removed so its own Field can be chosen again, and then the current ID is added. Example: an
    ''' item first on Field A and now switched to Field B excludes B but offers A again.
    ''' </summary>
    Private Function GetFieldDefIDsToExcludeFromSelection() As KeyList
        Dim lzExcludeFromSelection As KeyList
        lzExcludeFromSelection = mzFormDisplayItemsLocal.KeyList
        If meMode = Mode.eUpdate Then
            If lzExcludeFromSelection.Contains(mzFormDisplayItemOriginal.ObjectID) Then
                lzExcludeFromSelection.Remove(mzFormDisplayItemOriginal.ObjectID)
            End If
            lzExcludeFromSelection.AddIfNotPresent(GetFieldName_FLD_VLK_CA_RI_ObjectID())
        End If

        Return lzExcludeFromSelection
    End Function

#Region "Help Text"
    ''' <summary>
    ''' Hovering over either the type combo or txtFDIType shows the type topic.
    ''' </summary>
    Private Sub SetHelpText_FieldType(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFDIType.MouseHover, _
                                                                                                    txtFDIType.MouseHover
        PopulateHelpText(GetHelpText_FieldType)
    End Sub
    ''' <summary>
    ''' The Field Name topic changes with the current type, so it is rebuilt on every hover or
    ''' selection.
    ''' </summary>
    Private Sub SetHelpText_FieldName() Handles uc_Att_FieldName.HoveredOrSelected
        PopulateHelpText(GetHelpText_FieldName)
    End Sub
    ''' <summary>
    ''' Each attribute's Local and Inherited editors raise HoveredOrSelected into one handler, so
    ''' both show the same topic.
    ''' </summary>
    Private Sub SetHelpText_Section() Handles muc_Att_Section_Local.HoveredOrSelected, _
                                                        muc_Att_Section_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_Section)
    End Sub
    Private Sub SetHelpText_ControlHeight() Handles muc_Att_ControlHeight_Local.HoveredOrSelected, _
                                                    muc_Att_ControlHeight_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_ControlHeight)
    End Sub
    Private Sub SetHelpText_ControlWidth() Handles muc_Att_ControlWidth_Local.HoveredOrSelected, _
                                                    muc_Att_ControlWidth_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_ControlWidth)
    End Sub
    Private Sub SetHelpText_LabelText() Handles muc_Att_LabelText_Local.HoveredOrSelected, _
                                                    muc_Att_LabelText_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_LabelText)
    End Sub
    Private Sub SetHelpText_DisplayItemLabelText() Handles muc_Att_DisplayItemLabelText_Local.HoveredOrSelected, _
                                                    muc_Att_DisplayItemLabelText_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_DisplayItemLabelText)
    End Sub
    Private Sub SetHelpText_HelpText() Handles muc_Att_HelpText_Local.HoveredOrSelected, _
                                                    muc_Att_HelpText_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_HelpText)
    End Sub
    Private Sub SetHelpText_PreferredPosition() Handles muc_Att_PreferredPosition_Local.HoveredOrSelected, _
                                                muc_Att_PreferredPosition_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_PreferredPosition)
    End Sub
    Private Sub SetHelpText_PositionNegotiation() Handles muc_Att_PositionNegotiation_Local.HoveredOrSelected, _
                                                muc_Att_PositionNegotiation_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_PositionNegotiation)
    End Sub
    Private Sub SetHelpText_DisplayOnNewLine() Handles muc_Att_DisplayOnNewLine_Local.HoveredOrSelected, _
                                                muc_Att_DisplayOnNewLine_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_DisplayOnNewLine)
    End Sub
    Private Sub SetHelpText_LabelAlignment() Handles muc_Att_LabelAlignment_Local.HoveredOrSelected, _
                                                muc_Att_LabelAlignment_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_LabelAlignment)
    End Sub
    Private Sub SetHelpText_PixelsBeforeLabel() Handles muc_Att_PixelsBeforeLabel_Local.HoveredOrSelected, _
                                                muc_Att_PixelsBeforeLabel_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_PixelsBeforeLabel)
    End Sub
    Private Sub SetHelpText_PixelsBeforeControl() Handles muc_Att_PixelsBeforeControl_Local.HoveredOrSelected, _
                                                muc_Att_PixelsBeforeControl_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_PixelsBeforeControl)
    End Sub
    Private Sub SetHelpText_LabelWidth() Handles muc_Att_LabelWidth_Local.HoveredOrSelected, _
                                                muc_Att_LabelWidth_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_LabelWidth)
    End Sub
    Private Sub SetHelpText_LabelHeightLines() Handles muc_Att_LabelHeightLines_Local.HoveredOrSelected, _
                                                muc_Att_LabelHeightLines_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_LabelHeightLines)
    End Sub
    Private Sub SetHelpText_HideFromLists() Handles muc_Att_HideFromLists_Local.HoveredOrSelected, _
                                                muc_Att_HideFromLists_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_HideFromLists)
    End Sub
    Private Sub SetHelpText_HideFromDisplayItem() Handles muc_Att_HideFromDisplayItem_Local.HoveredOrSelected, _
                                                muc_Att_HideFromDisplayItem_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_HideFromDisplayItem)
    End Sub
    Private Sub SetHelpText_ControlFormat() Handles muc_Att_ControlFormat_Local.HoveredOrSelected, _
                                                muc_Att_ControlFormat_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_ControlFormat)
    End Sub
    Private Sub SetHelpText_Comments() Handles muc_Att_Comments_Local.HoveredOrSelected, _
                                                muc_Att_Comments_Inherited.HoveredOrSelected
        PopulateHelpText(GetHelpText_Comments)
    End Sub

    ''' <summary>
    ''' A type chosen in add mode starts again with no object and no parent.
    ''' </summary>
    Private Sub cboFDIType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFDIType.ValueChanged
        ' The handler does nothing while mblnSettingFDIType is set, and nothing outside add mode.
        If mblnSettingFDIType OrElse meMode <> Mode.eAdd Then Exit Sub
        ClearAllErrors()
        ' The ID is blanked for the new type before the parent lookup runs with an empty ID, so no
        ' parent from the previous type's ID is left behind.
        PopulateFieldName_FLD_VLK_CA_RI("", GetFormDisplayItemType())
        PopulateInheritedDisplayItem("")
        PopulateHelpText(GetHelpText_FieldType)
    End Sub

    ''' <summary>
    ''' Every help topic is shown as HTML in ucWebBrowser_HelpText.
    ''' </summary>
    Private Sub PopulateHelpText(ByVal rstrText As String)
        ucWebBrowser_HelpText.DisplayHTML(rstrText)
    End Sub

    ''' <summary>
    ''' Each topic builder follows the same sequence on the shared mzHelp: Initialise, AddHead, one
    ''' or more AddText, then HTMLToString.
    ''' </summary>
    Private Function GetHelpText_FieldType() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Form Display Item Type")
        mzHelp.AddText("A Form Display Item shows a Field, a Valid Link, a Custom Action button or a Related Items list on the item form. The type is chosen when the item is created and cannot be changed later.")
        Return mzHelp.HTMLToString()
    End Function

    ''' <summary>
    ''' Heading and text follow the current type; if no case matches, nothing is added between
    ''' Initialise and HTMLToString.
    ''' </summary>
    Private Function GetHelpText_FieldName() As String
        mzHelp.Initialise()
        Select Case GetFormDisplayItemType()
            Case eFormDisplayItemType.Field
                mzHelp.AddHead("Field")
                mzHelp.AddText("The Field this display item shows. Select it from the Local or the Inherited Fields; a Field already shown by a local display item is not offered.")
            Case eFormDisplayItemType.ValidLink
                mzHelp.AddHead("Valid Link")
                mzHelp.AddText("The Valid Link, and its direction, whose linked items this display item lists.")
            Case eFormDisplayItemType.CustomAction
                mzHelp.AddHead("Custom Action ID")
                ' The prefix constant is inserted into the text, so the help shows the stored form
                ' of the ID.
                mzHelp.AddText("The ID of the Custom Action button. It is stored as #EX" & mcstr_CustomActionPrefix & "&lt;ID&gt;#/EX and must be unique among the local display items.")
            Case eFormDisplayItemType.RelatedItems
                mzHelp.AddHead("Related Items ID")
                mzHelp.AddText("The ID of the Related Items list. It is stored as #EX" & mcstr_RelatedItemsPrefix & "&lt;ID&gt;#/EX and must be unique among the local display items.")
        End Select
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_Section() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Section")
        mzHelp.AddText("The Section (tab) of the item form that holds this display item. Local Sections are shown in black and inherited ones in blue. #EXInherit#/EX keeps the parent's Section.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_ControlHeight() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Control Height")
        mzHelp.AddText("The height of the control in lines. #EXDefault#/EX lets Cimera choose; #EXInherit#/EX takes the parent's value.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_ControlWidth() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Control Width")
        mzHelp.AddText("The width of the control in pixels. #EXDefault#/EX lets Cimera choose; #EXInherit#/EX takes the parent's value.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_LabelText() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Label Text")
        mzHelp.AddText("The label shown beside the control. Leave it blank to inherit the parent's label.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_DisplayItemLabelText() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Display Item Label Text")
        mzHelp.AddText("The label used where the item is listed rather than shown on its form. Leave it blank to use the Label Text.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_HelpText() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Help Text")
        mzHelp.AddText("The help shown to users for this control. Leave it blank to inherit the parent's help.")
        Return mzHelp.HTMLToString()
    End Function

    ''' <summary>
    ''' Custom Action and Related Items each get their own format line, while Field and Valid Link
    ''' share the option-list text. The Inherit line is added for every type.
    ''' </summary>
    Private Function GetHelpText_ControlFormat() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Control Format")
        Select Case GetFormDisplayItemType()
            Case eFormDisplayItemType.CustomAction
                mzHelp.AddText("For a Custom Action: #EXButton Text|Expression#/EX.")
            Case eFormDisplayItemType.RelatedItems
                mzHelp.AddText("For Related Items the Plug-in that finds them: #EXPlugInRelatedItems=NameSpace.MyPlugInName#/EX.")
            Case Else
                mzHelp.AddText("Options that format the control, separated by commas, spaces or new lines; each is an option on its own or #EXoption=setting#/EX.")
        End Select
        mzHelp.AddText("#EXInherit#/EX takes the parent's format.")
        Return mzHelp.HTMLToString()
    End Function

    Private Function GetHelpText_PreferredPosition() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Preferred Position")
        mzHelp.AddText("Where in its section the display item would like to stand: first, at the top, in the middle or at the bottom. #EXInherit#/EX takes the parents position.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_PositionNegotiation() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Position Negotiation")
        mzHelp.AddText("How the preferred position is agreed with the display items of the parent layout. #EXInherit#/EX takes the parents setting.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_DisplayOnNewLine() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Display On New Line")
        mzHelp.AddText("Should the display item start a new line of its section rather than follow the previous item on the same line.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_LabelAlignment() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Label Alignment")
        mzHelp.AddText("The horizontal alignment of the label text beside the control.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_PixelsBeforeLabel() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Pixels Before Label")
        mzHelp.AddText("The space in pixels left before the label. #EXDefault#/EX lets Cimera choose; #EXInherit#/EX takes the parents value.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_PixelsBeforeControl() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Pixels Before Control")
        mzHelp.AddText("The space in pixels between the label and the control. #EXDefault#/EX lets Cimera choose; #EXInherit#/EX takes the parents value.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_LabelWidth() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Label Width")
        mzHelp.AddText("The width of the label in pixels. #EXDefault#/EX lets Cimera choose; #EXInherit#/EX takes the parents value.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_LabelHeightLines() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Label Height Lines")
        mzHelp.AddText("The height of the label in lines of text. #EXDefault#/EX lets Cimera choose; #EXInherit#/EX takes the parents value.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_HideFromLists() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Hide from Lists")
        mzHelp.AddText("Should this display item be left out of the columns of item lists.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_HideFromDisplayItem() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Hide from Display Item")
        mzHelp.AddText("Should this display item be left off the item form.")
        Return mzHelp.HTMLToString()
    End Function
    Private Function GetHelpText_Comments() As String
        mzHelp.Initialise()
        mzHelp.AddHead("Comments")
        mzHelp.AddText("Free format comments")
        Return mzHelp.HTMLToString()
    End Function
#End Region

End Class
