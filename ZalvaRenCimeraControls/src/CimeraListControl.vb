' A user control that hosts a supplied list view and adds a filter box with a column selector, a
' status line of item counts, refresh and show/hide-final-state buttons, and an actions menu for
' grid, chart, Excel, print and CSV output. Initialise must run first: it stores the list view,
' docks it in pnlDisplay, sets button visibility and fills the column combo, and most handlers
' dereference lvwDisplay. Typing stores a normalised filter in mstrFilter and asks the list view
' to filter. This control answers the list view's FilterItem event for each item and refreshes the
' status text on FilterComplete. Refresh and show/hide only raise RebuildList, so repopulating the
' list is left to whoever handles that event.
Imports ZalvaRen.Cimera.Common

Public Class CimeraListControl

#Region "Private member variables"

	''' <summary>
	''' Raised while ClearFilter writes the text box, so the TextChanged event this causes returns
	''' without refiltering.
	''' </summary>
	Private mblnIgnoreFilterChange As Boolean = False
	''' <summary>
	''' Applied to the list view in Initialise, so a value set before Initialise still takes effect.
	''' </summary>
	Private mMaximumRows As Int32 = 0
	''' <summary>
	''' Starts as Nothing. VB string comparison treats Nothing as equal to "", so FilterItem and
	''' cboFilterCol_TextChanged treat it as no filter.
	''' </summary>
	Private mstrFilter As String
	Private mblnAllowRefresh As Boolean = True
	Private mblnHideItemsInFinalState As Boolean

#End Region

#Region "Private Structures"

	''' <summary>
	''' Combo entry pairing a list view column index with its header text. ColId -1 is the "All
	''' Columns" entry, which FilterItem reads as search every sub-item.
	''' </summary>
	Private Class FilterColumn
		Public ColId As Int32
		Public DisplayText As String
		Public Sub New(ByVal rintColId As Int32, ByVal rstrDisplayText As String)
			ColId = rintColId
			DisplayText = rstrDisplayText
		End Sub

		''' -----------------------------------------------------------------------------
		''' <summary>
		''' Used to display the column name in the combo list.
		''' </summary>
		''' -----------------------------------------------------------------------------
		Public Overrides Function ToString() As String
			Return DisplayText
		End Function
	End Class

#End Region

#Region "Private WithEvents declarations"

	''' <summary>
	''' Declared WithEvents so the Handles clauses below attach when Initialise assigns it. It is
	''' Nothing until then.
	''' </summary>
	Private WithEvents lvwDisplay As CimeraListView

#End Region

#Region "Events that need to be passed through to higher levels"

	''' <summary>
	''' Raised by the refresh and show/hide buttons. The control does not repopulate the list
	''' itself, so a handler of this event must.
	''' </summary>
	Public Event RebuildList()
	''' <summary>
	''' Carries the whole control's height, computed by CalculateRequiredHeight, not the list view's
	''' own height.
	''' </summary>
	Public Event HeightChangeRequested(ByVal rHeight As Int32)

#End Region

#Region "Constructor logic"

	Public Sub New()
		InitializeComponent()
	End Sub

#End Region

