Imports ZalvaRen.Cimera.Common

Public Class FieldControl_History

	Private mstrLastValue As String

	Private mHistory As HistoryEntryList
	Private mHistoryChanges As HistoryEntryListChanges
	Private mNewEntry As HistoryEntry

	Private Const HISTORY_CLEARING_PASSWORD As String = "<history-clearing-password>"

	Public Const MINIMUM_MAXROWS As Integer = 10
	Public Const DEFAULT_MAXROWS As Integer = 20

	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.

	End Sub

	Protected Overrides Sub InitialiseControl()
		Dim iMaxRows As Integer
		Dim iControlWidth As Integer

		Try
			If Not mzDisplayItem Is Nothing Then
				iMaxRows = mzDisplayItem.ControlHeight
				If iMaxRows = -2 Then
					iMaxRows = DEFAULT_MAXROWS
				Else
					'Must have at least minimum number of rows though
					iMaxRows = Math.Max(iMaxRows, MINIMUM_MAXROWS)
				End If
				iControlWidth = mzDisplayItem.ControlWidth
				' A width of zero or less falls back to 500.
				If iControlWidth <= 0 Then iControlWidth = 500
				Me.ExistingHistory.MinimumSize = New System.Drawing.Size(0, iMaxRows)
				Me.ExistingHistory.MaxHeight = 1000
				Me.Width = iControlWidth
				mzTooltip.SetToolTip(Me.ExistingHistoryBox, mzDisplayItem.HelpText)
				mzTooltip.SetToolTip(Me.NewEntryBox, mzDisplayItem.HelpText)
			End If

			Me.NewEntry.TextEditor.SpellChecker = mzSpellChecker

			' The displayed history is built from the saved original value, not the current
			' value. New text is kept in mHistoryChanges, after the entries a copied item brings.
			Me.ExistingHistory.Initialise(New HistoryEntryList(mzFieldData.OriginalValue))
			mHistoryChanges = New HistoryEntryListChanges(If(mzFieldData.IsChanged, mzFieldData.Value, ""))
			' The new entry is stamped with the local standard time zone name. It is added to
			' the change list before the editor is bound to it, so typed text is what gets
			' serialised on leave.
			mNewEntry = New HistoryEntry(TimeZone.CurrentTimeZone.StandardName)
			mHistoryChanges.Add(mNewEntry)


			' Initialise the textbox control
			Me.NewEntry.Initialize(mNewEntry)

			If mzFieldData.IsChanged() Then
				' Validate, incase there is a persistant error created in a previous validation, for a value that has since been corrected
				ValidateInIsolation()
			End If

		Catch eE As FieldControl_InitializeException
			' Rethrown as is, so an initialise exception is not wrapped a second time.
			Throw

		Catch eE As Exception
			Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising History Control", eE.ToString)

		End Try

	End Sub

	Protected Overrides Sub SetDisplayValue()
		If mzFieldData.IsChanged = True Then
		End If
	End Sub

	Protected Overrides Sub SetReadOnly()
		If Me.IsReadOnly = True Then
			Me.ExistingHistory.Visible = True
			Me.NewEntry.Visible = False
			Me.mnuClearHistory.Visible = False
			Me.mnuClearHistory.Enabled = False
		ElseIf mzFieldData.OriginalValue = "" Then
			Me.ExistingHistory.Visible = False
			Me.NewEntry.Visible = True
			Me.mnuClearHistory.Visible = False
			Me.mnuClearHistory.Enabled = False
		Else
			Me.NewEntry.Visible = True
			' Clearing history is offered only to an administrator in elevated admin mode. The
			' item is visible exactly when it is enabled.
			Me.mnuClearHistory.Enabled = (CimeraGlobal.gzSession.User.IsAdministrator AndAlso CimeraGlobal.gzSession.IsElevatedAdminMode)
			Me.mnuClearHistory.Visible = Me.mnuClearHistory.Enabled
		End If
	End Sub

	Protected Overrides Sub SetMandatory()
		If Not Me.IsReadOnly Then
			' The mandatory marker shows only while the new entry is still empty. Read-only
			' fields never change it.
			SetMandatoryIndicator(mblnMandatory AndAlso Me.NewEntry.HistoryEntry.IsEmpty)
		End If
	End Sub

#Region " Threshold Colours "

	Protected Overrides Sub SetThresholdColour(rzThresholdColours As ThresholdColours)
		' Colours are compared by ARGB, so an empty colour, or any colour whose ARGB is 0,
		' leaves the editor's colour unchanged.
		If Not rzThresholdColours.BackColour.ToArgb = System.Drawing.Color.Empty.ToArgb Then
			CType(Me.NewEntry.TextEditor, Infragistics.Win.UltraWinEditors.TextEditorControlBase).BackColor = rzThresholdColours.BackColour
		End If
		If Not rzThresholdColours.ForeColour.ToArgb = System.Drawing.Color.Empty.ToArgb Then
			CType(Me.NewEntry.TextEditor, Infragistics.Win.UltraWinEditors.TextEditorControlBase).ForeColor = rzThresholdColours.ForeColour
		End If
	End Sub

