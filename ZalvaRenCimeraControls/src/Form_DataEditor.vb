' Shows a batch of Cimera objects of one item type in an editable grid, tracks which cells the
' user changed, and writes the changed rows back one object at a time. Initialise builds a
' DataTable whose column names are the type's field IDs, converts stored strings into
' grid-friendly values, and tags each grid column with its FieldDef, which the parse, reset and
' save code all read back. Each changed cell keeps its pre-edit value in its Tag, and a
' non-Nothing Tag is what marks a change: it drives highlighting, reset, the close prompt and
' which fields are saved. cmdUpdate_Click walks the rows, calls UpdateItem for the changed ones,
' colours and locks each row, and closes the form only after a run that is neither stopped nor
' aborted.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera.Common

Imports ZalvaRen.Cimera.UI

Public Class Form_DataEditor

	''' <summary>
	''' Taken from the first object only and decides whether item or version fields make up the
	''' columns, so every object passed in is expected to share it.
	''' </summary>
	Private mzObjType As CIObject.CIObjectType
	''' <summary>
	''' Item type looked up from the first object's CIType; it supplies field definitions, the
	''' lifecycle for STATUS, the buckets and the context for value parsing.
	''' </summary>
	Private mzItemType As ItemType
	''' <summary>
	''' Filled once in Initialise and reused for the GROUPUSER and GROUPOPTUSER drop-downs and for
	''' every parse of an edited value.
	''' </summary>
	Private mzGroupsAndUsersList As KeyList
	''' <summary>
	''' Set by the Stop button and polled after each row in cmdUpdate_Click, which is how a running
	''' update is interrupted.
	''' </summary>
	Private mblnCancelUpdate As Boolean

#Region " Class Methods for Creating This Form "

	''' <summary>
	''' Opens a non-modal editor; the form is shown only when Initialise returns 0, otherwise it is
	''' disposed without ever appearing.
	''' </summary>
	Public Shared Sub Display(ByVal rzCimeraObjects As CimeraObjects)

		Dim zForm As New Form_DataEditor
		If zForm.Initialise(rzCimeraObjects) = 0 Then
			zForm.Show()
		Else
			zForm.Dispose()
		End If

	End Sub

#End Region

