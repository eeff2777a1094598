#Region " Imports "

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinStatusBar

Imports ZalvaRen.Cimera
Imports ZalvaRen.Cimera.Common

#End Region ' Imports

Partial Public Class Form_Admin_ItemType : Inherits CimeraForm : Implements IUpdateHandler

#Region " Form Framework Code "

#Region " IsFile "

	''' <summary>
	''' Any value other than "0" or "1" returns False, the Boolean default. The same holds for
	''' the other Get flag functions.
	''' </summary>
	Private Function GetIsFile() As Boolean

		If CStr(optIsFile_Local.Value) = "0" Then
			GetIsFile = False
		ElseIf CStr(optIsFile_Local.Value) = "1" Then
			GetIsFile = True
		End If

	End Function

#End Region ' IsFile

#Region " IsChangeAgent "

	Private Sub PopulateIsChangeAgent_Local(ByVal rblnIsChangeAgent As Boolean)

		' Local Value... set Local Button States
		If rblnIsChangeAgent Then
			optIsChangeAgent_Local.Value = "1"
		Else
			optIsChangeAgent_Local.Value = "0"
		End If

	End Sub


	Private Sub PopulateIsChangeAgent_Inherited(ByVal rblnIsChangeAgent As Boolean)

		' Inherited Value... set Inherited display text
		If rblnIsChangeAgent Then
			txtIsChangeAgent_Inherited.Text = "Yes - and so are ALL inheriting Types"
		Else
			txtIsChangeAgent_Inherited.Text = "No"
		End If

	End Sub

	Private Function GetIsChangeAgent() As Boolean

		If CStr(optIsChangeAgent_Local.Value) = "0" Then
			GetIsChangeAgent = False
		ElseIf CStr(optIsChangeAgent_Local.Value) = "1" Then
			GetIsChangeAgent = True
		End If

	End Function

#End Region ' IsChangeAgent

#Region " IsListingAllowed "

	Private Sub PopulateIsListingAllowed(ByVal rblnIsListingAllowed As Boolean)

		If rblnIsListingAllowed Then
			optIsListingAllowed.Value = "1"
		Else
			optIsListingAllowed.Value = "0"
		End If

	End Sub

	Private Function GetIsListingAllowed() As Boolean

		If CStr(optIsListingAllowed.Value) = "0" Then
			GetIsListingAllowed = False
		ElseIf CStr(optIsListingAllowed.Value) = "1" Then
			GetIsListingAllowed = True
		End If

	End Function

#End Region ' IsListingAllowed

#Region " Object Spec - Item "

	Private Sub PopulateObjectSpecItem_Inherited(ByVal rstrObjectSpecItem As String)

		' Set Inheriting portion to inherited value
		If rstrObjectSpecItem = "" Then
			txtObjectSpecItem_Inherited.Text = "Use default value"
		Else
			txtObjectSpecItem_Inherited.Text = rstrObjectSpecItem
		End If

	End Sub

	Private Sub PopulateObjectSpecItem_Local(ByVal rstrObjectSpecItem As String)

		' Set Local portion to local value
		txtObjectSpecItem_Local.Text = rstrObjectSpecItem

	End Sub

	Private Function GetObjectSpecItem() As String

		Return txtObjectSpecItem_Local.Text

	End Function

#End Region ' Object Spec

#Region " Object Spec - Version "

	Private Sub PopulateObjectSpecVersion_Inherited(ByVal rstrObjectSpecVersion As String)

		' Set Inheriting portion to inherited value
		If rstrObjectSpecVersion = "" Then
			txtObjectSpecVersion_Inherited.Text = "Use default value"
		Else
			txtObjectSpecVersion_Inherited.Text = rstrObjectSpecVersion
		End If

	End Sub

	Private Sub PopulateObjectSpecVersion_Local(ByVal rstrObjectSpecVersion As String)

		' Set Local portion to local value
		txtObjectSpecVersion_Local.Text = rstrObjectSpecVersion

	End Sub

	Private Function GetObjectSpecVersion() As String

		Return txtObjectSpecVersion_Local.Text

	End Function

#End Region ' Object Spec