#Region "Initialisation"

	''' <summary>
	''' Overload that keeps the show/hide final state button hidden.
	''' </summary>
	Public Sub Initialise(ByVal rzListView As CimeraListView, ByVal rblnDisplayRefresh As Boolean)
		Initialise(rzListView, rblnDisplayRefresh, False)
	End Sub

	Public Sub Initialise(ByVal rzListView As CimeraListView, ByVal rblnDisplayRefresh As Boolean, rblnDisplayShowHideItems As Boolean)
		' Set the listview
		lvwDisplay = rzListView
		lvwDisplay.SortedColumn = 0
		lvwDisplay.TabIndex = 1

		' Set up the listview
		lvwDisplay.Dock = DockStyle.Fill
		lvwDisplay.Location = New System.Drawing.Point(0, 0)
		lvwDisplay.Name = "lvwDisplay"
		lvwDisplay.TabIndex = 1

		' Set the maximum number of rows allowed in the list before it expands into a vertical scroll-bar
		lvwDisplay.MaximumRowsToShow = mMaximumRows

		' Show/Hide the show hide final state option based in this parameter
		cmdShowHideFinalState.Visible = rblnDisplayShowHideItems
		' These settings can be overridden a few lines later: setting AllowRefresh to False hides
		' both controls again, whatever rblnDisplayShowHideItems says.
		SeparatorShowHide.Visible = rblnDisplayShowHideItems
		Me.HideItemsInFinalState = IsHideItemsInFinalState

		' Display the listview
		pnlDisplay.Controls.Add(lvwDisplay)

		' Set allow refresh
		Me.AllowRefresh = rblnDisplayRefresh

		' Populate the filter column combo
		PopulateFilterColumnCombo(lvwDisplay.FilterColumn)

	End Sub

	Private Sub lvwDisplay_ColumnsDefined(ByVal rstrFilterColumnID As String, ByVal rstrFilterTextKey As String) Handles lvwDisplay.ColumnsDefined
		PopulateFilterColumnCombo(rstrFilterColumnID)
	End Sub

	''' <summary>
	''' Keeps the user's previous choice by matching display text. Failing that, it selects the
	''' column whose ID equals rstrFilterColumnID, or "All Columns" when that ID is empty. Example:
	''' "Name" was selected and the rebuilt columns still include "Name", so it stays selected and
	''' the filter survives. If "Name" is gone and the ID matches "Status", then "Status" is
	''' selected and the filter is cleared.
	''' </summary>
	Private Sub PopulateFilterColumnCombo(ByVal rstrFilterColumnID As String)
		Dim wstrSelectedColumn As String
		Dim wzSelectedColumn As FilterColumn
		Dim wzColumn As FilterColumn

		' Get the current selection
		wstrSelectedColumn = ""
		' Read before Items.Clear, which drops the combo's selection.
		If cboFilterCol.SelectedItem IsNot Nothing Then
			wzSelectedColumn = cboFilterCol.SelectedItem
			wstrSelectedColumn = wzSelectedColumn.DisplayText
		End If

		' Rebuild the combo
		cboFilterCol.Items.Clear()
		wzColumn = New FilterColumn(-1, "All Columns")
		cboFilterCol.Items.Add(wzColumn)
		' On the first call the remembered text is "", so "All Columns" is only picked here when
		' no filter column ID was given.
		If wzColumn.DisplayText = wstrSelectedColumn OrElse rstrFilterColumnID = "" Then cboFilterCol.SelectedItem = wzColumn

		For wintCount As Int32 = 0 To lvwDisplay.Columns.Count - 1
			Dim zColumn As CimeraColumnHeader = lvwDisplay.Columns(wintCount)
			wzColumn = New FilterColumn(wintCount, zColumn.Text)

			cboFilterCol.Items.Add(wzColumn)
			' A text match replaces any earlier pick, so when two headers share a name the last
			' one wins.
			If wzColumn.DisplayText = wstrSelectedColumn Then
				cboFilterCol.SelectedItem = wzColumn
			ElseIf cboFilterCol.SelectedItem Is Nothing Then
				If zColumn.ID = rstrFilterColumnID Then cboFilterCol.SelectedItem = wzColumn
			End If
		Next

		' If the selection has changed then clear the filter
		wzSelectedColumn = cboFilterCol.SelectedItem
		' On the first call the old text is "", so any selection differs and the filter is
		' cleared. ClearFilter only resets the text; it does not re-run the filter.
		If wzSelectedColumn Is Nothing OrElse wzSelectedColumn.DisplayText <> wstrSelectedColumn Then ClearFilter()

		' Set the Status bar juts in case we don't rebuild the list
		FilterComplete_PopulateStatusBar()

	End Sub

	Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
		Try

			' Cleared before the rebuild so the new list is not shown narrowed by stale filter
			' text.
			ClearFilter()

			RaiseEvent RebuildList()

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try
	End Sub