#Region " Initialisation "

	''' <summary>
	''' Returns 0 on success or 8 when the groups-and-users list cannot be loaded; Display relies on
	''' this code to decide whether to show the form.
	''' </summary>
	Public Function Initialise(ByVal rzCimeraObjects As CimeraObjects) As Integer

		LoadLocationAndSize()
		Me.cmdStop.Visible = False

		mzObjType = CType(rzCimeraObjects(1), CIObject).ObjType
		Dim strCIType As String = CType(rzCimeraObjects(1), CIObject).CIType
		mzItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(strCIType)

		' Get list of group users to use when checking for valid user ids
		Dim zErrorInfo As New ErrorInfo
		' Return codes above 4 are treated as errors here, so a code of 4 or below is accepted and
		' loading continues.
		If ItemController.GetGroupsAndUsersList(mzGroupsAndUsersList, zErrorInfo) > 4 Then
			Form_ErrorDisplay.Display(zErrorInfo)
			Return 8
		End If

		' Create simplified fielddef collection
		' These comprise of fields used in update and contains calculated fields used
		Dim zFieldDefs As FieldDefCollection = Nothing
		Dim zDisplayItems As FormDisplayItemCollection = Nothing

		' Version objects take their columns from the version field and display sets, while all
		' other objects use the item's own sets.
		If mzObjType = CIObject.CIObjectType.Version Then
			' A version's fields have no object ID of their own: the item's ID field comes first, as a saved row is found by it.
			zFieldDefs = New FieldDefCollection(New FieldDefCollection From {mzItemType.CIFields(CIObject.FLD_OBJID)}, mzItemType.CIVFields)
			zDisplayItems = mzItemType.CIVDisplayItems
		Else
			zFieldDefs = mzItemType.CIFields
			zDisplayItems = mzItemType.CIDisplayItems
		End If

		' The table is built only for binding; edits are tracked through cell tags rather than
		' through the table's row states.
		Dim zDataTable As New DataTable

		' Load required fields for editing.
		' Editing required fields is not possible
		For Each zFieldDef As FieldDef In zFieldDefs
			' Attachment fields get no column at all, so they are never loaded, edited or
			' saved here.
			If zFieldDef.Format <> FieldDef.FieldFormat.aAttachments Then
				Dim zColumnType As System.Type = Nothing
				' Column type follows the field format, so a date-format field whose FieldType is
				' not Date, DateTime or Time is shown as plain text.
				Select Case zFieldDef.Format
					Case FieldDef.FieldFormat.dDateTime
						If zFieldDef.Type = FieldDef.FieldType.Date _
						 OrElse zFieldDef.Type = FieldDef.FieldType.DateTime _
						 OrElse zFieldDef.Type = FieldDef.FieldType.Time Then
							zColumnType = GetType(System.DateTime)
						Else
							zColumnType = GetType(System.String)
						End If
					Case FieldDef.FieldFormat.sText, FieldDef.FieldFormat.MultiLineText, FieldDef.FieldFormat.rReference, FieldDef.FieldFormat.hHistory, FieldDef.FieldFormat.lSelectionList
						zColumnType = GetType(System.String)
					Case FieldDef.FieldFormat.eInteger
						zColumnType = GetType(System.Int64)
					Case FieldDef.FieldFormat.eFloat
						zColumnType = GetType(System.Double)
					Case FieldDef.FieldFormat.bBoolean
						' Booleans are held as the strings "True" and "False" so that they match
						' the entries of the BOOLEAN value list.
						zColumnType = GetType(System.String)
				End Select

				' Add column to the table
				zDataTable.Columns.Add(zFieldDef.ID, zColumnType)

			End If
		Next

		' Load data
		For Each zCIO As CIObject In rzCimeraObjects
			' Slots for missing or empty fields stay Nothing, which the DataTable stores as
			' DBNull; the conversion code below only runs for non-empty values.
			Dim zData(0 To zDataTable.Columns.Count - 1) As Object
			For index = 0 To zDataTable.Columns.Count - 1
				Dim zDataColumn As DataColumn = zDataTable.Columns(index)
				' Column names are field IDs, so each column finds its FieldDef by name.
				Dim zFielDdef As FieldDef = zFieldDefs(zDataColumn.ColumnName)

				If zCIO.Fields.Exists(zDataColumn.ColumnName) Then
					If zCIO.Fields(zDataColumn.ColumnName).Value <> "" Then
						Select Case zFielDdef.Format
							Case FieldDef.FieldFormat.bBoolean
								' Stored value is converted to a Boolean and back, so it appears
								' as "True" or "False".
								zData(index) = CBool(zCIO.Fields(zDataColumn.ColumnName).Value).ToString
							Case FieldDef.FieldFormat.eInteger
								zData(index) = CLng(zCIO.Fields(zDataColumn.ColumnName).Value)
							Case FieldDef.FieldFormat.eFloat
								zData(index) = CDbl(zCIO.Fields(zDataColumn.ColumnName).Value)
							Case FieldDef.FieldFormat.hHistory
								' Each entry as "date user: text", oldest first.
								Dim lzHistory As New HistoryEntryList(zCIO.Fields(zDataColumn.ColumnName).Value)
								zData(index) = String.Join(vbCrLf, Enumerable.Range(0, lzHistory.Count).Select(Function(lintEntry) lzHistory(lintEntry).OriginalTimestamp.ToDateAndTime(CimeraDateTime.TimeZoneMode.Local).ToString("yyyy-MM-dd HH:mm") & " " & lzHistory(lintEntry).OriginalUserName & ": " & lzHistory(lintEntry).Text))
							Case FieldDef.FieldFormat.rReference
								' References are shown as the cache's display text; parsing on
								' edit and ResetChanges turn them back into stored values.
								zData(index) = gzSession.Cache.ToString(zCIO.Fields(zDataColumn.ColumnName).Value)
							Case Else
								Select Case zFielDdef.Type
									Case FieldDef.FieldType.Date, FieldDef.FieldType.Time
										' Date and Time fields are converted straight with CDate,
										' while DateTime fields go through CimeraDateTime so they
										' show in local time.
										zData(index) = CDate(zCIO.Fields(zDataColumn.ColumnName).Value)
									Case FieldDef.FieldType.DateTime
										' Convert to a date
										zData(index) = New CimeraDateTime(zCIO.Fields(zDataColumn.ColumnName).Value).ToDateAndTime(CimeraDateTime.TimeZoneMode.Local)
									Case Else
										zData(index) = zCIO.Fields(zDataColumn.ColumnName).Value
								End Select
						End Select
					End If
				End If
			Next

			' Add the row to the datatable
			zDataTable.Rows.Add(zData)
		Next
		' Marks every loaded row as unchanged in the table.
		zDataTable.AcceptChanges()

		Me.UltraGrid1.DataSource = zDataTable
		' Cell values are committed to the bound table when the row changes or the grid loses
		' focus.
		Me.UltraGrid1.UpdateMode = UpdateMode.OnRowChangeOrLostFocus

		Me.UltraGrid1.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText

		Me.UltraGrid1.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Extended

		For index = 0 To zDataTable.Columns.Count - 1
			Dim zDataColumn As DataColumn = zDataTable.Columns(index)
			Dim zFieldDef As FieldDef = zFieldDefs(zDataColumn.ColumnName)

			' Associate fielddef with the column
			Dim zColumn As UltraGridColumn = Me.UltraGrid1.DisplayLayout.Bands(0).Columns(index)
			' This FieldDef tag is read by BeforeCellUpdate, UpdateItem, ResetChanges and the save
			' code, so every column must carry it.
			zColumn.Tag = zFieldDef

			' Set column header if there is a display item label text
			If zDisplayItems.Exists(zFieldDef.ID) Then
				zColumn.Header.Caption = zDisplayItems.Item(zFieldDef.ID).DisplayItemLabelTextOrLabelText
			Else
				zColumn.Header.Caption = zFieldDef.Name
			End If

			' Set date formatting
			Select Case zFieldDef.Type
				Case FieldDef.FieldType.DateTime
					zColumn.Format = "G"
					zColumn.MaskInput = "{date} {longtime}"
				Case FieldDef.FieldType.Time
					zColumn.Format = "T"
					zColumn.MaskInput = "{longtime}"
				Case FieldDef.FieldType.LargeText
					zColumn.CellMultiLine = DefaultableBoolean.True
					zColumn.VertScrollBar = True
				Case FieldDef.FieldType.StandardSelectionList, FieldDef.FieldType.BooleanOR
					' Selection lists get their own value list keyed by field ID, starting with a
					' blank entry so the value can be cleared.
					Dim zValueItem As ValueList = Me.UltraGrid1.DisplayLayout.ValueLists.Add(zFieldDef.ID)
					zValueItem.ValueListItems.Add("")
					For Each zValue As String In zFieldDef.GetRangeSelectionList
						zValueItem.ValueListItems.Add(zValue)
					Next
					zColumn.ValueList = zValueItem
				Case FieldDef.FieldType.Boolean
					zColumn.ValueList = GetValueList("BOOLEAN")
				Case FieldDef.FieldType.Group
					zColumn.ValueList = GetValueList("GROUP")
				Case FieldDef.FieldType.LinkTypeUser
					zColumn.ValueList = GetValueList("GROUPUSER")
				Case FieldDef.FieldType.LinkTypeGroup
					zColumn.ValueList = GetValueList("GROUPOPTUSER")
				Case FieldDef.FieldType.User
					zColumn.ValueList = GetValueList("USER")
				Case Else
					' STATUS and BUCKET lists are chosen by field ID rather than FieldType.
					If zFieldDef.ID = CIObject.FLD_STATUS Then zColumn.ValueList = GetValueList("STATUS")
					If zFieldDef.ID = CIObject.FLD_BUCKET Then zColumn.ValueList = GetValueList("BUCKET")
			End Select

			' Set readonly fields
			Dim blnIsReadOnly As Boolean = False
			If zFieldDef.Format = FieldDef.FieldFormat.aAttachments OrElse zFieldDef.Format = FieldDef.FieldFormat.hHistory Then
				blnIsReadOnly = True
			Else
				Select Case zFieldDef.ID
					' These system and version field IDs are always read-only, whatever their
					' FieldDef says.
					Case "FLD:A$CIOBJID", "FLD:O$CITYPE", "FLD:A$CIUPDATED", "FLD:A$CICREATED"
						blnIsReadOnly = True
					Case "FLD:A$CIVCIID", "FLD:A$CIVERSIONCREATED", "FLD:A$CIVERSIONUPDATED"
						blnIsReadOnly = True
					Case Else
				End Select
			End If

			If blnIsReadOnly Then
				' Read-only columns cannot be edited and are shown in brown; CanEditSelectedCells
				' and CanResetChanges test this same setting.
				zColumn.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
				zColumn.CellAppearance.ForeColor = Color.Brown
			End If

		Next

		' Auto width column details
		For Each zColumn As UltraGridColumn In Me.UltraGrid1.DisplayLayout.Bands(0).Columns
			' Columns are sized to the visible rows, then capped at 450 pixels so long text does
			' not make one column very wide.
			zColumn.PerformAutoResize(PerformAutoSizeType.VisibleRows, Infragistics.Win.UltraWinGrid.AutoResizeColumnWidthOptions.All)
			If zColumn.Width > 450 Then
				zColumn.Width = 450
			End If
		Next

		' Allow changes to row height
		Me.UltraGrid1.DisplayLayout.Bands(0).Override.RowSelectors = DefaultableBoolean.True
		' Free row sizing lets each row take its own height, which the minimise and maximise menu
		' items rely on.
		Me.UltraGrid1.DisplayLayout.Bands(0).Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Free

		Return 0
	End Function