#End Region

	'  When we leave the control, then set the FieldData object value from the textbox
	Private Sub History_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
		' Leaving the control is what writes the entry back to the field data. An empty change
		' list serialises to "". mstrLastValue starts as Nothing, and VB treats Nothing as
		' equal to "", so leaving without typing anything does not mark the field as changed.
		Try
			If Not Me.IsReadOnly Then
				Dim strValue As String = ""
				If Not (mHistoryChanges.IsEmpty()) Then
					strValue = mHistoryChanges.SerializeData().ToString
				End If

				' only set the value if it has changed - as this will mark the field FieldData.IsChanged method to return true and mark the profile as changed
				If strValue <> mstrLastValue Then
					' The value is stored before validating so that validation sees the new
					' text. Listeners are notified only after validation has run.
					mstrLastValue = strValue
					Me.mzFieldData.Value = strValue

					Me.ValidateInIsolation()

					Me.NotifyFieldChanged()
				End If
			End If
		Catch eE As Exception
			' Errors are shown to the user rather than rethrown, so focus can still leave the
			' control.
			Form_ErrorDisplay.Display(CimeraGUIError.CIG035(eE, Me.mzDisplayItem))	' Error setting value, editing control
		End Try
	End Sub

	<System.ComponentModel.Category("Sub Controls"), System.ComponentModel.Browsable(True)>
	Public ReadOnly Property NewEntryBox As UserControl_HistoryEditableEntry
		Get
			Return NewEntry
		End Get
	End Property

	<System.ComponentModel.Category("Sub Controls"), System.ComponentModel.Browsable(True)>
	Public ReadOnly Property ExistingHistoryBox As UserControl_History
		Get
			Return ExistingHistory
		End Get
	End Property


#Region " Event Handlers.  Height resizing "

	''' <summary>
	'''  Event handler to resize the height of all controls
	''' </summary>
	''' <param name="rHeight">The height of the control passed to assist with setting the size of the control</param>
	''' <remarks>
	'''  This is fired off typically when the control is resized via a code update (e.g. adding a value) within one of the controls.  It will update the height on this control,
	'''  and subsquently update the top and bottom UI.Controls to then ensure that the grid includes all of the correct values.
	''' </remarks>
	Private Sub ExistingHistory_HeightChangeRequested(rHeight As Integer) Handles ExistingHistory.HeightChangeRequested

		Try
			' A hidden box does not count towards the height, so its requests are ignored.
			If Not Me.ExistingHistory.Visible Then Exit Sub
			SetRequiredHeight()

		Catch eE As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(eE))
		End Try

	End Sub

	''' <summary>
	'''  Event handler to resize the height of all controls
	''' </summary>
	''' <param name="rHeight">The height of the control passed to assist with setting the size of the control</param>
	''' <remarks>
	'''  This is fired off typically when the control is resized via a code update (e.g. adding a value) within one of the controls.  It will update the height on this control,
	'''  and subsquently update the top and bottom UI.Controls to then ensure that the grid includes all of the correct values.
	''' </remarks>
	Private Sub NewEntry_HeightChangeRequested(rHeight As Integer) Handles NewEntry.HeightChangeRequested

		Try
			If Not Me.NewEntry.Visible Then Exit Sub
			SetRequiredHeight()

		Catch eE As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(eE))
		End Try

	End Sub

	''' <summary>
	'''  Resizes all controls to ensure that it offers the correct heights on screen
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetRequiredHeight()

		' The height is the sum of the visible boxes. For example, the designer's 77 for the
		' new entry plus 31 for the history gives 108.
		Dim iTotalHeight As Integer = 0
		Dim iRequiredHeight As Integer

		'Allow all the sub-control to resize incase any changes have occured
		If Me.ExistingHistory.Visible Then
			'Allow the control to assess it's own heights
			iRequiredHeight = Me.ExistingHistory.GetRequiredHeight
			If Not (Me.ExistingHistory.Height = iRequiredHeight) Then Me.ExistingHistory.Height = iRequiredHeight
			'Update the total for the whole control
			iTotalHeight += iRequiredHeight
		End If

		'Allow all the sub-control to resize incase any changes have occured
		If Me.NewEntry.Visible Then
			'Allow the control to assess it's own heights
			iRequiredHeight = Me.NewEntry.GetRequiredHeight
			If Not (Me.NewEntry.Height = iRequiredHeight) Then Me.NewEntry.Height = iRequiredHeight
			'Update the total for the whole control
			iTotalHeight += iRequiredHeight
		End If

		'Finally, update the height of the main control
		Me.Height = iTotalHeight

	End Sub

#End Region

End Class
