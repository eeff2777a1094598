#Region " Imports "

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar
Imports ZalvaRen.Cimera.Common

#End Region


''' <summary>
''' Combo editor whose entries are loaded from a settings string stored under SettingsID and
''' written back, most recent first, after each committed choice.
''' </summary>
Public Class ComboBoxWithHistory

	Inherits Infragistics.Win.UltraWinEditors.UltraComboEditor

	Private mstrSettingsID As String

	Public Event SelectionChangeCommitted(ByVal rzSelectedItem As Infragistics.Win.ValueListItem)

	Public ListLimit As Integer

	''' <summary>
	''' The list is rebuilt from settings on every drop-down. Errors are shown here rather than
	''' thrown, so a settings failure does not break the control.
	''' </summary>
	Private Sub UserControl_ComboBoxWithHistory_BeforeDropDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.BeforeDropDown
		' Purpose : Builds the list of values from the application settings
		' ----------------------------------------------------------------------------------------------------

		Try

			BuildList()

		Catch ex As Exception

			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try

	End Sub

	Private Sub BuildList()
		' Purpose : Builds the list of values from the application settings
		' ----------------------------------------------------------------------------------------------------
		Dim rzSave As Common.Strings

		' Cleared first so that rebuilding on each drop-down does not duplicate entries.
		Items.Clear()

		rzSave = New Common.Strings(CimeraCommonFunctions.Settings_GetString(SettingsID, ""))

		For Each strSave As String In rzSave
			Items.Add(strSave, strSave)
		Next

	End Sub

	Public Sub AddCurrentTextToList()
		' Purpose : Adds the values being selected into the list and puts them at the top of the list.
		' ----------------------------------------------------------------------------------------------------
		Dim rzSave As Common.Strings
		Dim rzItem As Infragistics.Win.ValueListItem
		Dim strValue As String

		'GateCheck Decided not to use Find below.
		rzItem = SelectedItem

		' Trim here because the struser is NOT trimmed at run time when there is a combonoy
		If rzItem Is Nothing Then rzItem = FindValueInList()


		' Check to see if the value is already there
		If rzItem Is Nothing Then

			' add the item to the list and sort
			strValue = Text.Trim

			' Typed text is stored trimmed, so later matches in FindValueInList compare
			' against the trimmed form.
			Items.Insert(0, strValue, strValue)

		Else

			' Remove the exisiting value from the list
			Items.Remove(rzItem)

			' Re-add it at the top of the list
			Items.Insert(0, rzItem.DataValue, rzItem.DisplayText)

		End If

		' trim off at the MaxMRUItems number
		While Items.Count > MaxMRUItems
			' Entries are dropped from the bottom, keeping only the first MaxMRUItems.
			Items.RemoveAt(MaxMRUItems)
		End While

		If Items.Count > 1 Then
			SelectedIndex = 1
		End If

		' The selection always ends on index 0, the entry just moved to the top.
		SelectedIndex = 0

		' Store array to settings
		rzSave = New Common.Strings()

		' Entries are saved in display order, so the next BuildList restores the same
		' most-recent-first order.
		For Each rzItem In Items
			rzSave.Add(rzItem.DisplayText)
		Next

		CimeraCommonFunctions.Settings_SetString(SettingsID, rzSave.ToString)

	End Sub

	Protected Sub OnSelectionChangeCommitted(ByVal sender As Object, ByVal args As System.EventArgs) Handles MyBase.SelectionChangeCommitted
		' Purpose : On a commited change the list is adjusted and saved to settings
		' ----------------------------------------------------------------------------------------------------
		Try

			' The list is reordered before the event is raised, so handlers receive the entry
			' now at the top.
			AddCurrentTextToList()

			RaiseEvent SelectionChangeCommitted(SelectedItem)

		Catch ex As Exception

			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' Returns the first entry whose display text equals the trimmed current text, or Nothing
	''' when none matches.
	''' </summary>
	Private Function FindValueInList() As Infragistics.Win.ValueListItem

		For Each rzItem As Infragistics.Win.ValueListItem In Items
			If rzItem.DisplayText = Text.Trim Then
				Return rzItem
			End If
		Next

		Return Nothing

	End Function

	Public Property SettingsID As String
		Get
			Return mstrSettingsID
		End Get
		Set(value As String)

			mstrSettingsID = value

			' Assigning Nothing keeps the current entries. Any other value reloads them from
			' settings at once.
			If Not value Is Nothing Then
				BuildList()
			End If

		End Set
	End Property

End Class