#End Region

#Region "Filtering"

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Wipes the filter text
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Sub ClearFilter()
		mblnIgnoreFilterChange = True
		txtFilter.Text = ""
		mstrFilter = ""
		mblnIgnoreFilterChange = False
	End Sub

	Private Sub txtFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
		Try
			If mblnIgnoreFilterChange Then Return

			' Example: "  *abc* " becomes "ABC". Edits that leave the normalised text unchanged,
			' such as adding a trailing space or asterisk, return on the next line without
			' refiltering.
			Dim wstrFilter As String = txtFilter.Text.Trim.ToUpper.Trim("*"c)
			If wstrFilter = mstrFilter Then Return

			' Save the new filter
			mstrFilter = wstrFilter

			' Now trigger a filter
			lvwDisplay.Filter()
		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try

	End Sub

	''' <summary>
	''' Runs on FilterComplete and also directly after the combo is rebuilt. Examples: 1 of 1 gives
	''' "Displaying 1 item", 0 of 0 gives "Displaying 0 items", and 3 of 10 gives "Displaying 3 of
	''' 10 items".
	''' </summary>
	Private Sub FilterComplete_PopulateStatusBar() Handles lvwDisplay.FilterComplete
		Dim wintAllItems As Int32
		Dim wintDisplayedItems As Int32

		' Update the status bar to the current situation
		If lvwDisplay.AllItems Is Nothing Then
			stbStatus.Text = ""

		Else
			wintAllItems = lvwDisplay.AllItems.Count
			wintDisplayedItems = lvwDisplay.Items.Count
			If wintDisplayedItems = wintAllItems Then
				If wintDisplayedItems = 1 Then
					stbStatus.Text = "Displaying " & wintDisplayedItems & " item"
				Else
					stbStatus.Text = "Displaying " & wintDisplayedItems & " items"
				End If
			Else
				stbStatus.Text = "Displaying " & wintDisplayedItems & " of " & wintAllItems & " items"
			End If
		End If
	End Sub

	''' <summary>
	''' Sets rblnDisplay ByRef for a single item. The item is shown when the filter occurs anywhere
	''' in the chosen column's text, or in any sub-item for "All Columns", compared ordinally and
	''' ignoring case.
	''' </summary>
	Private Sub lvwDisplay_FilterItem(ByRef lviItem As System.Windows.Forms.ListViewItem, ByRef rblnDisplay As Boolean) Handles lvwDisplay.FilterItem
		Dim wintColum As Int32
		Dim wzSelectedColumn As FilterColumn

		' Only display if it contains the filter text
		If cboFilterCol.SelectedItem Is Nothing OrElse mstrFilter = "" Then
			rblnDisplay = True
		Else
			' Filter on all columns
			wzSelectedColumn = cboFilterCol.SelectedItem
			wintColum = wzSelectedColumn.ColId
			If wintColum < 0 Then
				' Stops at the first sub-item that contains the filter.
				For wintCount As Int32 = 0 To lviItem.SubItems.Count - 1
					If lviItem.SubItems(wintCount).Text.IndexOf(mstrFilter, StringComparison.OrdinalIgnoreCase) >= 0 Then
						rblnDisplay = True
						Return
					End If
				Next
			Else
				' Filter on just the current column
				If lviItem.SubItems(wintColum).Text.IndexOf(mstrFilter, StringComparison.OrdinalIgnoreCase) >= 0 Then
					rblnDisplay = True
					Return
				End If
			End If

			' Reached only when no searched sub-item contained the filter.
			rblnDisplay = False
		End If
	End Sub

#End Region