#End Region

#Region " Value Lists "

	''' <summary>
	''' Builds each shared value list once per grid and returns the cached one on later calls; the
	''' name is trimmed and upper-cased before lookup, so "group " and "GROUP" give the same list.
	''' </summary>
	Private Function GetValueList(ByVal rstrValueListName As String) As Infragistics.Win.ValueList

		Dim rstrKey As String = rstrValueListName.ToUpper.Trim
		
		If Me.UltraGrid1.DisplayLayout.ValueLists.Exists(rstrKey) Then
			Return Me.UltraGrid1.DisplayLayout.ValueLists.Item(rstrKey)
		End If

		Dim oValueList As Infragistics.Win.ValueList = Me.UltraGrid1.DisplayLayout.ValueLists.Add(rstrKey)

		Select Case rstrKey
		Case "BOOLEAN"
			oValueList.ValueListItems.Add("")
			oValueList.ValueListItems.Add("True")
			oValueList.ValueListItems.Add("False")

		' GROUP lists only workflow groups, GROUPUSER lists only users from the preloaded list,
		' and GROUPOPTUSER lists both, all sorted ascending.
		Case "GROUP", "GROUPUSER", "GROUPOPTUSER"
			oValueList.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending

			If rstrKey = "GROUP" OrElse rstrKey = "GROUPOPTUSER" Then
				For Each oGroup As Group In gzSession.Cache.Groups
					If oGroup.IsWorkflow Then
						oValueList.ValueListItems.Add(oGroup.ToString)
					End If
				Next
			End If

			If rstrKey = "GROUPUSER" OrElse rstrKey = "GROUPOPTUSER" Then
				For Each strUserId As String In mzGroupsAndUsersList
					' User IDs are added as the cache's display text, which is what the cell shows
					' and what is parsed back on edit.
					oValueList.ValueListItems.Add(gzSession.Cache.ToString(strUserId))
				Next
			End If
		Case "USER"
			oValueList.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
			For Each oUser As User In gzSession.Cache.Users
				oValueList.ValueListItems.Add(oUser.FullName)
			Next

		Case "STATUS"
			oValueList.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending

			' Offers every status in the item type's lifecycle, shown by name.
			For Each strStatusId As String In gzSession.Cache.LifeCycles.Item(mzItemType.LifeCycleObjectId).GetAllStatusIDs
				oValueList.ValueListItems.Add(gzSession.Cache.Statuses.Item(strStatusId).Name)
			Next

		Case "BUCKET"
			For Each oBucket As Common.Bucket In gzSession.Cache.Buckets.GetAllBucketsForType(mzItemType.ObjectID)
				oValueList.ValueListItems.Add(oBucket.Name)
			Next

		' An unknown name gives an empty list, which is still cached under that key.
		Case Else

		End Select

		' Set Max drop down
		oValueList.MaxDropDownItems = System.Math.Min(oValueList.ValueListItems.Count, 20)
		Return oValueList
	End Function