#Region " Reasons Item Types "

	Private Sub PopulateReasonItemTypes_Local(ByVal rzReasonItemTypes As ZalvaRen.Cimera.Common.KeyList)

		PopulateReasonItemTypes(rzReasonItemTypes, txtReasonItemTypes_Local)

	End Sub

	Private Sub PopulateReasonItemTypes_Inherited(ByVal rzReasonItemTypes As ZalvaRen.Cimera.Common.KeyList)

		PopulateReasonItemTypes(rzReasonItemTypes, txtReasonItemTypes_Inherited)

	End Sub

	Private Sub PopulateReasonItemTypes( _
		ByVal rzReasonItemTypes As ZalvaRen.Cimera.Common.KeyList, _
		ByVal rtxtBox As Infragistics.Win.UltraWinEditors.UltraTextEditor)

		Dim lstrDisplayText As ZalvaRen.Cimera.Common.Strings
		Dim lzKeyList As ZalvaRen.Cimera.Common.KeyList

		Dim lzItemType As ZalvaRen.Cimera.Common.ItemType

		lstrDisplayText = New ZalvaRen.Cimera.Common.Strings
		lzKeyList = New ZalvaRen.Cimera.Common.KeyList

		Dim lstrReasonID As String

		For Each lstrReasonID In rzReasonItemTypes
			' Every ID in the list is looked up in the cached types and used without a check.
			lzItemType = gzSession.Cache.CITypes.Item(lstrReasonID)
			lstrDisplayText.Add(lzItemType.Name)
			lzKeyList.Add(lzItemType.ObjectID)
		Next

		' An empty list shows "None" but still stores an empty KeyList in the Tag.
		If lstrDisplayText.Count > 0 Then
			rtxtBox.Text = lstrDisplayText.ToStringCRLF
		Else
			rtxtBox.Text = "None"
		End If

		' The Tag keeps the ObjectIDs in the same order as the displayed names.
		' GetReasonItemTypes reads the type back from here.
		rtxtBox.Tag = lzKeyList

	End Sub

#End Region ' Reasons Item Types

#Region " Thresholds "

	Private Sub PopulateThresholds_Local(ByVal rzThresholds As ZalvaRen.Cimera.Common.ItemThresholds)

		PopulateThresholds(rzThresholds, txtThresholds_Local)

	End Sub

	Private Sub PopulateThresholds_Inherited(ByVal rzThresholds As ZalvaRen.Cimera.Common.ItemThresholds)

		PopulateThresholds(rzThresholds, txtThresholds_Inherited)

		' Placeholder text is shown only in the inherited box. The local box stays empty, so
		' nothing is read back from it.
		If txtThresholds_Inherited.Text = "" Then
			txtThresholds_Inherited.Text = "No thresholds to inherit"
		End If

	End Sub

	Private Sub PopulateThresholds( _
		ByVal rzThresholds As ZalvaRen.Cimera.Common.ItemThresholds, _
		ByVal rtxtBox As Infragistics.Win.UltraWinEditors.UltraTextEditor)

		rtxtBox.Text = rzThresholds.ToStringCRLF

	End Sub

#End Region

#Region " Get Reason Item Types "

	Private Function GetReasonItemTypes() As ZalvaRen.Cimera.Common.KeyList

		Return CType(txtReasonItemTypes_Local.Tag, ZalvaRen.Cimera.Common.KeyList)

	End Function

#End Region


#End Region ' Form Framework Code