#Region "Refresh"

	''' <summary>
	''' Turning refresh off also hides the show/hide button. Turning it back on does not restore
	''' that button; AllowShowHide must be set again.
	''' </summary>
	Public Property AllowRefresh As Boolean
		Get
			Return mblnAllowRefresh
		End Get
		Set(value As Boolean)
			mblnAllowRefresh = value
			cmdRefresh.Visible = mblnAllowRefresh

			' Disable show hide boxes if refresh is not true
			If Not mblnAllowRefresh Then
				cmdShowHideFinalState.Visible = False
				SeparatorShowHide.Visible = False
			End If
		End Set
	End Property

	''' <summary>
	''' Follows the Visible getter of a WinForms control, which also returns False while the control
	''' or a parent is hidden. The setter only shows the button when AllowRefresh is True.
	''' </summary>
	Public Property AllowShowHide As Boolean
		Get
			Return cmdShowHideFinalState.Visible
		End Get
		Set(value As Boolean)
			cmdShowHideFinalState.Visible = value AndAlso AllowRefresh
			SeparatorShowHide.Visible = value AndAlso AllowRefresh
		End Set
	End Property

#End Region

#Region "Position the focus on the filter text box when the drop down is closed"

	Private Sub cboFilterCol_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterCol.DropDownClosed
		Try
			txtFilter.Focus()

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try

	End Sub
#End Region

