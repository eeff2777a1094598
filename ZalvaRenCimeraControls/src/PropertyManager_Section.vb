' Builds the property grid entries for one form section and writes accepted edits back to it. The
' constructor looks up the section and, when an inherited parent section with the same ID exists,
' adds parent-aware properties or read-only "(parent)" rows so the parent's settings show beside
' the local ones. Each editable property is wired to a handler that receives the proposed value
' and returns an empty string to accept it or a message to reject it. Handlers change mSection
' only after their checks pass. Expression handlers convert user-readable references to system
' form, normalize the text, validate it, then store it; a successful rename raises
' IdentityChanged.
Imports ZalvaRen.Cimera.Common

Public Class PropertyManager_Section
	Inherits PropertyManager_FieldBearing

	''' <summary>
	''' Stays Nothing when no inherited section shares the ID; the constructor's lSeparate flag is
	''' derived from this null test alone.
	''' </summary>
	Private mParentSection As FormSection
	Private mSection As FormSection

	Public Event IdentityChanged()


	Public Sub New(rSectionId As String, rInfo As FieldsAndFormItems, rMode As DisplayMode)
		MyBase.New("Section", rMode, rInfo)

		' Checking Exists first leaves mParentSection as Nothing instead of indexing a missing
		' inherited ID.
		If FieldsAndFormItems.InheritedSections.Exists(rSectionId) Then mParentSection = FieldsAndFormItems.InheritedSections(rSectionId)
		Dim lSeparate As Boolean = Not mParentSection Is Nothing

		' Indexed directly with no existence check, so rSectionId must already be present in
		' Sections.
		mSection = FieldsAndFormItems.Sections(rSectionId)

		'The name and description did have a maxLength 255 set, but it was not preventing the text going beyond that
		If lSeparate Then
			' Name uses the parent-aware property whenever a parent exists, even if the parent's
			' name is empty, unlike Description, the expressions and Comments, which need a
			' non-empty parent value. Both versions cap input at 50 characters.
			PropertyGroup.Properties.Add(New PropString("Name", mParentSection.Name, mSection.Name, "", Mode = DisplayMode.Display, HelpTextElement.Section_Name, New PropString.ChangedValueHandler(AddressOf NameChanged), 50))
		Else
			PropertyGroup.Properties.Add(New PropString("Name", mSection.Name, "", Mode = DisplayMode.Display, HelpTextElement.Section_Name, New PropString.ChangedValueHandler(AddressOf NameChanged), 50))
		End If

		' A parent with an empty description falls through to the single-value property, so the
		' row looks the same as for a section with no parent.
		If lSeparate AndAlso mParentSection.Description <> "" Then
			PropertyGroup.Properties.Add(New PropString("Description", mParentSection.Description, mSection.Description, "", Mode = DisplayMode.Display, HelpTextElement.Section_Description, New PropString.ChangedValueHandler(AddressOf DescriptionChanged), 250))
		Else
			PropertyGroup.Properties.Add(New PropString("Description", mSection.Description, "", Mode = DisplayMode.Display, HelpTextElement.Section_Description, New PropString.ChangedValueHandler(AddressOf DescriptionChanged), 250))
		End If

		' One resolver is reused to turn every stored expression into user-readable text for
		' display; the change handlers go the other way through ConvertToSystemReadable.
		Dim lReferenceResolver As New ReferenceResolver(FieldsAndFormItems.GetCombinedFieldDefs, CimeraGlobal.gzSession.Cache)
		' The parent's expression is shown as its own row with True in the flag position, so it
		' cannot be edited here; only the local expression below gets a handler.
		If lSeparate AndAlso mParentSection.ReadOnlyExpressionString <> "" Then
			PropertyGroup.Properties.Add(New PropString("ReadOnly Expression (parent)", lReferenceResolver.ConvertToUserReadable(mParentSection.ReadOnlyExpressionString), "", True, HelpTextElement.Section_ReadOnlyExpression_Parent))
		End If
		' The flag is True in Display mode, making the field read-only like the parent rows. The
		' default shown is "False".
		PropertyGroup.Properties.Add(New PropString("ReadOnly Expression", lReferenceResolver.ConvertToUserReadable(mSection.ReadOnlyExpressionString), "False", Mode = DisplayMode.Display, HelpTextElement.Section_ReadOnlyExpression, New PropString.ChangedValueHandler(AddressOf ReadOnlyChanged)))

		If lSeparate AndAlso mParentSection.MandatoryExpressionString <> "" Then
			PropertyGroup.Properties.Add(New PropString("Mandatory Expression (parent)", lReferenceResolver.ConvertToUserReadable(mParentSection.MandatoryExpressionString), "", True, HelpTextElement.Section_MandatoryExpression_Parent))
		End If
		PropertyGroup.Properties.Add(New PropString("Mandatory Expression", lReferenceResolver.ConvertToUserReadable(mSection.MandatoryExpressionString), "False", Mode = DisplayMode.Display, HelpTextElement.Section_MandatoryExpression, New PropString.ChangedValueHandler(AddressOf MandatoryChanged)))

		If lSeparate Then
			' Show Expanded defaults to Inherit, while Hide from Lists below defaults to No.
			PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Show Expanded", mParentSection.ShowExpanded, mSection.ShowExpanded, FormDisplayItem.InheritableBoolean.Inherit, Mode = DisplayMode.Display, HelpTextElement.Section_ShowExpanded, New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean).ChangedValueHandler(AddressOf ShowExpandedChanged)))
		Else
			PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Show Expanded", mSection.ShowExpanded, FormDisplayItem.InheritableBoolean.Inherit, Mode = DisplayMode.Display, HelpTextElement.Section_ShowExpanded, New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean).ChangedValueHandler(AddressOf ShowExpandedChanged)))
		End If

		If lSeparate Then
			PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Hide from Lists", mParentSection.HideFromLists, mSection.HideFromLists, FormDisplayItem.InheritableBoolean.No, Mode = DisplayMode.Display, HelpTextElement.Section_HideFromLists, New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean).ChangedValueHandler(AddressOf HideFromListsChanged)))
		Else
			PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean)("Hide from Lists", mSection.HideFromLists, FormDisplayItem.InheritableBoolean.No, Mode = DisplayMode.Display, HelpTextElement.Section_HideFromLists, New PropNewSelectionListEnum(Of FormDisplayItem.InheritableBoolean).ChangedValueHandler(AddressOf HideFromListsChanged)))
		End If

		If lSeparate AndAlso mParentSection.HideFromDisplayItemExpressionString <> "" Then
			PropertyGroup.Properties.Add(New PropString("Hide from Display Item Expression (parent)", lReferenceResolver.ConvertToUserReadable(mParentSection.HideFromDisplayItemExpressionString), "", True, HelpTextElement.Section_HideFromDisplayItem))
		End If
		PropertyGroup.Properties.Add(New PropString("Hide from Display Item Expression", lReferenceResolver.ConvertToUserReadable(mSection.HideFromDisplayItemExpressionString), "False", Mode = DisplayMode.Display, HelpTextElement.Section_HideFromDisplayItem, New PropString.ChangedValueHandler(AddressOf HideFromDisplayItemChanged)))

		If lSeparate AndAlso mParentSection.Comments <> "" Then
			PropertyGroup.Properties.Add(New PropString("Comments (parent)", mParentSection.Comments, "", True, HelpTextElement.Section_Comments_Parent))
		End If
		PropertyGroup.Properties.Add(New PropString("Comments", mSection.Comments, "", Mode = DisplayMode.Display, HelpTextElement.Section_Comments, New PropString.ChangedValueHandler(AddressOf CommentsChanged)))

		' The ID is displayed read-only and has no handler, so it can't be changed from the grid.
		PropertyGroup.Properties.Add(New PropString("Section ID", mSection.ID, "", True, HelpTextElement.Section_Id))
	End Sub

	''' <summary>
	''' On a validation message the name is left unchanged and the message is returned for the grid
	''' to show. The section's own ID is passed with the combined sections for the check.
	''' </summary>
	Public Function NameChanged(rProp As Prop, rProposedValue As String) As String
		Dim lMessage As String = FormSection.ValidateName(rProposedValue, mSection.ID, FieldsAndFormItems.GetCombinedSections)
		If lMessage <> "" Then
			Return lMessage
		End If

		mSection.Name = rProposedValue

		' Raised only after the new name is stored, so listeners read the updated value.
		RaiseEvent IdentityChanged()

		Return ""
	End Function

	''' <summary>
	''' The 250-character cap comes from the property; only ValidateDescription's result decides
	''' acceptance here.
	''' </summary>
	Public Function DescriptionChanged(rProp As Prop, rProposedValue As String) As String
		Dim lMessage As String = FormSection.ValidateDescription(rProposedValue)
		If lMessage <> "" Then
			Return lMessage
		End If

		mSection.Description = rProposedValue

		Return ""
	End Function

	''' <summary>
	''' Steps run in a fixed order: reference conversion, normalization, validation, store. For
	''' example, a reference the resolver rejects throws InvalidReferenceException, its message is
	''' returned, and ReadOnlyExpressionString keeps its old value.
	''' </summary>
	Public Function ReadOnlyChanged(rProp As Prop, rProposedValue As String) As String
		Dim lExpression As String = ""
		Dim lAllowedReferences As New KeyList
		' [OVERRIDES_PARENTFORMSECTION] is passed to the conversion as an allowed reference
		' alongside the field definitions.
		lAllowedReferences.Add("[OVERRIDES_PARENTFORMSECTION]")
		Try
			lExpression = ReferenceResolver.ConvertToSystemReadable(rProposedValue, FieldsAndFormItems.GetCombinedFieldDefs, "", False, lAllowedReferences, CimeraGlobal.gzSession.Cache)
		Catch exInvalid As ReferenceResolver.InvalidReferenceException
			Return exInvalid.Message
		End Try

		' Normalization happens before validation, so the string that is checked is the same
		' string that gets stored.
		lExpression = FieldRule.ConvertExpressionToInfragisticsTolerantString(lExpression)
		' The Using block disposes the evaluator even when a validation message causes an early
		' return.
		Using lExpEval As New ExpressionEvaluator(CimeraGlobal.gzSession.CimeraDb.WorkingCalendar, CimeraGlobal.gzSession.User, Nothing)
			Dim lValidationMessage = FormSection.ValidateReadOnlyExpression(lExpression, "", lExpEval, FieldsAndFormItems.GetCombinedFieldDefs())
			If lValidationMessage <> "" Then
				Return lValidationMessage
			End If
		End Using

		mSection.ReadOnlyExpressionString = lExpression
		Return ""
	End Function

	''' <summary>
	''' Same pipeline as ReadOnlyChanged, but validated with ValidateMandatoryExpression and stored
	''' in MandatoryExpressionString.
	''' </summary>
	Public Function MandatoryChanged(rProp As Prop, rProposedValue As String) As String
		Dim lExpression As String = ""
		Dim lAllowedReferences As New KeyList
		lAllowedReferences.Add("[OVERRIDES_PARENTFORMSECTION]")
		Try
			lExpression = ReferenceResolver.ConvertToSystemReadable(rProposedValue, FieldsAndFormItems.GetCombinedFieldDefs, "", False, lAllowedReferences, CimeraGlobal.gzSession.Cache)
		Catch exInvalid As ReferenceResolver.InvalidReferenceException
			Return exInvalid.Message
		End Try

		lExpression = FieldRule.ConvertExpressionToInfragisticsTolerantString(lExpression)
		Using lExpEval As New ExpressionEvaluator(CimeraGlobal.gzSession.CimeraDb.WorkingCalendar, CimeraGlobal.gzSession.User, Nothing)
			Dim lValidationMessage = FormSection.ValidateMandatoryExpression(lExpression, "", lExpEval, FieldsAndFormItems.GetCombinedFieldDefs())
			If lValidationMessage <> "" Then
				Return lValidationMessage
			End If
		End Using

		mSection.MandatoryExpressionString = lExpression
		Return ""
	End Function

	''' <summary>
	''' No validation: any enum value is written straight to the section and always accepted.
	''' </summary>
	Public Function ShowExpandedChanged(rProp As Prop, rProposedValue As FormDisplayItem.InheritableBoolean) As String
		mSection.ShowExpanded = rProposedValue
		Return ""
	End Function

	''' <summary>
	''' Like ShowExpandedChanged, the proposed value is stored without checks.
	''' </summary>
	Public Function HideFromListsChanged(rProp As Prop, rProposedValue As FormDisplayItem.InheritableBoolean) As String
		mSection.HideFromLists = rProposedValue
		Return ""
	End Function

	Public Function HideFromDisplayItemChanged(rProp As Prop, rProposedValue As String) As String
		Dim lExpression As String = ""
		Dim lAllowedReferences As New KeyList
		lAllowedReferences.Add("[OVERRIDES_PARENTFORMSECTION]")
		Try
			' Unlike the read-only and mandatory handlers, this passes True as the fourth
			' conversion argument; the rest of the pipeline is the same.
			lExpression = ReferenceResolver.ConvertToSystemReadable(rProposedValue, FieldsAndFormItems.GetCombinedFieldDefs, "", True, lAllowedReferences, CimeraGlobal.gzSession.Cache)
		Catch exInvalid As Common.ReferenceResolver.InvalidReferenceException
			Return exInvalid.Message
		End Try

		lExpression = FieldRule.ConvertExpressionToInfragisticsTolerantString(lExpression)
		Using lExpEval As New ExpressionEvaluator(CimeraGlobal.gzSession.CimeraDb.WorkingCalendar, CimeraGlobal.gzSession.User, Nothing)
			Dim lValidationMessage = FormSection.ValidateHideFromDisplayItemExpression(lExpression, "", lExpEval, FieldsAndFormItems.GetCombinedFieldDefs())
			If lValidationMessage <> "" Then
				Return lValidationMessage
			End If
		End Using
		' Reached only when conversion and validation both succeeded.
		mSection.HideFromDisplayItemExpressionString = lExpression
		Return ""
    End Function

    ''' <summary>
    ''' Comments are stored as typed, with no validation in this handler.
    ''' </summary>
    Public Function CommentsChanged(rProp As Prop, rProposedValue As String) As String
		mSection.Comments = rProposedValue
		Return ""
	End Function
End Class