#End Region

#Region " Column Filter Handling "

	''' <summary>
	''' Colours a column header green while that column has filter conditions and restores the
	''' default colours when the last condition is removed.
	''' </summary>
	Private Sub UltraGrid1_AfterRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles UltraGrid1.AfterRowFilterChanged
		If e.NewColumnFilter.FilterConditions.Count = 0 Then
			e.Column.Header.Appearance.ResetBackColor()
			e.Column.Header.Appearance.ResetBackColor2()
		Else
			e.Column.Header.Appearance.BackColor = Color.DarkGreen
			e.Column.Header.Appearance.BackColor2 = Color.Green
		End If
	End Sub


#End Region

#Region " Cell Update Handling "

	''' <summary>
	''' Runs before a cell edit is committed: it parses both the new and the current text with the
	''' column's FieldDef so they are compared as stored values, and it records the original value
	''' in the cell Tag the first time a cell changes.
	''' </summary>
	Private Sub UltraGrid1_BeforeCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeCellUpdateEventArgs) Handles UltraGrid1.BeforeCellUpdate

		Dim zNewValue As Object = e.NewValue
		If Not TypeOf e.NewValue Is DBNull Then
			Try
				' A value that cannot be parsed raises an exception; the user sees its message and
				' the edit is cancelled, so the cell keeps its old value.
				zNewValue = DataloadRowValueField.GetFieldValue(e.Cell.Column.Tag, CStr(e.NewValue), gzSession.Cache, mzGroupsAndUsersList, mzItemType)
			Catch ex As Exception
				MsgBox(ex.Message, , "Data Editor")
				e.Cancel = True
				Exit Sub
			End Try
		End If

		Dim zCurrentCellValue As Object = e.Cell.Value
		If Not TypeOf e.Cell.Value Is DBNull Then
			' The current value is parsed the same way, so a display value and its stored form
			' compare as equal.
			zCurrentCellValue = DataloadRowValueField.GetFieldValue(e.Cell.Column.Tag, CStr(e.Cell.Value), gzSession.Cache, mzGroupsAndUsersList, mzItemType)
		End If

		' Check change
		If Not AreValuesEqual(zNewValue, zCurrentCellValue) Then
			' Tag is set only on the first real change, so it keeps the value from before any
			' edits; later edits leave it alone until the value returns to it.
			If e.Cell.Tag Is Nothing Then
				e.Cell.Tag = zCurrentCellValue
				e.Cell.Appearance.BackColor = Color.LightSalmon
			Else
				' Editing a cell back to its original value clears the highlight and the Tag, so
				' the cell no longer counts as changed.
				If AreValuesEqual(zNewValue, e.Cell.Tag) Then
					e.Cell.Appearance.Reset()
					e.Cell.Tag = Nothing
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Values of different runtime types never match, so an Int64 5 and the string "5" compare as
	''' unequal; two DBNulls match; otherwise the string forms are compared.
	''' </summary>
	Private Function AreValuesEqual(ByVal rzVal1 As Object, ByVal rzVal2 As Object) As Boolean

		' Note, it is assumed that the first value is already parsed so is GMT
		' If types are not the same, then values are not the same

		If rzVal1.GetType IsNot rzVal2.GetType Then
			Return False
		End If

		If TypeOf rzVal1 Is System.DBNull Then
			' Both dbnull, therefore equal
			Return True
		Else
			' String comparison is used so that any two parsed values of the same type can be
			' compared without knowing their type.
			If CStr(rzVal1) = CStr(rzVal2) Then
				Return True
			Else
				Return False
			End If
		End If

	End Function

#End Region

#Region " Mouse Handling "

	''' <summary>
	''' Double-clicking a cell opens its editor at once instead of only selecting the cell.
	''' </summary>
	Private Sub UltraGrid1_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles UltraGrid1.DoubleClickCell
		e.Cell.Activate()
		Me.UltraGrid1.PerformAction(UltraGridAction.EnterEditMode)
	End Sub

	Private Sub UltraGrid1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid1.MouseDown
		' Handle selection of ralevent cell when a r/h click is made
		If e.Button = MouseButtons.Right Then
			Dim zCell As Infragistics.Win.UltraWinGrid.UltraGridCell
			' Finds the cell under the pointer so a right-click acts on that cell.
			zCell = CType(Me.UltraGrid1.DisplayLayout.UIElement.ElementFromPoint(New Point(e.X, e.Y)).GetContext(GetType(UltraGridCell)), UltraGridCell)
			If zCell Is Nothing = False Then
				' An existing multi-cell selection is kept when the clicked cell is already part
				' of it, so context-menu actions apply to the whole selection.
				If Not Me.UltraGrid1.Selected.Cells.Contains(zCell) Then
					' No selected cell, therefore select the cell
					Me.UltraGrid1.Selected.Cells.Clear()
					Me.UltraGrid1.Selected.Cells.Add(zCell)
				End If
			End If
		End If
	End Sub

	Private Sub UltraGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UltraGrid1.KeyDown

		' Enter while editing commits the edit and moves to the next cell; Exit Sub stops the
		' second check from moving a second time.
		If e.KeyCode = Keys.Enter AndAlso Me.UltraGrid1.ActiveCell IsNot Nothing AndAlso Me.UltraGrid1.ActiveCell.IsInEditMode Then
			Me.UltraGrid1.PerformAction(UltraGridAction.ExitEditMode)
			Me.UltraGrid1.PerformAction(UltraGridAction.NextCellByTab)
			Exit Sub
		End If

		' toggle edit mode on enter
		If e.KeyCode = Keys.Enter AndAlso Me.UltraGrid1.Selected.Cells.Count = 1 Then
			Me.UltraGrid1.PerformAction(UltraGridAction.NextCellByTab)
		End If

	End Sub