#Region " Cancel Button Functionality Code "

	Private Sub cmdClose_Click( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles cmdCancel.Click

		Me.Close()

	End Sub

	Private Sub Form_Closing( _
		ByVal sender As Object, _
		ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

		' Display mode has nothing to save, and after a successful save with no later edits the
		' screen matches the stored type, so both close with OK without prompting.
		If meMode = Form_Admin_ItemType.Mode.eDisplay _
			Or (mblnUpdateOrCreateSuccessful AndAlso Not mzItemTypePostInitialise.IsChanged(GetItemTypeFromScreen)) Then

			Me.DialogResult = Windows.Forms.DialogResult.OK

		Else

			' If the Item Type has changed ... do you want to Update ?

			If mzItemTypePostInitialise.IsChanged(GetItemTypeFromScreen) Then

				' Brings this form to the front so the save prompt appears over it.
				Me.Activate()

				Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")

					Case MsgBoxResult.Yes

						' Clicked OK Button - Want to Save

						' Form shouldnt close if Save result was in error
						If CreateOrUpdate() > 4 Then
							e.Cancel = True
						Else
							Me.DialogResult = Windows.Forms.DialogResult.OK
						End If

					Case MsgBoxResult.Cancel

						' Clicked Cancel Button - Want to stay in this Form
						e.Cancel = True

					Case MsgBoxResult.No

						' Clicked No Button - Dont Want to save
						If mblnUpdateOrCreateSuccessful Then
							Me.DialogResult = Windows.Forms.DialogResult.OK
						Else
							Me.DialogResult = Windows.Forms.DialogResult.Cancel
						End If

				End Select

			End If

		End If

	End Sub

#End Region ' Cancel Button Functionality Code

#Region " OK / Update Code "

	Private Sub cmdOK_Click( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles cmdOK.Click

		If meMode = Form_Admin_ItemType.Mode.eDisplay Then

			Me.Close()
			Me.Dispose()

		Else
			' Unable to proceed further if the Update or Create returns an error
			If CreateOrUpdate() < 8 Then
				' CreateOrUpdate sets mblnUpdateOrCreateSuccessful before returning, so
				' Form_Closing closes with OK without asking again about unsaved changes.
				Me.Close()
				Me.Dispose()
			End If

		End If

	End Sub

#Region " Apply "

	Private Sub cmdApply_Click( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles cmdApply.Click

		If CreateOrUpdate() < 8 Then
			gzMainForm.DisplayNotification("Process Modeller", "Metadata change applied")
		End If

	End Sub

#End Region ' Apply

#Region " Create Or Update "

	Private Function CreateOrUpdate() As Integer

		' Return Values    1 - No Action Required
		'                  4 - Action Successful
		'                  8 - System Error
		' '8' Indicates that the action was not successful and therefore the form should
		' remain open until the cancel button is pressed, at which point exit without saving

		Try

			Dim lzItemTypeOnScreen As ZalvaRen.Cimera.Common.ItemType

			' Get a copy of the Item Type currently on the screen - AFTER any changes
			' currently entered but not yet saved, such as changing the Name
			lzItemTypeOnScreen = GetItemTypeFromScreen()

			' Make sure that no error condition is lingering on from a previous error situation
			ErrorProvider1.SetError(txtName, "")
			ErrorProvider1.SetError(txtAutoGenPrefix_Local, "")
			ErrorProvider1.SetError(cmdLifeCycleDisplay, "")
			ErrorProvider1.SetError(txtThresholds_Local, "")

			' Determine if any errors prevent proceeding
			' 	Has a name been entered?
			' 	If Creatable, has a lifecycle been selected?
			' 	If Automatic ID generation specified is a prefix entered?
			' 	Are Thresholds well formed and contain valid relative time values?
			Dim lblnProcessError As Boolean = False
			Dim llngRC As Integer

			If lzItemTypeOnScreen.Name = "" Then
				ErrorProvider1.SetError(txtName, "ItemType name has not been completed")
				lblnProcessError = True
			End If

			If CStr(optAutoGenPrefix_Local.Value) = "1" And txtAutoGenPrefix_Local.Text = "" Then
				ErrorProvider1.SetError(txtAutoGenPrefix_Local, "If an Item name is to be automatically generated then a prefix of at least 1 character must be specified")
				lblnProcessError = True
			End If

			' A creatable type needs a lifecycle, either its own or one shown as inherited.
			' Any text in the inherited box is taken as an inherited lifecycle.
			If lzItemTypeOnScreen.IsCreatable And (lzItemTypeOnScreen.LifeCycleObjectID = "" And txtLifecycle_Inherited.Text = "") Then
				ErrorProvider1.SetError(cmdLifeCycleDisplay, "Item Type is Creatable but a Lifecycle has not been set and Item Types does not inherit one. Specify a valid Lifecycle")
				lblnProcessError = True
			End If

			Dim lstrThreshold As String
			' Each line of the thresholds box is one threshold. The line breaks become Chr(3),
			' the separator passed to ItemThresholds, e.g. "a" CRLF "b" becomes "a" & Chr(3) &
			' "b".
			lstrThreshold = txtThresholds_Local.Text.Replace(vbCrLf, Chr(3))

			Dim lzExpression As ExpressionEvaluator = New ExpressionEvaluator(gzSession.Cache.CimeraDb.WorkingCalendar)
			Dim lstrError As String
			lstrError = New ItemThresholds(lstrThreshold, Chr(3)).ValidateThresholds(lzExpression, lzItemTypeOnScreen.CIFields)
			If lstrError <> "" Then
				ErrorProvider1.SetError(txtThresholds_Local, lstrError)
				lblnProcessError = True
			End If

			' Validate that Field Rules, Display Items and Sections are all OK for BOTH Item and Version
			If mUC_CIFieldSectionSet.FieldRules_Local_Error Then
				UltraTabControl1.Tabs("ITEM").Selected = True
				MsgBox("Some Item Rules contain errors - please correct")
				Return 8
			End If

			If mUC_CIFieldSectionSet.FormDisplayItems_Local_Error Then
				UltraTabControl1.Tabs("ITEM").Selected = True
				MsgBox("Some Item Form Display Items contain errors - please correct")
				Return 8
			End If

			If mUC_CIFieldSectionSet.FormSections_Local_Error Then
				UltraTabControl1.Tabs("ITEM").Selected = True
				MsgBox("Some Item Form Sections contain errors - please correct")
				Return 8
			End If

			If mUC_CIVFieldSectionSet.FieldRules_Local_Error Then
				UltraTabControl1.Tabs("VERSION").Selected = True
				MsgBox("Some Version Rules contain errors - please correct")
				Return 8
			End If

			If mUC_CIVFieldSectionSet.FormDisplayItems_Local_Error Then
				UltraTabControl1.Tabs("VERSION").Selected = True
				MsgBox("Some Version Form Display Items contain errors - please correct")
				Return 8
			End If

			If mUC_CIVFieldSectionSet.FormSections_Local_Error Then
				UltraTabControl1.Tabs("VERSION").Selected = True
				MsgBox("Some Version Form Sections contain errors - please correct")
				Return 8
			End If

			If lblnProcessError Then
				MsgBox("Some supplied information is in error. Please correct and resubmit")
				Return 8
			End If

			' Is there in fact a change to be saved
			Dim lblnChanged As Boolean
			' Only update mode compares against the stored original. Add and clone always go
			' on to create.
			If meMode = Form_Admin_ItemType.Mode.eUpdate Then
				lblnChanged = mzRawItemTypeOriginal.IsChanged(lzItemTypeOnScreen)
			End If

			If meMode = Form_Admin_ItemType.Mode.eUpdate And lblnChanged = False Then
				' NOTE:  Shouldn't be able to get here since if no changes have been made then <Apply>
				' and <OK> button will not function
				MsgBox("No changes made!")
				Return 8
			End If

			' Update
			Dim lzErrorInfo As ZalvaRen.Cimera.Common.ErrorInfo
			lzErrorInfo = New ZalvaRen.Cimera.Common.ErrorInfo

			Dim lzItemType As ZalvaRen.Cimera.Common.CacheObject

			lzItemType = lzItemTypeOnScreen
			Select Case meMode
				Case Form_Admin_ItemType.Mode.eAdd, Form_Admin_ItemType.Mode.eClone
					llngRC = gzSession.CreateCacheObject(lzItemType, Nothing, lzErrorInfo)
				Case Form_Admin_ItemType.Mode.eUpdate
					llngRC = gzSession.UpdateCacheObject(lzItemType, Nothing, lzErrorInfo)
			End Select
			' Reads back whatever object lzItemType refers to after the session call, so the
			' saved state below follows it.
			lzItemTypeOnScreen = lzItemType

			' Errors or warnings are shown whenever RC is above 0, even if llngRC still allows
			' the save to count as done.
			If lzErrorInfo.RC > 0 Then
				Form_ErrorDisplay.Display(lzErrorInfo)
			End If

			If llngRC > 4 Then
				Return llngRC
			End If

			' Save info
			mzRawItemTypeOriginal = lzItemTypeOnScreen
			' The original becomes the saved type. The working copy is a separate clone, so
			' later edits compare against what was saved.
			mzRawItemTypeWorking = lzItemTypeOnScreen.Clone
			mblnUpdateOrCreateSuccessful = True
			mzItemTypePostInitialise = GetItemTypeFromScreen()

			' Create ... ask the User whether the newly created Item Type
			' should be added to one or more Buckets.
			'
			If (meMode = Form_Admin_ItemType.Mode.eAdd Or meMode = Form_Admin_ItemType.Mode.eClone) _
				And lzItemTypeOnScreen.IsCreatable Then

				If MsgBox("Before new '" & lzItemTypeOnScreen.Name & "' Items can be created the new Item Type needs to be added to a Bucket." & vbNewLine & vbNewLine _
						  & "Would you like to select the Buckets that Items of type '" & lzItemTypeOnScreen.Name & "' can be part of?", MsgBoxStyle.YesNo, "Add to a Bucket?") = MsgBoxResult.Yes Then

					' Get Target Buckets
					Dim lzParentBucketObjIDs As KeyList = New KeyList
					' When cloning, the buckets that already hold the source type are
					' preselected. For a plain add the list starts empty.
					If mstrClonedItemTypeID <> "" Then
						lzParentBucketObjIDs = gzSession.Cache.Buckets.GetAllBucketsForType(mstrClonedItemTypeID).KeyList
					End If
					Dim lzNewBuckets As BucketCollection
					lzNewBuckets = New BucketCollection

					If Form_Admin_SelectBKT.DisplayModal(Nothing, lzParentBucketObjIDs, True, _
						"Select Buckets", _
						"Which Buckets would you like items of Item Type  '" & lzItemTypeOnScreen.Name & "' to be able to be created in?", _
						lzNewBuckets) = DialogResult.OK Then

						lzErrorInfo = New ZalvaRen.Cimera.Common.ErrorInfo

						Dim lzBucket As ZalvaRen.Cimera.Common.Bucket
						Dim lzBucketClone As ZalvaRen.Cimera.Common.Bucket
						Dim lzCacheObject As ZalvaRen.Cimera.Common.CacheObject

						For Each lzBucket In lzNewBuckets
							' Each bucket is cloned, given the new type once
							' (AddIfNotPresent), and sent as an update.
							lzBucketClone = lzBucket.Clone

							' Keeps the window responsive while buckets are updated one by
							' one.
							Application.DoEvents()

							lzBucketClone.ValidItemTypes.AddIfNotPresent(lzItemTypeOnScreen.ObjectID)

							lzCacheObject = lzBucketClone
							llngRC = gzSession.UpdateCacheObject(lzCacheObject, Nothing, lzErrorInfo)
							If lzErrorInfo.RC > 0 Then
								Form_ErrorDisplay.Display(lzErrorInfo)
							End If

							' Stops at the first failing bucket. Buckets updated before it
							' keep the new type.
							If llngRC > 4 Then
								Return llngRC
							End If
						Next
					End If
				End If
			End If

		Catch lzException As Exception
			' Something is horribly wrong
			Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(lzException))
			Return 8
		End Try

		' The function's own result variable is never assigned in this method, so this returns
		' 0 after a full save. Callers treat anything below 8 as success.
		Return CreateOrUpdate

	End Function

#End Region ' Create Or Update

#Region " Get Item Type From Screen "

	''' <summary>
	''' Builds a new ItemType from the current screen values, including entries not yet saved.
	''' </summary>
	Private Function GetItemTypeFromScreen() As ZalvaRen.Cimera.Common.ItemType

		Dim lzItemType As ZalvaRen.Cimera.Common.ItemType

		Select Case meMode
			Case Form_Admin_ItemType.Mode.eDisplay, Form_Admin_ItemType.Mode.eUpdate

				' Display and update keep the stored ObjectID, sort fields and CacheUpdateLevel. Only
				' the edited values come from the controls; a type no longer creatable becomes a container.
				lzItemType = New ZalvaRen.Cimera.Common.ItemType(mzRawItemTypeWorking.ObjectID, txtName.Text.Trim(" "c), txtDescription.Text.Trim(" "c), _
					If(GetIsCreatable(), ItemType.CategoryType.Creatable, If(mzRawItemTypeWorking.Category = ItemType.CategoryType.Creatable, ItemType.CategoryType.Container, mzRawItemTypeWorking.Category)), _
					GetParentItemTypeID(), GetAbstractItemTypeIDs(), GetIsVersionable(), GetLifeCycleID_Local(), mzRawItemTypeWorking.CacheUpdateLevel)
				lzItemType.CISortFields = mzRawItemTypeWorking.CISortFields
				lzItemType.CIVSortFields = mzRawItemTypeWorking.CIVSortFields

			Case Form_Admin_ItemType.Mode.eAdd, Form_Admin_ItemType.Mode.eClone

				' Add and clone take the ID from the screen and start with empty sort fields and cache
				' update level 0.
				lzItemType = New ZalvaRen.Cimera.Common.ItemType(GetItemTypeID(), GetName(), GetDescription(), _
					If(GetIsCreatable(), ItemType.CategoryType.Creatable, ItemType.CategoryType.Container), _
					GetParentItemTypeID(), GetAbstractItemTypeIDs(), GetIsVersionable(), GetLifeCycleID_Local(), 0)

		End Select

		With lzItemType
			.IsFile = GetIsFile()
			.IsChangeAgent = GetIsChangeAgent()
			.IsListAllowed = GetIsListingAllowed()
			.CIObjectSpecFormat = GetObjectSpecItem()
			.CIVObjectSpecFormat = GetObjectSpecVersion()
			.AutoGeneratedIDPrefix = GetAutoGenPrefix()
			.Thresholds = GetThresholds()

			'
			' CI FIELDS, RULES, DISLPAY ITEMS AND SECTIONS
			'
			For Each lzCIField As Common.FieldDef In mUC_CIFieldSectionSet.GetFieldDefsLocal()
				.CIFields.Add(lzCIField)
			Next
			For Each lzCIFieldRule As Common.FieldRule In mUC_CIFieldSectionSet.GetFieldRulesLocal()
				.CIFieldRules.Add(lzCIFieldRule)
			Next
			For Each lzCIDisplayItem As Common.FormDisplayItem In mUC_CIFieldSectionSet.GetFormDisplayItemsLocal()
				.CIDisplayItems.Add(lzCIDisplayItem)
			Next
			For Each lzCISection As Common.FormSection In mUC_CIFieldSectionSet.GetFormSectionsLocal()
				.CISections.Add(lzCISection)
			Next

			'
			' CIV FIELDS, RULES, DISLPAY ITEMS AND SECTIONS
			'
			If .IsVersionable Then
				For Each lzCIVField As Common.FieldDef In mUC_CIVFieldSectionSet.GetFieldDefsLocal()
					.CIVFields.Add(lzCIVField)
				Next
				For Each lzCIVFieldRule As Common.FieldRule In mUC_CIVFieldSectionSet.GetFieldRulesLocal()
					.CIVFieldRules.Add(lzCIVFieldRule)
				Next
				For Each lzCIVDisplayItem As Common.FormDisplayItem In mUC_CIVFieldSectionSet.GetFormDisplayItemsLocal()
					.CIVDisplayItems.Add(lzCIVDisplayItem)
				Next
				For Each lzCIVSection As Common.FormSection In mUC_CIVFieldSectionSet.GetFormSectionsLocal()
					.CIVSections.Add(lzCIVSection)
				Next
			End If

			'
			' Reasons
			'
			Dim lstrReasonObjID As String
			' Reads the ObjectIDs held in the Tag, not the displayed names, so
			' PopulateReasonItemTypes_Local must have run first.
			For Each lstrReasonObjID In GetReasonItemTypes()
				.ReasonTypeObjectIDs.Add(lstrReasonObjID)
			Next

		End With

		Return lzItemType

	End Function

#End Region

#End Region ' OK Button Functionality Code

#Region " Update Button "

	Private Sub cmdUpdateMode_Click( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles cmdUpdateMode.Click

		' Reopens the same working copy in update mode, then closes this read-only window.
		Display(mzRawItemTypeWorking, Form_Admin_ItemType.Mode.eUpdate)
		Me.Close()

	End Sub

#End Region ' Update Button

#Region " View XML Source "

	Private Sub cmdViewXML_Click( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles cmdViewXML.Click

		Dim lzItemType As ZalvaRen.Cimera.Common.ItemType
		lzItemType = GetItemTypeFromScreen()

		' Writes the screen state, including unsaved edits, to a temporary text file.
		ZalvaRen.Utilities.FileOperations.String_To_Tempfile(lzItemType.GetXMLFormattedString, "Cimera\Admin", "ItemType", "txt", True)

	End Sub

#End Region ' View XML Source

#Region " Change Events "

	Private Sub optAutoGenPrefix_ValueChanged( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles optAutoGenPrefix_Local.ValueChanged

		' In display mode any click is undone by restoring the stored value, so the option is
		' effectively read-only. The same pattern is used in the handlers below.
		If meMode = Form_Admin_ItemType.Mode.eDisplay Then
			PopulateAutoGenPrefix_Local(mzRawItemTypeWorking.AutoGeneratedIDPrefix)
		End If

		' The prefix box is usable only while automatic ID generation is on ("1"), matching
		' the prefix check in CreateOrUpdate.
		If CStr(optAutoGenPrefix_Local.Value) = "0" Then
			lblAutoGenPrefix_Local.Enabled = False
			txtAutoGenPrefix_Local.Enabled = False
		Else
			lblAutoGenPrefix_Local.Enabled = True
			txtAutoGenPrefix_Local.Enabled = True
		End If

	End Sub

	Private Sub optIsCreatable_ValueChanged( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles optIsCreatable.ValueChanged

		If meMode = Form_Admin_ItemType.Mode.eDisplay Then
			PopulateIsCreatable(mzRawItemTypeWorking.IsCreatable)
		End If

	End Sub

	Private Sub chkIsVersionable_CheckedChanged( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles chkIsVersionable.CheckedChanged

		' Skips changes made while the form is being filled.
		If mblnIgnoreEvents Then
			Exit Sub
		End If

		' Versionability can be chosen only when adding or cloning. In display and update the
		' stored value is restored.
		If meMode = Form_Admin_ItemType.Mode.eDisplay Or meMode = Form_Admin_ItemType.Mode.eUpdate Then
			PopulateIsVersionable(mzRawItemTypeWorking.IsVersionable)
		Else
			PopulateIsVersionable(chkIsVersionable.Checked)
		End If

	End Sub

	Private Sub optIsFile_ValueChanged( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles optIsFile_Local.ValueChanged

		If meMode = Form_Admin_ItemType.Mode.eDisplay Then
			PopulateIsFile_Local(mzRawItemTypeWorking.IsFile)
		End If

	End Sub

	Private Sub optIsChangeAgent_ValueChanged( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles optIsChangeAgent_Local.ValueChanged

		If meMode = Form_Admin_ItemType.Mode.eDisplay Then
			PopulateIsChangeAgent_Local(mzRawItemTypeWorking.IsChangeAgent)
		End If

	End Sub

	Private Sub optIsListingAllowed_ValueChanged( _
		ByVal sender As Object, _
		ByVal e As System.EventArgs) Handles optIsListingAllowed.ValueChanged

		If meMode = Form_Admin_ItemType.Mode.eDisplay Then
			PopulateIsListingAllowed(mzRawItemTypeWorking.IsListAllowed)
		End If

	End Sub

#End Region ' Change Events

#Region " Parent Item Type Hierarchy "

	Private Sub cmdParentItemTypeSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdParentItemTypeSelect.Click

		Dim lzOriginalSelection As KeyList
		' The current parent and the abstract item type ID are preselected in the chooser.
		lzOriginalSelection = New KeyList(GetParentItemTypeID)

		' Include abstract item type's object ID from abstract item type box.
		If txtObjID.Text.Trim() <> "" Then
			lzOriginalSelection.Add(txtObjID.Text.Trim())
		End If

		Dim lzItemTypes As Common.ItemTypeCollection
		lzItemTypes = New Common.ItemTypeCollection

		If Form_Admin_SelectTYP.DisplayModal(lzOriginalSelection, _
			ItemTypes.ItemTypeCategoryFlags.Root Or ItemTypes.ItemTypeCategoryFlags.Container Or ItemTypes.ItemTypeCategoryFlags.Creatable, _
			False, _
			"Select Parent Item Type", _
			"Note: an Item Type can be used as a Parent only if it inherits (directly ot indirectly) from the Root Item Type.", _
			lzItemTypes) <> Windows.Forms.DialogResult.OK Then

			Exit Sub
		End If

		' An OK with nothing selected leaves the parent unchanged.
		If lzItemTypes.Count = 0 Then
			Exit Sub
		End If

		' Has the selection changed?  Need to check for cascading deletion of inherited info
		If Not ConfirmParentItemTypeChange(GetParentItemTypeID, GetAbstractItemTypeIDs, _
			lzItemTypes(1).ObjectID, GetAbstractItemTypeIDs) Then

			Exit Sub
		End If

		' Update Meta and Screen
		PopulateParentItemType(lzItemTypes(1).ObjectID)
		' Parent-dependent details are refreshed after the new parent is set, so inherited
		' values follow it.
		RefeshDetailsAfterParentChange()

	End Sub

#End Region ' Parent Item Type Hierarchy

End Class