#Region "Changing the background colour"

	''' <summary>
	''' Before Initialise the getter falls back to this control's own BackColor, and the setter does
	''' nothing.
	''' </summary>
	Public Property CimeraListControlBackColor As Color
		Get
			If lvwDisplay IsNot Nothing Then
				Return lvwDisplay.BackColor
			Else
				Return BackColor
			End If
		End Get
		Set(rColor As Color)
			If lvwDisplay IsNot Nothing Then lvwDisplay.BackColor = rColor
		End Set
	End Property

	Public ReadOnly Property HeightOfItemDisplayArea As Integer
		Get
			Return pnlDisplay.Height
		End Get
	End Property

	''' <summary>
	''' The space taken by everything except the list panel, such as the tool strip and status bar.
	''' </summary>
	Public ReadOnly Property HeightOfNonDisplayAreas As Integer
		Get
			Return Me.Height - pnlDisplay.Height
		End Get
	End Property

#End Region

#Region "Showing a list in a grid. In excel etc"

	''' <summary>
	''' wdtbData starts as Nothing and is handed to sToDataTable together with the key list and
	''' descriptions, and the chosen output uses these afterwards. Failures are reported here with
	''' their own error code, so the menu handlers' catch blocks only see errors raised outside this
	''' method.
	''' </summary>
	Private Sub ExportDataToGridOrExcel(ByVal reGridOutputOptions As Form_Grid.eGridOutputOptions)
		Try
			Dim wzDescriptions As New KeyedCollection
			Dim wKeyList As New KeyList
			Dim wdtbData As DataTable
			Dim wListView As CIListView

			lvwDisplay.sToDataTable(wdtbData, wKeyList, wzDescriptions)

			' Cast the current list to a CIListView
			wListView = lvwDisplay

			' An option not listed below does nothing.
			Select Case reGridOutputOptions
				Case Form_Grid.eGridOutputOptions.Display
					Form_Grid.Display(wdtbData, "Item List", wzDescriptions, wKeyList, "ExportListToGrid")
					Exit Select
				Case Form_Grid.eGridOutputOptions.DisplayInExcel
					Form_Grid.DisplayInExcel(wdtbData, wzDescriptions, wKeyList)
					Exit Select
				Case Form_Grid.eGridOutputOptions.Print
					Form_Grid.Print(wdtbData, wzDescriptions, wKeyList)
					Exit Select
			End Select

		Catch Ex As Exception
			' Display the message to the user
			Form_ErrorDisplay.Display(CimeraGUIError.CIG054(Ex))
		End Try
	End Sub

	Private Sub mnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
		Try
			ExportDataToGridOrExcel(Form_Grid.eGridOutputOptions.Print)

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try
	End Sub

	Private Sub mnuDisplayGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisplayGrid.Click
		Try
			ExportDataToGridOrExcel(Form_Grid.eGridOutputOptions.Display)

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try
	End Sub

#End Region

#Region "Showing the list on a chart"

	''' <summary>
	''' Charts the live objects returned by ToSelectedLiveObjects. The title is "Type: " for one
	''' item type or "Types: " for several, followed by the cached type names.
	''' </summary>
	Private Sub mnuDisplayChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisplayChart.Click
		Dim wzLiveObjects As LiveObjects
		Dim wstrTitle As String
		Dim wKeyList As KeyList

		Try
			wzLiveObjects = lvwDisplay.ToSelectedLiveObjects()

			wKeyList = wzLiveObjects.GetItemTypes()

			wstrTitle = "Type: "
			If wKeyList.Count > 1 Then wstrTitle = "Types: "
			wstrTitle &= gzSession.Cache.CITypes.GetItemTypeNames(wKeyList).ToString

			Form_Chart.Display(wzLiveObjects, wstrTitle)

		Catch Ex As Exception
			' Display the error to the user
			Form_ErrorDisplay.Display(CimeraGUIError.CIG021(Ex))
		End Try

	End Sub

#End Region

#Region "Exporting a list to Excel"

	Private Sub mnuExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportExcel.Click
		Try
			'Export the list to a datatable
			ExportDataToGridOrExcel(Form_Grid.eGridOutputOptions.DisplayInExcel)

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try

	End Sub

#End Region

#Region "Exporting a list to a CSV (comma separated file)"

	''' <summary>
	''' Exports the selected items to a csv file
	''' </summary>
	Private Sub mnuExportCsv_Click(sender As Object, e As EventArgs) Handles mnuExportCsv.Click
		' Every heading and cell is quoted, with embedded quotes doubled, so a"b is written as
		' "a""b" and commas inside values stay within one field.
		Try
			' Create the temp file
			Dim wstrFile As String = GetCimeraTempFileName("Export", "", "csv")
			' The Finally closes the writer even when writing fails. The file is only opened after
			' the writer is closed.
			Dim wStream As System.IO.StreamWriter = System.IO.File.CreateText(wstrFile)
			Try
			Dim wintColumns As Integer = lvwDisplay.Columns.Count
			' One row buffer is reused for the headings and every item. Each column is overwritten
			' every time, so no values carry over between rows.
			Dim wstrRow(wintColumns - 1) As String

			' First output the headings
			For wintColumn As Integer = 0 To wintColumns - 1
				wstrRow(wintColumn) = """" & lvwDisplay.Columns(wintColumn).Text.Replace("""", """""") & """"
			Next
			wStream.WriteLine(String.Join(",", wstrRow))

			' Now output all the selected or listed items
			Dim wColItemsToShow As New Collection
			' Exports the selected items when more than one is selected. Otherwise it exports
			' every listed item, so a single selection exports the whole list. These are the same
			' rules cmdActions_DropDownOpening uses for its captions.
			If lvwDisplay.SelectedItems.Count > 1 Then
				For Each wItem As ListViewItem In lvwDisplay.SelectedItems
					wColItemsToShow.Add(wItem)
				Next
			Else
				For Each wItem As ListViewItem In lvwDisplay.Items
					wColItemsToShow.Add(wItem)
				Next
			End If

			For Each wItem As ListViewItem In wColItemsToShow
				For wintColumn As Integer = 0 To wintColumns - 1
					wstrRow(wintColumn) = """" & wItem.SubItems(wintColumn).Text.Replace("""", """""") & """"
				Next
				wStream.WriteLine(String.Join(",", wstrRow))
			Next

			Finally
			wStream.Close()
			End Try

			' And launch it
			ZalvaRen.Utilities.FileOperations.OpenFile(wstrFile)

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraGUIError.CIG022(Ex))
		End Try
	End Sub
#End Region