#End Region

#Region " Editing The Controls Contents "

	''' <summary>
	''' Typing a printable character on a single selected cell starts editing and replaces the
	''' cell's text with that character, much like a spreadsheet.
	''' </summary>
	Private Sub UltraGrid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraGrid1.KeyPress

		If Not Char.IsControl(e.KeyChar) Then

			If Me.UltraGrid1.Selected.Cells.Count = 1 Then
				If Not Me.UltraGrid1.ActiveCell.IsInEditMode Then
					If Me.UltraGrid1.ActiveCell.CanEnterEditMode Then
						Me.UltraGrid1.PerformAction(UltraGridAction.EnterEditMode)
						Dim editor As Infragistics.Win.EmbeddableEditorBase = Me.UltraGrid1.ActiveCell.EditorResolved   ' get current editor
						If editor.SupportsSelectableText Then           ' make sure the editor supports selectable text
							editor.SelectionStart = 0                     ' ensures that old text is deselected and insertion point is at beginning
							editor.SelectionLength = editor.TextLength    ' select your text 
							' For masked editor, delete the text
							If TypeOf editor Is Infragistics.Win.EditorWithMask Then
								' Masked editors are only cleared and the key press is not
								' handled, so the keystroke goes on to the editor as normal input.
								editor.SelectedText = String.Empty
							Else
								editor.SelectedText = New String(e.KeyChar, 1)
								' The character has already been written as the selected text, so
								' handling the key stops it being inserted a second time.
								e.Handled = True
							End If
						End If
					End If
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Closing is cancelled when OkToClose returns False, which also covers the Close call at the
	''' end of a successful update.
	''' </summary>
	Private Sub Form_DataEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		If OkToClose() = False Then
			e.Cancel = True
		End If
	End Sub

	''' <summary>
	''' Asks for confirmation only when some cell still has a change tag; rows already saved or
	''' skipped have had their tags cleared.
	''' </summary>
	Private Function OkToClose() As Boolean
		If HasDataBeenChanged() = False Then
			Return True
		Else
			If MsgBox("There are unsaved changes, are you sure you wish to exit?", MsgBoxStyle.YesNo, "Unsaved Changes") = MsgBoxResult.Yes Then
				Return True
			Else
				Return False
			End If
		End If
	End Function


	''' <summary>
	''' Stops at the first changed row, and a row counts as changed if any of its cells has a change
	''' tag.
	''' </summary>
	Private Function HasDataBeenChanged() As Boolean
		For Each zRow As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.UltraGrid1.Rows
			If IsRowChanged(zRow) Then
				Return True
			End If
		Next
		Return False
	End Function

	Private Function IsRowChanged(ByVal rzRow As Infragistics.Win.UltraWinGrid.UltraGridRow) As Boolean
		For Each zCell As Infragistics.Win.UltraWinGrid.UltraGridCell In rzRow.Cells
			If IsCellChanged(zCell) Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' Clears each cell's change tag and highlight so the row no longer counts as changed; the
	''' caller then sets the row's result colour.
	''' </summary>
	Private Sub AcceptChanges(ByVal rzRow As Infragistics.Win.UltraWinGrid.UltraGridRow)

		' 1. This will mark the rows values as old values
		' 2. This will reset the appearance of the row

		For Each zCell As Infragistics.Win.UltraWinGrid.UltraGridCell In rzRow.Cells
			zCell.Tag = Nothing
			zCell.Appearance.ResetBackColor()
		Next

	End Sub

