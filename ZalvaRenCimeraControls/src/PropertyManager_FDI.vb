' Builds an editable property sheet for one form display item and writes each accepted edit back
' to that item. The constructor looks up the item and, when one exists, its inherited counterpart,
' plus the field definition for field-displaying items. It then adds one property per setting.
' Each property gets the parent's value when an inherited item exists, and a change callback. Each
' callback returns an empty string after assigning the proposed value to mFdi, or a non-empty
' reason that rejects the edit. Expressions and custom-action arguments are stored in
' system-readable form and shown through ReferenceResolver in user-readable form.
Imports ZalvaRen.Cimera.Common
Public Class PropertyManager_FDI
    Inherits PropertyManager_FieldBearing


    ''' <summary>
    ''' Stays Nothing when rFdiId is not among the inherited items, so every parent-aware branch
    ''' below tests lParentFdiExists before reading it.
    ''' </summary>
    Private mParentFdi As FormDisplayItem
    Private mFdi As FormDisplayItem
    ''' <summary>
    ''' Only assigned when the item displays a field, and otherwise Nothing. Any read of
    ''' mFieldDef.Type must sit behind a DisplaysAField check, as the constructor and
    ''' ControlFormatChanged both do.
    ''' </summary>
    Private mFieldDef As FieldDef

    ''' <summary>
    ''' Raised only after an accepted edit to the label, the form label or the custom-action text,
    ''' and not for any other property.
    ''' </summary>
    Public Event IdentityChanged()

    ''' <summary>
    ''' Adds properties in a fixed sequence, and which ones are added depends on the item's kind and
    ''' field type. For most settings the parent-aware overload takes the parent value followed by
    ''' the item's own value; the other overload takes only the own value.
    ''' </summary>
    Public Sub New(ByVal rFdiId As String, ByVal rInfo As FieldsAndFormItems, ByVal rMode As DisplayMode)
        MyBase.New("Display", rMode, rInfo)

        ' Each lookup goes through Me.FieldsAndFormItems, so it must follow the base constructor
        ' call that received rInfo.
        If Me.FieldsAndFormItems.InheritedFdis.Exists(rFdiId) Then
            mParentFdi = Me.FieldsAndFormItems.InheritedFdis.Item(rFdiId)
        End If

        Dim lParentFdiExists As Boolean
        lParentFdiExists = mParentFdi IsNot Nothing

        ' The item itself is fetched without an existence check. From here on mFdi is used
        ' unguarded by the constructor and every callback.
        mFdi = Me.FieldsAndFormItems.Fdis.Item(rFdiId)
        If mFdi.DisplaysAField Then mFieldDef = rInfo.GetCombinedFieldDefs.Item(mFdi.ObjectID)

        ' One resolver converts all stored strings shown by the constructor. The callbacks instead
        ' call the shared ReferenceResolver.ConvertToSystemReadable for the opposite direction.
        Dim lResolver As New ReferenceResolver(Me.FieldsAndFormItems.GetCombinedFieldDefs, CimeraGlobal.gzSession.Cache)

        ' Custom-action items get their button definition first and their read-only ID right after
        ' it. All other items get the ID as the last property.
        If mFdi.DisplaysACustomAction Then
            If lParentFdiExists Then
                ' The parent's and the item's own stored text are both converted for display. A
                ' stored empty or "#I" value passes through ConvertCustomActionToUserReadable
                ' untouched.
                Me.PropertyGroup.Properties.Add(New PropString("Button-text | cmd | args", Me.ConvertCustomActionToUserReadable(mParentFdi.ControlFormat, lResolver), Me.ConvertCustomActionToUserReadable(mFdi.ControlFormat, lResolver), "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayFormat_CustomAction, AddressOf Me.CustomActionChanged))
            Else
                Me.PropertyGroup.Properties.Add(New PropString("Button-text | cmd | args", Me.ConvertCustomActionToUserReadable(mFdi.ControlFormat, lResolver), "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayFormat_CustomAction, AddressOf Me.CustomActionChanged))
            End If
            ' Passes True in the position that elsewhere receives Me.Mode = DisplayMode.Display,
            ' so the ID is set up as in Display mode whatever mode the sheet was opened in.
            Me.PropertyGroup.Properties.Add(New PropString("ID", mFdi.ObjectID, "", True, HelpTextElement.FDI_Id))
        End If


        If lParentFdiExists Then
            Me.PropertyGroup.Properties.Add(New PropString("Label", mParentFdi.LabelText, mFdi.LabelText, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_LabelText, AddressOf Me.LabelTextChanged, 50))
        Else
            Me.PropertyGroup.Properties.Add(New PropString("Label", mFdi.LabelText, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_LabelText, AddressOf Me.LabelTextChanged, 50))
        End If
        If lParentFdiExists Then
            Me.PropertyGroup.Properties.Add(New PropString("Form Label", mParentFdi.DisplayItemLabelText, mFdi.DisplayItemLabelText, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayItemLabelText, AddressOf Me.DisplayItemLabelTextChanged, 50))
        Else
            Me.PropertyGroup.Properties.Add(New PropString("Form Label", mFdi.DisplayItemLabelText, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayItemLabelText, AddressOf Me.DisplayItemLabelTextChanged, 50))
        End If

        If lParentFdiExists Then
            Me.PropertyGroup.Properties.Add(New PropString("Help text", mParentFdi.HelpText, mFdi.HelpText, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_HelpText, AddressOf Me.HelpTextChanged, 500))
        Else
            Me.PropertyGroup.Properties.Add(New PropString("Help text", mFdi.HelpText, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_HelpText, AddressOf Me.HelpTextChanged, 500))
        End If

        If lParentFdiExists Then
            ' Defaults to InheritableBoolean.No here, whereas "Hide from lists" below defaults to
            ' InheritableBoolean.Inherit.
            Me.PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Display on new line", mParentFdi.DisplayOnNewLine, mFdi.DisplayOnNewLine, FormDisplayItem.InheritableBoolean.No, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayOnNewLine, AddressOf Me.DisplayOnNewLineChanged))
        Else
            Me.PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Display on new line", mFdi.DisplayOnNewLine, FormDisplayItem.InheritableBoolean.No, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayOnNewLine, AddressOf Me.DisplayOnNewLineChanged))
        End If

        If lParentFdiExists Then
            ' Every integer property passes -2 as its default. The integer callbacks, however,
            ' single out -1 to skip validation.
            Me.PropertyGroup.Properties.Add(New PropInteger("Pixels before label", mParentFdi.PixelsBeforeLabel, mFdi.PixelsBeforeLabel, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_PixelsBeforelabel, AddressOf Me.PixelsBeforeLabelChanged))
        Else
            Me.PropertyGroup.Properties.Add(New PropInteger("Pixels before label", mFdi.PixelsBeforeLabel, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_PixelsBeforelabel, AddressOf Me.PixelsBeforeLabelChanged))
        End If

        If lParentFdiExists Then
            Me.PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableHorizontalAlignment)("Label alignment", mParentFdi.LabelAlignment, mFdi.LabelAlignment, FormDisplayItem.InheritableHorizontalAlignment.Right, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_LabelAlignment, AddressOf Me.LabelAlignmentChanged))
        Else
            Me.PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableHorizontalAlignment)("Label alignment", mFdi.LabelAlignment, FormDisplayItem.InheritableHorizontalAlignment.Right, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_LabelAlignment, AddressOf Me.LabelAlignmentChanged))
        End If

        If lParentFdiExists Then
            Me.PropertyGroup.Properties.Add(New PropInteger("Label width (pixels)", mParentFdi.LabelWidth, mFdi.LabelWidth, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_LabelWidthInPixels, AddressOf Me.LabelWidthChanged))
        Else
            Me.PropertyGroup.Properties.Add(New PropInteger("Label width (pixels)", mFdi.LabelWidth, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_LabelWidthInPixels, AddressOf Me.LabelWidthChanged))
        End If

        If lParentFdiExists Then
            Me.PropertyGroup.Properties.Add(New PropInteger("Pixels before control", mParentFdi.PixelsBeforeControl, mFdi.PixelsBeforeControl, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_PixelsBeforeControl, AddressOf Me.PixelsBeforeControlChanged))
        Else
            Me.PropertyGroup.Properties.Add(New PropInteger("Pixels before control", mFdi.PixelsBeforeControl, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_PixelsBeforeControl, AddressOf Me.PixelsBeforeControlChanged))
        End If

        ' OrElse short-circuits, so mFieldDef.Type is only read when the item displays a field.
        ' Non-field items always get the height property; field items get it only for JavaScript
        ' or LongText fields.
        If Not mFdi.DisplaysAField OrElse mFieldDef.Type = FieldDef.FieldType.JavaScript OrElse mFieldDef.Type = FieldDef.FieldType.LongText Then
            Dim lString As String = "Control height "
            ' The label text varies by kind. A custom action gets "Control height (lines)". A
            ' LongText field or any other non-custom-action item gets "Control height (max rows)".
            If mFdi.DisplaysACustomAction Then
                lString += "(lines)"
            Else
                lString += "(max rows)"
            End If
            If lParentFdiExists Then
                Me.PropertyGroup.Properties.Add(New PropInteger(lString, mParentFdi.ControlHeight, mFdi.ControlHeight, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_ControlHeightInLines, AddressOf Me.ControlHeightChanged))
            Else
                Me.PropertyGroup.Properties.Add(New PropInteger(lString, mFdi.ControlHeight, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_ControlHeightInLines, AddressOf Me.ControlHeightChanged))
            End If
        End If

        If lParentFdiExists Then
            Me.PropertyGroup.Properties.Add(New PropInteger("Control width (pixels)", mParentFdi.ControlWidth, mFdi.ControlWidth, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_ControlWidthInPixels, AddressOf Me.ControlWidthChanged))
        Else
            Me.PropertyGroup.Properties.Add(New PropInteger("Control width (pixels)", mFdi.ControlWidth, -2, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_ControlWidthInPixels, AddressOf Me.ControlWidthChanged))
        End If

        ' Shown only for items that display a field or a valid link.
        If mFdi.DisplaysAField OrElse mFdi.DisplaysAValidLink Then
            If lParentFdiExists Then
                Me.PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Hide from lists", mParentFdi.HideFromLists, mFdi.HideFromLists, FormDisplayItem.InheritableBoolean.Inherit, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_HideFromLists, AddressOf Me.HideFromListsChanged))
            Else
                Me.PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Hide from lists", mFdi.HideFromLists, FormDisplayItem.InheritableBoolean.Inherit, Me.Mode = DisplayMode.Display, HelpTextElement.FDI_HideFromLists, AddressOf Me.HideFromListsChanged))
            End If
        End If

        ' The parent's expression is shown read-only, and only when it is non-empty. The item's
        ' own expression is always added, with "False" as its default.
        If lParentFdiExists AndAlso mParentFdi.HideFromDisplayItemExpressionString <> "" Then Me.PropertyGroup.Properties.Add(New PropString("Hide from Display Item expression (parent)", lResolver.ConvertToUserReadable(mParentFdi.HideFromDisplayItemExpressionString), "", True, HelpTextElement.FDI_HideFromDisplayItemFormExpression))
        Me.PropertyGroup.Properties.Add(New PropString("Hide from Display Item expression", lResolver.ConvertToUserReadable(mFdi.HideFromDisplayItemExpressionString), "False", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_HideFromDisplayItemFormExpression, AddressOf Me.HideFromFormChanged))

        ' A valid link takes precedence here, so an item that displays both a valid link and a
        ' field gets "Control options" and never "Display format".
        If mFdi.DisplaysAValidLink Then
            If lParentFdiExists Then
                Me.PropertyGroup.Properties.Add(New PropString("Control options", mParentFdi.ControlFormat, mFdi.ControlFormat, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayFormat_ValidLink, AddressOf Me.ControlFormatChanged))
            Else
                Me.PropertyGroup.Properties.Add(New PropString("Control options", mFdi.ControlFormat, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayFormat_ValidLink, AddressOf Me.ControlFormatChanged))
            End If

        ElseIf mFdi.DisplaysAField Then
            ' Only the listed field types get a format property. Every other field type gets none,
            ' and its ControlFormat cannot be edited from this sheet.
            Select Case mFieldDef.Type
                Case FieldDef.FieldType.Currency, FieldDef.FieldType.Date, FieldDef.FieldType.DateTime, FieldDef.FieldType.Numeric, FieldDef.FieldType.LargeText, FieldDef.FieldType.Time

                    If lParentFdiExists Then
                        Me.PropertyGroup.Properties.Add(New PropString("Display format", mParentFdi.ControlFormat, mFdi.ControlFormat, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayFormat_Field, AddressOf Me.ControlFormatChanged))
                    Else
                        Me.PropertyGroup.Properties.Add(New PropString("Display format", mFdi.ControlFormat, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_DisplayFormat_Field, AddressOf Me.ControlFormatChanged))
                    End If

            End Select
        End If

        ' The parent's comments appear read-only, and only when non-empty, just before the item's
        ' own editable comments.
        If lParentFdiExists AndAlso mParentFdi.Comments <> "" Then Me.PropertyGroup.Properties.Add(New PropString("Comments (parent)", mParentFdi.Comments, "", True, HelpTextElement.FDI_Comments_Parent))
        Me.PropertyGroup.Properties.Add(New PropString("Comments", mFdi.Comments, "", Me.Mode = DisplayMode.Display, HelpTextElement.FDI_Comments, AddressOf Me.CommentsChanged))

        If Not mFdi.DisplaysACustomAction Then Me.PropertyGroup.Properties.Add(New PropString("ID", mFdi.ObjectID, "", True, HelpTextElement.FDI_Id))
    End Sub

    ''' <summary>
    ''' Validation is skipped only when the property carries a parent value and the proposed text is
    ''' exactly "#I". Without a parent, "#I" is validated like any other text. On a non-empty reason
    ''' the item is left unchanged and no event is raised.
    ''' </summary>
    Function LabelTextChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> "#I" Then
            lReason = FormDisplayItem.ValidateLabelText(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.LabelText = rProposedValue
        RaiseEvent IdentityChanged()
        Return ""
    End Function
    Function DisplayItemLabelTextChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> "#I" Then
            lReason = FormDisplayItem.ValidateDisplayItemLabelText(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.DisplayItemLabelText = rProposedValue
        RaiseEvent IdentityChanged()
        Return ""
    End Function
    ''' <summary>
    ''' Follows the label pattern but raises no IdentityChanged event.
    ''' </summary>
    Function HelpTextChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> "#I" Then
            lReason = FormDisplayItem.ValidateHelpText(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.HelpText = rProposedValue
        Return ""
    End Function
    ''' <summary>
    ''' Integer callbacks use the same gate as the text ones, with -1 in place of "#I". For example,
    ''' -1 on a property with a parent value is stored unvalidated, while -1 without a parent goes
    ''' to ValidateControlHeight.
    ''' </summary>
    Function ControlHeightChanged(ByVal rProp As Prop, ByVal rProposedValue As Integer) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> -1 Then
            lReason = FormDisplayItem.ValidateControlHeight(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.ControlHeight = rProposedValue
        Return ""
    End Function
    Function ControlWidthChanged(ByVal rProp As Prop, ByVal rProposedValue As Integer) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> -1 Then
            lReason = FormDisplayItem.ValidateControlWidth(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.ControlWidth = rProposedValue
        Return ""
    End Function
    ''' <summary>
    ''' Enumeration choices are stored directly, with no validation and no parent check.
    ''' </summary>
    Function DisplayOnNewLineChanged(ByVal rProp As Prop, ByVal rProposedValue As FormDisplayItem.InheritableBoolean) As String
        mFdi.DisplayOnNewLine = rProposedValue
        Return ""
    End Function
    Function LabelAlignmentChanged(ByVal rProp As Prop, ByVal rProposedValue As FormDisplayItem.InheritableHorizontalAlignment) As String
        mFdi.LabelAlignment = rProposedValue
        Return ""
    End Function
    Function PixelsBeforeLabelChanged(ByVal rProp As Prop, ByVal rProposedValue As Integer) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> -1 Then
            lReason = FormDisplayItem.ValidatePixelsBeforeLabel(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.PixelsBeforeLabel = rProposedValue
        Return ""
    End Function
    Function PixelsBeforeControlChanged(ByVal rProp As Prop, ByVal rProposedValue As Integer) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> -1 Then
            lReason = FormDisplayItem.ValidatePixelsBeforeControl(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.PixelsBeforeControl = rProposedValue
        Return ""
    End Function
    Function LabelWidthChanged(ByVal rProp As Prop, ByVal rProposedValue As Integer) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> -1 Then
            lReason = FormDisplayItem.ValidateLabelWidth(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.LabelWidth = rProposedValue
        Return ""
    End Function
    Function HideFromListsChanged(ByVal rProp As Prop, ByVal rProposedValue As FormDisplayItem.InheritableBoolean) As String
        mFdi.HideFromLists = rProposedValue
        Return ""
    End Function
    ''' <summary>
    ''' No parent gate applies. Every proposal is converted to system-readable form, adjusted,
    ''' validated, and only then stored. The constructor turns the stored form back into
    ''' user-readable text for display.
    ''' </summary>
    Function HideFromFormChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lString As String = ""
        Dim lOverridesKeys As New KeyList()
        ' The resolver receives this single-key list along with the item's ObjectID and True. The
        ' key is passed through as it stands.
        lOverridesKeys.Add("[OVERRIDES_PARENTDISPLAYITEM]")
        Try
            ' An unresolvable reference ends the edit here, and the exception message becomes the
            ' rejection reason.
            lString = ReferenceResolver.ConvertToSystemReadable(rProposedValue, Me.FieldsAndFormItems.GetCombinedFieldDefs, mFdi.ObjectID, True, lOverridesKeys, CimeraGlobal.gzSession.Cache)
        Catch ex As ReferenceResolver.InvalidReferenceException
            Return ex.Message
        End Try

        ' The converted string is rewritten before validation, so the validated text and the
        ' stored text are the same string.
        lString = FieldRule.ConvertExpressionToInfragisticsTolerantString(lString)
        ' Using disposes the evaluator even when validation returns a reason early.
        Using lEvaluator As New ExpressionEvaluator(CimeraGlobal.gzSession.CimeraDb.WorkingCalendar, CimeraGlobal.gzSession.User)
            Dim lReason As String = FormDisplayItem.ValidateHideFromDisplayItemExpression(lString, mFdi.ObjectID, lEvaluator, Me.FieldsAndFormItems.GetCombinedFieldDefs)
            If lReason <> "" Then Return lReason
        End Using
        mFdi.HideFromDisplayItemExpressionString = lString

        Return ""
    End Function

    ''' <summary>
    ''' The validator is chosen by item kind. Field items are checked first against their field
    ''' type, then valid links against the cache. For an item that is neither, lReason stays "" and
    ''' any text is stored.
    ''' </summary>
    Function ControlFormatChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim lReason As String
        If Not rProp.HasParentValue OrElse rProposedValue <> "#I" Then
            lReason = ""
            If mFdi.DisplaysAField Then
                lReason = FormDisplayItem.ValidateControlFormat_Field(rProposedValue, mFieldDef.Type)
            ElseIf mFdi.DisplaysAValidLink Then
                lReason = FormDisplayItem.ValidateControlFormat_ValidLink(rProposedValue, New ValidLinkKey(mFdi.ObjectID), CimeraGlobal.gzSession.Cache)
            End If
            If lReason <> "" Then
                Return lReason
            End If
        End If
        mFdi.ControlFormat = rProposedValue
        Return ""
    End Function

    ''' <summary>
    ''' Splits the proposal at the first bar only, so "Go | a | b" yields command "Go" and argument
    ''' "a | b", which is converted as a whole. The result is rebuilt without spaces as
    ''' "command|argument". "Go" alone becomes "Go|", because the argument stays empty and is not
    ''' passed to the resolver.
    ''' </summary>
    Function CustomActionChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        If Not rProp.HasParentValue OrElse rProposedValue <> "#I" Then
            Dim lParts As String() = rProposedValue.Split(New Char() {"|"c}, 2)
            Dim lCommand As String = lParts(0).Trim
            Dim lArgument As String = ""
            If lParts.Length = 2 Then lArgument = lParts(1).Trim
            Dim lArgumentSystemReadable As String = ""
            If lArgument <> "" Then
                Try
                    ' Unlike the hide expression, the argument is resolved with an empty ObjectID,
                    ' False and no key list.
                    lArgumentSystemReadable = ReferenceResolver.ConvertToSystemReadable(lArgument, Me.FieldsAndFormItems.GetCombinedFieldDefs, "", False, Nothing, CimeraGlobal.gzSession.Cache)
                Catch ex As ReferenceResolver.InvalidReferenceException
                    Return ex.Message
                End Try
            End If
            ' The rebuilt string replaces the proposal, so validation and storage both see the
            ' system-readable text. The "#I" case with a parent skips this block and is stored as
            ' typed.
            rProposedValue = String.Format("{0}|{1}", lCommand, lArgumentSystemReadable)
            Dim lReason As String = FormDisplayItem.ValidateControlFormat_CustomAction(rProposedValue)
            If lReason <> "" Then
                Return lReason
            End If
        End If
        ' Shared with the valid-link and field paths through mFdi.ControlFormat. For custom
        ' actions, however, only this callback writes it.
        mFdi.ControlFormat = rProposedValue
        RaiseEvent IdentityChanged()
        Return ""
    End Function
    Function CommentsChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        mFdi.Comments = rProposedValue
        Return ""
    End Function

    ''' <summary>
    ''' Reverses CustomActionChanged for display, splitting into at most three bar-separated parts.
    ''' An empty string or "#I" is returned unchanged. "Go|a|b" becomes "Go | " plus the converted
    ''' a, then " | " plus the converted b. The third part is appended only when non-empty. If the
    ''' displayed text is edited and submitted, everything after the first bar becomes the argument
    ''' again.
    ''' </summary>
    Private Function ConvertCustomActionToUserReadable(ByVal rCustomActionControlFormat As String, ByVal rResolver As ReferenceResolver) As String
        If rCustomActionControlFormat = "" OrElse rCustomActionControlFormat = "#I" Then
            Return rCustomActionControlFormat
        Else
            Dim lParts As String() = rCustomActionControlFormat.Split(New Char() {"|"c}, 3)
            Dim lCommand As String = lParts(0).Trim
            Dim lArgument As String = ""
            If lParts.Length > 1 Then lArgument = lParts(1).Trim
            Dim lShowAsArgument As String = ""
            If lParts.Length > 2 Then lShowAsArgument = lParts(2).Trim
            Dim lString As String
            lString = String.Format("{0} | {1}", lCommand, rResolver.ConvertToUserReadable(lArgument))
            If lShowAsArgument <> "" Then lString += String.Format(" | {0}", rResolver.ConvertToUserReadable(lShowAsArgument))
            Return lString
        End If
    End Function

End Class