#Region "Disable/Enable menu items depending on how many items are selected on the list"

	''' <summary>
	''' Captions switch at more than one selected item. The CSV entry stays visible for any list
	''' view; the other four entries are only shown for a CIListView.
	''' </summary>
	Private Sub cmdActions_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActions.DropDownOpening
		Dim wblnIsTypeListView As Boolean

		Try
			' Set the menu set
			If lvwDisplay.SelectedItems.Count > 1 Then
				mnuDisplayGrid.Text = "Display selected items in a grid"
				mnuDisplayChart.Text = "Display selected items on a chart"
				mnuExportExcel.Text = "Export list of selected items to Excel"
				mnuPrint.Text = "Print list of selected items"
				mnuExportCsv.Text = "Export list of selected items to a CSV (comma separated file)"
			Else
				mnuDisplayGrid.Text = "Display in a grid"
				mnuDisplayChart.Text = "Display on a chart"
				mnuExportExcel.Text = "Export list to Excel"
				mnuPrint.Text = "Print list"
				mnuExportCsv.Text = "Export list to a CSV (comma separated file)"
			End If

			' Only display if the underlying list is a type listview (IE contains liveobjects)
			wblnIsTypeListView = TypeOf lvwDisplay Is CIListView
			mnuDisplayGrid.Visible = wblnIsTypeListView
			mnuDisplayChart.Visible = wblnIsTypeListView
			mnuExportExcel.Visible = wblnIsTypeListView
			mnuPrint.Visible = wblnIsTypeListView

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try
	End Sub

#End Region

#Region "Change the filter of the list when we change the filter criteria"

	Private Sub cboFilterCol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterCol.TextChanged
		Try
			' With an empty filter every item is already displayed, so changing the column needs
			' no refilter.
			If mstrFilter <> "" Then
				lvwDisplay.Filter()
			End If

		Catch Ex As Exception
			' Display an error to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try
	End Sub

#End Region

#Region "Show/Hide finalised items code"

	Private Sub cmdShowHideFinalState_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdShowHideFinalState.Click
		Try
			' Only flips the flag and asks for a rebuild; final-state items are not filtered out
			' by this control.
			Me.HideItemsInFinalState = Not Me.HideItemsInFinalState
			RaiseEvent RebuildList()

		Catch Ex As Exception
			' Display the message to the user
			Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))
		End Try
	End Sub

	Public Property HideItemsInFinalState As Boolean
		Get
			Return mblnHideItemsInFinalState
		End Get
		Set(ByVal value As Boolean)
			' The caption names what the next click will do. For example, while items are hidden
			' it reads "Show items in final state".
			mblnHideItemsInFinalState = value

			If mblnHideItemsInFinalState Then
				Me.cmdShowHideFinalState.Text = "Show items in final state"
			Else
				Me.cmdShowHideFinalState.Text = "Hide items in final state"
			End If
		End Set
	End Property

#End Region

#Region "Show rows without a scroll bar (pass through method)"

	Public Property MaximumRowsToShow As Int32
		Get
			Return mMaximumRows
		End Get
		Set(ByVal value As Int32)
			' Only pushed to the list view once it exists; an earlier value is applied by
			' Initialise.
			If mMaximumRows <> value Then
				mMaximumRows = value
				If lvwDisplay IsNot Nothing Then lvwDisplay.MaximumRowsToShow = mMaximumRows
			End If
		End Set
	End Property

	Private Sub lvwDisplay_HeightChangeRequested(ByVal rHeight As Int32) Handles lvwDisplay.HeightChangeRequested
		' Converts the list view's requested height into the height the whole control needs.
		RaiseEvent HeightChangeRequested(CalculateRequiredHeight(rHeight))
	End Sub

#End Region

#Region "Routines to calculate the height required"

	Private Function CalculateRequiredHeight(ByVal rListviewHeight As Int32) As Int32
		' Example: tool strip 25, list 200 and status bar 22 give 247.
		Return FilterToolStrip.Height + rListviewHeight + stbStatus.Height
	End Function

	Public Function GetRequiredHeight() As Int32
		' Relies on Initialise having assigned lvwDisplay.
		Return CalculateRequiredHeight(lvwDisplay.GetRequiredHeight)
	End Function

#End Region

End Class