#End Region

#Region " Saving Changes "

	Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
		mblnCancelUpdate = True
	End Sub

	''' <summary>
	''' Saves changed rows one at a time in grid order, showing each in turn, and colours each
	''' processed row: green when updated, salmon when skipped after an error, grey when unchanged.
	''' </summary>
	Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click

		If HasDataBeenChanged() = False Then
			MsgBox("No changes made", , "Data Editor")
			Exit Sub
		End If

		' Remove all current column filters
		RemoveAllColumnFilters()

		' Handle the form display, during the update, changed rows will be shown.
		' Row background is changed (salmon = error, Green =updated, grey = no change)
		' Cancel button is enabled to allow interruption of upload
		Me.cmdUpdate.Enabled = False
		Me.cmdStop.Visible = True
		mblnCancelUpdate = False

		Try

			For Each zRow As Infragistics.Win.UltraWinGrid.UltraGridRow In Me.UltraGrid1.Rows
				' Rows locked by an earlier run are skipped, so pressing Update again only handles
				' rows that were not processed yet.
				If zRow.Activation <> Activation.NoEdit Then
					If IsRowChanged(zRow) Then
						' Select all columns in the row
						' Scroll row into view
						SelectAllCellsInRow(zRow)
						Me.UltraGrid1.ActiveRowScrollRegion.ScrollRowIntoView(zRow)

						' Attempt to update the item
						Select Case UpdateItem(zRow)
							Case 1
								' Error encountered, request user to continue
								Dim zAns As MsgBoxResult = MsgBox("Do you wish to ignore this error and continue processing any remaining changes?", MsgBoxStyle.YesNo, "Data Editor")
								If zAns = MsgBoxResult.Yes Then
									' When the user chooses to continue, the failed row's tags are
									' cleared, so the skipped row no longer counts as changed.
									AcceptChanges(zRow)
									zRow.CellAppearance.BackColor = Color.LightSalmon
								Else
									Exit Sub
								End If
							Case 2
								Exit Sub
							Case Else
								' No error, update row
								AcceptChanges(zRow)
								zRow.CellAppearance.BackColor = Color.LightGreen
						End Select
					Else
						' No change therefore row colour change to grey
						zRow.CellAppearance.BackColor = Color.LightGray
					End If

					' No longer allow row to be changed, can undo changes by single cell, row or data change actions
					' Further changes can not be made, all active row sources are removed.
					zRow.Activation = Activation.NoEdit
				End If

				' Lets the window repaint and handle a Stop click between rows; a stop leaves the
				' form open because Close is not reached.
				Application.DoEvents()
				If mblnCancelUpdate Then
					Exit Sub
				End If
			Next

		Finally
			' Runs on every exit, including a stop or an abort, so the Update button always comes
			' back and the Stop button is hidden again.
			Me.cmdUpdate.Enabled = True
			Me.cmdStop.Visible = False
		End Try
		' Reached only when every row was processed; this fires FormClosing, which finds no tags
		' left on processed rows.
		Me.Close()

	End Sub

	''' <summary>
	''' Fetches the object by the row's ID, writes only the changed cells into it, and saves it;
	''' returns 0 on success, 1 when fetching failed with a code above 4, and 2 when saving failed
	''' with a code above 4.
	''' </summary>
	Private Function UpdateItem(ByVal rzRow As Infragistics.Win.UltraWinGrid.UltraGridRow) As Integer

		' Request the CIO for allows for efficient update
		' Rules are ignored. While item preloading could be done first this is not required
		' Content is good enough
		' Pull out required CIO fields

		Dim strCIObjId As String = rzRow.Cells("FLD:A$CIOBJID").Text
		Dim zCIO As CIObject = Nothing

		Dim zErrorInfo As New ErrorInfo
		' A fetch with a code from 1 to 4 shows its messages but the update still goes ahead.
		Dim iRC = gzSession.GetCIForUpdate(strCIObjId, zCIO, zErrorInfo, ge_CIDetail.Minimum, False, True, Nothing)
		If iRC > 0 Then
			Form_ErrorDisplay.Display(zErrorInfo)
			If zErrorInfo.RC > 4 Then
				Return 1
			End If
		End If

		' Update CIO with the changed by change
		For Each cell As Infragistics.Win.UltraWinGrid.UltraGridCell In rzRow.Cells
			If IsCellChanged(cell) Then
				Dim zFieldDef As FieldDef = cell.Column.Tag
				' Changed cells are parsed from their display text with the column's FieldDef, the
				' same parse that BeforeCellUpdate used to accept the edit.
				zCIO.Fields(zFieldDef.ID).Value = DataloadRowValueField.GetFieldValue(zFieldDef, cell.Text, gzSession.Cache, mzGroupsAndUsersList, mzItemType)
			End If
		Next

		' Update the CIO
		zErrorInfo = New ErrorInfo
		' Codes from 1 to 4 show their messages but still count as success, so the row turns
		' green.
		iRC = gzSession.UpdateCI(zCIO, Nothing, zErrorInfo)
		If iRC > 0 Then
			Form_ErrorDisplay.Display(zErrorInfo)
			If iRC > 4 Then
				Return 2
			End If
		End If

		Return 0

	End Function

#End Region

#Region " Cell Context Menu "

	''' <summary>
	''' Attaches the context menu only while the pointer is over a cell, so right-clicking headers
	''' or empty space opens no menu; if no element is found, the setting is left as it was.
	''' </summary>
	Private Sub ContextMenuStrip1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UltraGrid1.MouseMove
		Dim zElement As UIElement = Me.UltraGrid1.DisplayLayout.UIElement.ElementFromPoint(New Point(e.X, e.Y))
		If zElement Is Nothing = False Then
			Dim zCell As UltraGridCell = CType(zElement.GetContext(GetType(UltraGridCell)), UltraGridCell)
			If zCell Is Nothing Then
				Me.UltraGrid1.ContextMenuStrip = Nothing
			Else
				Me.UltraGrid1.ContextMenuStrip = Me.ContextMenuStrip1
			End If
		End If
	End Sub

	''' <summary>
	''' Enables each context-menu item for the current selection each time the menu opens.
	''' </summary>
	Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

		Me.CopyToolStripMenuItem.Enabled = CanCopy()
		Me.PasteToolStripMenuItem.Enabled = CanPaste()
		Me.CutToolStripMenuItem.Enabled = CanCut()
		Me.ResetChangesToolStripMenuItem.Enabled = CanResetChanges()

	End Sub

	Private Function CanCut() As Boolean
		If Me.UltraGrid1.Selected.Cells.Count = 0 Then Return False
		Return CanEditSelectedCells()
	End Function

	Private Function CanPaste() As Boolean
		If Me.UltraGrid1.Selected.Cells.Count = 0 Then Return False
		If Clipboard.ContainsData(DataFormats.Text) = False Then Return False
		Return CanEditSelectedCells()
	End Function

	''' <summary>
	''' Every selected cell must have both an editable column and an editable row, so a single
	''' read-only or already-saved cell disables Cut and Paste for the whole selection.
	''' </summary>
	Private Function CanEditSelectedCells() As Boolean
		For Each zCell As UltraGridCell In Me.UltraGrid1.Selected.Cells
			If zCell.Column.CellActivation = Activation.NoEdit OrElse zCell.Row.Activation = Activation.NoEdit Then
				Return False
			End If
		Next
		Return True
	End Function

	Private Function CanCopy() As Boolean
		If Me.UltraGrid1.Selected.Cells.Count = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' True if at least one selected cell has a change tag and sits in an editable column of an
	''' editable row.
	''' </summary>
	Private Function CanResetChanges() As Boolean
		If Me.UltraGrid1.Selected.Cells.Count = 0 Then
			Return False
		Else
			For Each zCell As UltraGridCell In Me.UltraGrid1.Selected.Cells
				If zCell.Tag Is Nothing = False Then
					If zCell.Column.CellActivation = Activation.AllowEdit AndAlso zCell.Row.Activation = Activation.AllowEdit Then
						Return True
					End If
				End If
			Next
			Return False
		End If
	End Function

	''' <summary>
	''' Each of these handlers serves both the context-menu item and the matching Edit-menu item.
	''' </summary>
	Private Sub Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click, PasteToolStripMenuItem1.Click
		Paste()
	End Sub

	Private Sub Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, CopyToolStripMenuItem1.Click
		Copy()
	End Sub

	Private Sub Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click, CutToolStripMenuItem1.Click
		Cut()
	End Sub

	Private Sub ResetChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetChangesToolStripMenuItem.Click, ResetToolStripMenuItem.Click
		For Each zCell As UltraGridCell In Me.UltraGrid1.Selected.Cells
			ResetChanges(zCell)
		Next
	End Sub

	Private Sub ResetChanges(ByVal rzRow As UltraGridRow)
		For Each zCell As UltraGridCell In rzRow.Cells
			ResetChanges(zCell)
		Next
	End Sub

	''' <summary>
	''' Writes the recorded original value back into the cell; this method does not clear the Tag,
	''' which happens in BeforeCellUpdate when the restored value matches it.
	''' </summary>
	Private Sub ResetChanges(ByVal rzCell As UltraGridCell)
		If rzCell.Tag Is Nothing = False Then
			' Reference tags hold the parsed stored value, so they are turned back into display
			' text before being written to the cell.
			If Not TypeOf rzCell.Tag Is DBNull AndAlso CType(rzCell.Column.Tag, FieldDef).Format = FieldDef.FieldFormat.rReference Then
				rzCell.Value = gzSession.Cache.ToString(DirectCast(rzCell.Tag, String))
			Else
				rzCell.Value = rzCell.Tag
			End If
		End If
	End Sub

	''' <summary>
	''' A cell counts as changed exactly when BeforeCellUpdate has left an original value in its
	''' Tag.
	''' </summary>
	Private Function IsCellChanged(ByVal rzCell As UltraGridCell) As Boolean
		If rzCell.Tag Is Nothing Then Return False Else Return True
	End Function

#End Region

#Region " Cut Copy Paste "

	Private Sub Cut()
		Me.UltraGrid1.PerformAction(UltraGridAction.Cut)
	End Sub

	Private Sub Copy()
		Me.UltraGrid1.PerformAction(UltraGridAction.Copy)
	End Sub

	Private Sub Paste()
		Me.UltraGrid1.PerformAction(UltraGridAction.Paste)
	End Sub

#End Region

#Region " Data Menu "

	Private Sub RemoveAllColumnFiltersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAllColumnFiltersToolStripMenuItem.Click
		RemoveAllColumnFilters()
	End Sub

	''' <summary>
	''' Clears every column's filter conditions and also resets the green header colours set in
	''' AfterRowFilterChanged.
	''' </summary>
	Private Sub RemoveAllColumnFilters()
		For Each zColumnFilter As ColumnFilter In Me.UltraGrid1.DisplayLayout.Bands(0).ColumnFilters
			zColumnFilter.ClearFilterConditions()
			zColumnFilter.Column.Header.Appearance.ResetBackColor()
			zColumnFilter.Column.Header.Appearance.ResetBackColor2()
		Next
	End Sub

	Private Sub MinimiseRowHeightToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MinimiseRowHeightToolStripMenuItem.Click
		For Each zRow As UltraGridRow In Me.UltraGrid1.Rows
			zRow.Height = 1
		Next
	End Sub

	Private Sub MaximiseRowHeightToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaximiseAllRowsToolStripMenuItem.Click
		For Each zRow As UltraGridRow In Me.UltraGrid1.Rows
			' Sizes each row to fit its content, which undoes the minimise action.
			zRow.PerformAutoSize()
		Next
	End Sub
#End Region

#Region " Menu Handling "

	Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
		Me.Close()
	End Sub

	Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click

		' Sized for every cell in band 0; for example, 3 rows by 4 columns gives 12 slots, filled
		' row by row.
		Dim zCells(0 To Me.UltraGrid1.Rows.Count * Me.UltraGrid1.DisplayLayout.Bands(0).Columns.Count - 1) As UltraGridCell
		Dim index As Integer = 0
		For Each zRow As UltraGridRow In Me.UltraGrid1.Rows
			For Each zCell As UltraGridCell In zRow.Cells
				zCells(index) = zCell
				index += 1
			Next
		Next

		' Adds to the current selection rather than replacing it.
		Me.UltraGrid1.Selected.Cells.AddRange(zCells)

	End Sub

	''' <summary>
	''' Replaces the selection with just this row's cells, so the user sees which row is being
	''' saved.
	''' </summary>
	Private Sub SelectAllCellsInRow(ByVal rzRow As UltraGridRow)
		Dim zCells(0 To rzRow.Cells.Count - 1) As UltraGridCell
		Dim index As Integer = 0
		For Each zCell As UltraGridCell In rzRow.Cells
			zCells(index) = zCell
			index += 1
		Next
		Me.UltraGrid1.Selected.Cells.Clear()
		Me.UltraGrid1.Selected.Cells.AddRange(zCells)
	End Sub


	''' <summary>
	''' Restores the original value of every changed cell in every row.
	''' </summary>
	Private Sub ResetAllCellsclearChangeToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetAllCellsclearChangeToolStripMenuItem.Click
		For Each zRow As UltraGridRow In Me.UltraGrid1.Rows
			ResetChanges(zRow)
		Next
	End Sub

	Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
		Me.UltraGrid1.PerformAction(UltraGridAction.Undo)
	End Sub

	Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
		Me.UltraGrid1.PerformAction(UltraGridAction.Redo)
	End Sub

	''' <summary>
	''' Enables each Edit-menu item with the same checks the context menu uses.
	''' </summary>
	Private Sub EditToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.DropDownOpening
		Me.CopyToolStripMenuItem1.Enabled = CanCopy()
		Me.PasteToolStripMenuItem1.Enabled = CanPaste()
		Me.CutToolStripMenuItem1.Enabled = CanCut()
		Me.ResetToolStripMenuItem.Enabled = CanResetChanges()
	End Sub
#End Region

End Class
