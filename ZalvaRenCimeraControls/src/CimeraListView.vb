Option Explicit On
Option Strict On
Option Infer Off
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Controls.CimeraCommonFunctions
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI

Partial Public Class CimeraListView

    Private mintColSorted As Integer
    ' We need to track this separately in order to handle event procedures sending
    ' messages back and forth.

    Private mzColumns As CimeraColumnCollection
    Private mzListViewItems As CimeraListViewItemCollection
    Private mstrFilterColumn As String

    Private mblnIsSortOnColumnClickEnabled As Boolean = True

    ' For saving/restoring the column order
    Private mstrColOrderSettingKey As String
    ''' <summary>
    ''' Holds column IDs in the current display order, and is Nothing while tracking is off.
    ''' </summary>
    Private mzOrderedColList As Strings

    ''' <summary>
    ''' Zero or less means there is no row cap.
    ''' </summary>
    Private mMaximumRows As Integer = 0

    Private mintX As Integer, mintY As Integer
    Private mzButton As MouseButtons           ' Keep track if the mouse was pressed or double clicked.
    Private meSorting As SortOrder = SortOrder.Ascending
    Private mzComparer As System.Collections.IComparer

#Region "Events"
    Public Enum eMoveItemDirection
        Up
        Down
    End Enum

    Public Event ColumnsDefined(rstrFilterColumnID As String, rstrFilterTextKey As String)
    Public Event SingleClick()
    Public Event DoubleClicked()
    Public Event KeyDown_CTRL_C()
    Public Event KeyDown_CTRL_V()
    Public Event KeyDown_CTRL_X()
    Public Event KeyDown_DEL()
    Public Event FilterComplete()
    Public Event SingleItemInList(ByRef rlviItem As ListViewItem)
    Public Event FilterItem(ByRef rlviItem As ListViewItem, ByRef rblnDisplay As Boolean)
    Public Event HeightChangeRequested(rHeight As Integer)
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Initialize()
    End Sub

#Region "Initialize"
    Private Sub Initialize()
        '--------------------------------------------------------
        ' This routine initializes listview specifics 
        '--------------------------------------------------------

        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)

        ' Set the EnableNotifyMessage control style so that ListView can read messages from it's
        ' internal header.
        SetStyle(ControlStyles.EnableNotifyMessage, True)

        Font = CimeraGlobal.CimeraDefaultFont

        mzColumns = New CimeraColumnCollection(Me)
        ' Mono's ListView draws the columns of its own collection (field "columns"), which a second
        ' collection does not share as it does on Windows: there it is pointed at this one.
        Dim lzMonoColumns As Reflection.FieldInfo = GetType(ListView).GetField("columns", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If lzMonoColumns IsNot Nothing Then lzMonoColumns.SetValue(Me, mzColumns)

        View = View.Details
        ' The base ordering stays off, so rows are ordered only by ListViewItemSorter.
        MyBase.Sorting = SortOrder.None
        mzComparer = New CimeraListViewSorter()
        ListViewItemSorter = mzComparer

        mintColSorted = 0

    End Sub
#End Region

    Friend Sub Filter()
        ' Usage:  Filters based on your filter criteria.

        Dim mintTotCount As Integer
        Dim mintItemCount As Integer
        Dim mlviItem As ListViewItem
        Dim mblnDisplay As Boolean

        Try


            ' The list is not redrawn while it fills (hiding it instead loses its header under Mono).
            BeginUpdate()

            CimeraGlobal.SetCursorBusy()

            Items.Clear()

            ' Remove the sorter so the list won't try to keep itself sorted as items are added.  Sorting items can be a
            ' slow process.
            ListViewItemSorter = Nothing

            ' With no master list, the display is left empty.
            If mzListViewItems IsNot Nothing Then
                mintTotCount = mzListViewItems.Count

                ' mzListViewItems is indexed from 1.
                For mintItemCount = 1 To mintTotCount
                    mlviItem = mzListViewItems.Item(mintItemCount)
                    mblnDisplay = True

                    ' Handlers may clear mblnDisplay to hide the row. It starts True, so with no
                    ' handler every row is shown.
                    RaiseEvent FilterItem(mlviItem, mblnDisplay)

                    If mblnDisplay Then
                        ' A failed add shows the error and stops the loop. Rows added before it
                        ' stay and are still sorted below.
                        Try ' It is possible to attempt to add same item twice
                            '   when caller is moving system between two separation sets.
                            Items.Add(mlviItem)
                        Catch ex As Exception
                            Form_ErrorDisplay.Display(CIG017(mlviItem))
                            Exit For
                        End Try
                    End If
                Next
            End If

            ' Put the sorter back.  This will automatically sort the items.  The fast items.add method does not work
            ' when you have an items sorter.
            ListViewItemSorter = mzComparer

            Sort()
        Finally
            ' This runs even when an exception escapes, so the control is not left frozen and the
            ' cursor is not left busy.
            EndUpdate()
            CimeraGlobal.SetCursorNotBusy()
        End Try

        ' Raised only when exactly one row passes the filter, and only after visibility is
        ' restored.
        If Items.Count = 1 Then
            RaiseEvent SingleItemInList(Items(0))
        End If


        RaiseEvent FilterComplete()

    End Sub

    Public Sub ResizeColumnsToFit()

        ' Layout waits while the columns are sized (hiding the list instead loses its header under Mono).
        SuspendLayout()
        For Each mclhHeader As ColumnHeader In Columns

            ' Size the column to match subitems.
            mclhHeader.Width = -1

            ' A width of -1 sizes the column to its widest cell, and the header text plus 15
            ' pixels is then the minimum. Example: a header measuring 60.4 pixels gives 75.4, so a
            ' column that its cells sized to 50 is widened to 75.
            ' The text is measured without the list's handle: made before its form's, it loses its header under Mono.
            Dim mFloatColWidth As Single = TextRenderer.MeasureText(mclhHeader.Text, CimeraGlobal.CimeraDefaultFont).Width + 15
            If mclhHeader.Width < mFloatColWidth Then
                mclhHeader.Width = CInt(mFloatColWidth)
            End If
        Next
        ResumeLayout()
        CalculateRequiredHeight()
    End Sub
    Public Property MaximumRowsToShow As Integer
        Get
            Return mMaximumRows
        End Get
        Set(value As Integer)
            ' We need a more efficient way to let the main caller know that the hight of the window has changed.
            ' Maybe as part of a resize routine instead of an event being raised here.
            If (mMaximumRows <> value) Then
                mMaximumRows = value
                CalculateRequiredHeight()
            End If
        End Set
    End Property
    Private Sub CalculateRequiredHeight()
        Dim mintCurrentHeight As Integer = GetRequiredHeight()
        ' The control does not resize itself; the handler decides what to do.
        If (Height <> mintCurrentHeight) Then
            RaiseEvent HeightChangeRequested(mintCurrentHeight)
        End If
    End Sub
    Public Function GetRequiredHeight() As Integer
        ' This is a function to discover the required height for a control.  The results will be automatically used to call a height change request
        ' if the window should grow or shrink based on the number of rows to display.
        ' Required height is determined by the number of items and maximum rows to show.
        '   Number of items is available in items.count.
        '   Maximum rows to show is set with maximumrowstoshow, with a default of 0 = no maximum.  
        '   The listview line is 17 pixels by itself.
        '   Base size of 24 pixels with a header and 0 rows.
        '   Extra 24 pixels with a scroll bar showing.
        Dim mintNumItemstoShow As Integer = Items.Count
        ' 0 or less indicates no maximum rows determined.
        If mMaximumRows > 0 Then
            ' Values of zero or less leave the count uncapped.
            mintNumItemstoShow = Math.Min(mintNumItemstoShow, MaximumRowsToShow)
        End If
        ' Both 24-pixel allowances are always added, whether or not a scroll bar shows. Example:
        ' 12 items with MaximumRowsToShow at 5 gives 24 + 85 + 24 = 133, and an empty list gives
        ' 48.
        Return 24 + (17 * mintNumItemstoShow) + 24
    End Function

    ''' <summary>
    ''' The height the list needs to show the given number of rows, by the rule GetRequiredHeight
    ''' uses for the rows it holds.
    ''' </summary>
    Public Function DisplaySpecificNumberofRows(ByVal rintRows As Integer) As Integer
        Return 24 + (17 * rintRows) + 24
    End Function


    Private Sub ListView_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Try

            ' DoubleClick carries no position or button, so both are kept from the last MouseDown.
            mintX = e.X
            mintY = e.Y
            mzButton = e.Button

        Catch ex As Exception
            Form_ErrorDisplay.Display(CIM001(ex))

        End Try

    End Sub

    Private Sub CimeraListView_DoubleClick(sender As Object, e As System.EventArgs) Handles Me.DoubleClick
        Dim mblnHandled As Boolean
        Try

            ' Only a left double click acts.
            If mzButton = MouseButtons.Left Then

                ' Return which item is clicked on
                GetItemAt(mintX, mintY)


                ' Counted on as a toggle for showing the menu.
                ' Sometimes it gets turned off in case where the menu should not appear.
                mblnHandled = False

                ' Check if a context menu has assigned the default action.
                If ContextMenuStrip IsNot Nothing Then
                    ' mblnHandled is reset before each call, so DoubleClicked is raised unless the
                    ' menu's default action sets it.
                    ContextMenuStrip.DefaultAction(SelectedItems, mblnHandled)
                End If

                ' If there is no default action, then do standard double click event.
                If Not mblnHandled Then
                    RaiseEvent DoubleClicked()
                End If
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

#Region "Column Moving"
    Protected Sub TurnOnColumnTracking(rstrColOrderUniqueID As String)
        ' This procedure will create a setting key.  That key can be used on a class level
        ' using a given form + control id to get and set the current order of the columns.

        ' Note: the formid will be looked up by the actual settings management, the
        ' calling program only has to provided a unique identifier for the control

        ' Example usage:
        ' TurnOnColumnTracking ("caseid") would use the key "listviewcols_caseid"

        Dim mstrColList As String
        Dim mzCurList As Strings

        Try

            ' An empty ID leaves tracking off, and ColumnReordered then saves nothing.
            If rstrColOrderUniqueID = "" Then Exit Sub

            mstrColOrderSettingKey = "listviewcols_" & rstrColOrderUniqueID


            ' An empty setting means no order has been saved yet for this key.
            mstrColList = Settings_GetString(mstrColOrderSettingKey, "")

            'set the current list of columns in order.
            If mstrColList = "" Then
                ' first time we set this up.  We want to map what the existing order is
                mzOrderedColList = New Strings
                For Each mclhHeader As CimeraColumnHeader In Columns
                    mzOrderedColList.Add(mclhHeader.ID)
                Next

            Else
                ' We have to move the columns into order that was saved, that may mean hiding
                ' Columns that are no longer being displayed
                mzCurList = New Strings(mstrColList)  ' the prior order
                mzOrderedColList = New Strings        ' The new one, that may be different from the prior

                Dim mintCurrentPosition As Integer = 0
                Dim mstrKey As String
                ' Saved IDs with no matching column are skipped, so removed columns drop out of
                ' the saved order.
                For Each mstrKey In mzCurList
                    For Each mclhHeader As CimeraColumnHeader In Columns
                        If mclhHeader.ID = mstrKey Then
                            mclhHeader.DisplayIndex = mintCurrentPosition
                            mintCurrentPosition += 1
                            mzOrderedColList.Add(mclhHeader.ID)
                        End If
                    Next
                Next
                ' anything else becomes new and natural at the end of the list...
                ' for setting purposes, we should update the list to have the natural order.
                For Each mclhHeader As CimeraColumnHeader In Columns
                    If Not mzOrderedColList.Exists(mclhHeader.ID) Then
                        mclhHeader.DisplayIndex = mintCurrentPosition
                        mintCurrentPosition += 1
                        mzOrderedColList.Add(mclhHeader.ID)
                    End If
                Next

            End If

        Catch ex As Exception
            mstrColOrderSettingKey = ""
            mzOrderedColList = Nothing
        End Try
    End Sub

    Private Sub CimeraListview_ColumnReordered(sender As Object, e As System.Windows.Forms.ColumnReorderedEventArgs) Handles MyBase.ColumnReordered
        Try

            If mzOrderedColList IsNot Nothing Then
                ' The list holds column IDs in display order, so moving one entry from the old to
                ' the new display index keeps it in step. Example: A,B,C with A dragged from 0 to
                ' 2 removes A to give B,C, then inserts it at 2 to give B,C,A.
                Dim mstrColID As String = CStr(mzOrderedColList.Item(e.OldDisplayIndex))

                mzOrderedColList.RemoveAt(e.OldDisplayIndex)
                mzOrderedColList.Insert(e.NewDisplayIndex, mstrColID)

                ' The saved text is read back through New Strings(String) in TurnOnColumnTracking,
                ' so Strings.ToString and that constructor must keep the same format.
                Settings_SetString(mstrColOrderSettingKey, mzOrderedColList.ToString)
            End If

        Catch ex As Exception
            ' Any failure turns tracking off for this control until TurnOnColumnTracking is called
            ' again.
            mstrColOrderSettingKey = ""
            mzOrderedColList = Nothing
        End Try
    End Sub
#End Region

    Protected Overrides Sub OnNotifyMessage(m As Message)
        ' Notify messages with this number are dropped here, and every other notify message
        ' reaches the base handler.
        If m.Msg <> &H14 Then
            MyBase.OnNotifyMessage(m)
        End If
    End Sub

    Private mblnSelectionIndexChanging As Boolean
    ''' <summary>
    ''' The base method is not called, so SelectedIndexChanged is held back here and raised from
    ''' OnKeyUp or OnMouseUp once the key or button is released.
    ''' </summary>
    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        mblnSelectionIndexChanging = True
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' We want to trap here if they press the CTRL-C and handle it directly.
        Try

            ' Delete is only reported when Ctrl is not held, so Ctrl+Delete raises nothing.
            If e.Control Then

                'Default copy command is CTRL-C
                If e.KeyCode = Keys.C Then

                    'Give the parent control everything selected on the list view
                    RaiseEvent KeyDown_CTRL_C()
                    e.Handled = True

                ElseIf e.KeyCode = Keys.V Then
                    RaiseEvent KeyDown_CTRL_V()
                    e.Handled = True
                ElseIf e.KeyCode = Keys.X Then
                    RaiseEvent KeyDown_CTRL_X()
                    e.Handled = True
                End If

            ElseIf e.KeyCode = Keys.Delete Then
                RaiseEvent KeyDown_DEL()
                e.Handled = True
            End If

            ' The base is still called after e.Handled is set, so KeyDown handlers still see these
            ' keys.
            MyBase.OnKeyDown(e)
        Catch mexception As Exception
            Form_ErrorDisplay.Display(CIM001(mexception))
        End Try
    End Sub


    Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
        ' CTRL-A selects all items in a multiselect list.
        ' A selection change noted in OnSelectedIndexChanged is passed on here,
        ' once the key is released.
        Try

            ' Ctrl+A selects all only in a multiselect list.
            If MultiSelect Then
                If e.Control Then
                    If e.KeyCode = Keys.A Then
                        SelectAll()
                        e.Handled = True
                    End If
                End If
            End If

            If mblnSelectionIndexChanging Then
                mblnSelectionIndexChanging = False
                MyBase.OnSelectedIndexChanged(System.EventArgs.Empty)
            End If

            MyBase.OnKeyUp(e)

        Catch mexception As Exception
            Form_ErrorDisplay.Display(CIM001(mexception))
        End Try

    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        Try
            If mblnSelectionIndexChanging Then
                mblnSelectionIndexChanging = False
                MyBase.OnSelectedIndexChanged(System.EventArgs.Empty)
            End If
            MyBase.OnMouseUp(e)
        Catch mexception As Exception
            Form_ErrorDisplay.Display(CIM001(mexception))
        End Try

    End Sub

    Public Sub SelectAll()
        ' This routine selects all items in the lstview.

        Dim mlviItem As ListViewItem

        For Each mlviItem In Items
            mlviItem.Selected = True
        Next

    End Sub

    Public Sub UnSelectAll()
        ' This routine unselects all items in the lstview.

        Dim mlviItem As ListViewItem

        For Each mlviItem In Items
            mlviItem.Selected = False
        Next

    End Sub

    Public Sub CheckAll()
        ' This routine checks all items in the lstview.

        Dim mlviItem As ListViewItem

        For Each mlviItem In Items
            mlviItem.Checked = True
        Next

    End Sub

    Public Sub CheckAllSelected()
        ' This routine checks all selected items in the lstview.

        Dim mlviItem As ListViewItem

        For Each mlviItem In SelectedItems
            mlviItem.Checked = True
        Next

    End Sub

    Public Sub UnCheckAll()
        ' This routine unchecks all items in the lstview.

        Dim mlviItem As ListViewItem

        For Each mlviItem In Items
            mlviItem.Checked = False
        Next

    End Sub

    Public Property AllItems As CimeraListViewItemCollection
        Get
            Return mzListViewItems
        End Get
        Set(value As CimeraListViewItemCollection)
            mzListViewItems = value
        End Set
    End Property

    Public ReadOnly Property Columns As CimeraColumnCollection
        Get
            Return mzColumns
        End Get
    End Property

    Public Property IsSortOnColumnClickEnabled As Boolean
        Get
            Return mblnIsSortOnColumnClickEnabled
        End Get
        Set(value As Boolean)
            mblnIsSortOnColumnClickEnabled = value
        End Set
    End Property

    <Category("Behavior")>
    <Browsable(True)>
    Public Shadows Property ContextMenuStrip As CimeraListViewContextMenu
        ' We implement our own context menu property here so that we have an easy time
        ' implementing event signals and working with the control within the designer.

        Get
            If MyBase.ContextMenuStrip Is Nothing Then Return Nothing
            Return DirectCast(MyBase.ContextMenuStrip, CimeraListViewContextMenu)
        End Get

        Set(ByVal value As CimeraListViewContextMenu)

            If value Is Nothing Then
                If MyBase.ContextMenuStrip IsNot Nothing Then
                    RemoveHandler MyBase.ContextMenuStrip.Opening, AddressOf ContextMenuPopup
                End If
            Else
                ' Opening rebuilds the menu from the current selection each time.
                AddHandler value.Opening, AddressOf ContextMenuPopup
            End If
            MyBase.ContextMenuStrip = value

        End Set
    End Property

    Private Sub ContextMenuPopup(sender As Object, e As CancelEventArgs)
        Try
            ContextMenuStrip.BuildMenu(SelectedItems)

            ' Opening is cancelled when no item is visible, so an empty menu never shows.
            e.Cancel = Not ContextMenuStrip.HasVisibleItems
        Catch ex As Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    Protected Sub SetFilterColumn(rstrColumnID As String,
                                  rstrFilterTextKey As String
                                  )

        mstrFilterColumn = rstrColumnID

        RaiseEvent ColumnsDefined(rstrColumnID, rstrFilterTextKey)

    End Sub
    Protected Sub RebuildFromAllItems()

        ' rebuild all items using filter and cause resize based on filter
        Filter()
        ResizeColumnsToFit()

    End Sub

#Region "Sorting routines"

    Private Sub ListView_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles Me.ColumnClick


        Try
            If Not IsSortOnColumnClickEnabled Then
                Return
            End If

            ' Clicking the sorted column flips its order, and a new column starts ascending.
            If mintColSorted = e.Column Then
                ' Toggle if we are trying to sort what is already sorted.

                If meSorting = SortOrder.Ascending Then
                    meSorting = SortOrder.Descending

                ElseIf meSorting = SortOrder.Descending Then

                    meSorting = SortOrder.Ascending
                End If
            Else
                mintColSorted = e.Column
                meSorting = SortOrder.Ascending

            End If
            ' With Sorting at None, a click on the same column neither toggles nor sorts.
            If meSorting <> SortOrder.None Then Sort()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' This hides the base Sorting property, which stays None. The value is only stored here.
    ''' </summary>
    Public Property Sorting As SortOrder
        Get
            Return meSorting
        End Get
        Set(value As SortOrder)
            meSorting = value
        End Set
    End Property
    Public Property SortedColumn As Integer
        Get
            Return mintColSorted
        End Get
        Set(value As Integer)
            mintColSorted = value
        End Set
    End Property


#End Region

    Public ReadOnly Property FilterColumn As String
        Get
            Return mstrFilterColumn
        End Get
    End Property

    Protected Function AddItem(rlviToAdd As ListViewItem, rstrKey As String) As Boolean

        ' AllItems contains ALL items, in a similar manner
        ' to a simple list.  We will update filtering on a specific item that should get added


        Dim mblnDisplayed As Boolean = False

        ' add the item to the list
        AllItems.Add(rlviToAdd, rstrKey)

        ' AllItems always gets the item, but the display only gets it when it passes the filter.
        ' The return value says which happened.
        Dim mblnInDisplay As Boolean = Filter(rlviToAdd)
        If mblnInDisplay Then
            Items.Add(rlviToAdd)
            mblnDisplayed = True
        End If

        FilteringComplete()

        Return mblnDisplayed

    End Function

    Protected Sub UpdateItem(rstrKey As String, rlviUpdated As ListViewItem)
        ' First step is to see if this is in our full list

        Dim mblnInAll As Boolean = False
        Dim mlviItem As ListViewItem = Nothing


        If AllItems.Exists(rstrKey) Then
            mlviItem = AllItems(rstrKey)
            ' A stored item counts as present only while this control shows it. A stored item that
            ' the filter hid is replaced rather than edited.
            If mlviItem.ListView Is Me Then
                ' sanity check
                mblnInAll = True
            End If
        End If


        ' Second step is to see if they need to be in the display list.

        ' Check if it should be in the list
        Dim mblnInDisplay As Boolean = Filter(rlviUpdated)

        ' A shown row that still passes is edited in place, so it keeps its position and
        ' selection. A shown row that no longer passes leaves the display, and rlviUpdated takes
        ' its place in AllItems.
        If mblnInAll Then
            ' It was in the all list

            If mblnInDisplay Then
                ' We keep it, just change it
                mlviItem.SubItems.Clear()
                mlviItem.Text = rlviUpdated.Text
                ' Index 0 of SubItems is the item text, so copying starts at 1.
                For mintCol As Integer = 1 To rlviUpdated.SubItems.Count - 1
                    mlviItem.SubItems.Add(rlviUpdated.SubItems.Item(mintCol))
                Next
                mlviItem.Tag = rlviUpdated.Tag
                mlviItem.ForeColor = rlviUpdated.ForeColor
                mlviItem.BackColor = rlviUpdated.BackColor
                ' The control's font is applied, not the font of rlviUpdated.
                mlviItem.Font = Font

            Else
                ' no longer passes filter, so remove it
                AllItems.Remove(rstrKey)
                Items.Remove(mlviItem)

                ' And add back in so it is at the end
                AllItems.Add(rlviUpdated, rstrKey)

            End If
        Else
            ' It was not in the all list
            If AllItems.Exists(rstrKey) Then AllItems.Remove(rstrKey)
            ' Any hidden stored item under this key is replaced by rlviUpdated.
            AllItems.Add(rlviUpdated, rstrKey)
            If mblnInDisplay Then
                ' New item
                Items.Add(rlviUpdated)
            End If

        End If

        FilteringComplete()

    End Sub

    Protected Sub RemoveItem(rstrKey As String)

        ' Always kill it
        If AllItems.Exists(rstrKey) Then
            Dim mlviItem As ListViewItem = AllItems(rstrKey)
            AllItems.Remove(rstrKey)
            If mlviItem.ListView Is Me Then
                ' sanity check
                Items.Remove(mlviItem)
            End If
        End If
        FilteringComplete()

    End Sub
    ''' <summary>
    ''' This follows the same rule as the bulk Filter: the row is shown unless a FilterItem handler
    ''' clears the flag.
    ''' </summary>
    Private Function Filter(rlviToCheck As ListViewItem) As Boolean
        Dim mblnInDisplay As Boolean = True
        RaiseEvent FilterItem(rlviToCheck, mblnInDisplay)

        Return mblnInDisplay
    End Function

    ''' <summary>
    ''' AddItem, UpdateItem and RemoveItem all end here, so each single change also resizes the
    ''' columns and may raise HeightChangeRequested.
    ''' </summary>
    Private Sub FilteringComplete()

        If Items.Count = 1 Then
            RaiseEvent SingleItemInList(Items(0))
        End If

        RaiseEvent FilterComplete()

        ResizeColumnsToFit()
    End Sub

#Region "Move up Move Down Items"
    ''' <summary>
    ''' Sorting is set to None first, so a later click on the same column neither toggles nor sorts
    ''' until another column is clicked.
    ''' </summary>
    Public Sub MoveSelectedItemsUpDown(reDirection As eMoveItemDirection)
        Dim mintIndex As Integer
        Dim mClv As ListViewItem
        Dim mclvItem As ListViewItem
        Dim mintNewItemLocation As Integer
        Dim mintItemOffset As Integer

        ' Get the index of the first selected item.  If there
        ' is no selected item, or the first selected item is
        ' already at the end of the list, do nothing.

        ' Break the current sort order
        Me.Sorting = System.Windows.Forms.SortOrder.None

        If SelectedItems.Count = 0 Then
            'could not find any rows selected.  no need to do anything.
            Exit Sub
        End If

        'get the first selected row in list.
        mClv = SelectedItems(0)

        If mClv Is Nothing Then

            'could not find any rows selected.  no need to do anything.
            Exit Sub
        End If


        ' Only the first selected row moves. Up from index 3 inserts the copy at 2, which pushes
        ' the original to 4; removing the original leaves the copy at 2, which is then selected.
        ' Down from index 3 inserts the copy at 5, and once the original at 3 is removed the copy
        ' sits at 4.
        If reDirection = eMoveItemDirection.Up Then


            If SelectedItems(0).Index = 0 Then
                'already at the top.  no need to do anything.
                Exit Sub
            End If

            'this will get added 1 position too low
            mintNewItemLocation = -1
            'this will fix the positioning due to addition of old item.
            mintItemOffset = -1
        Else

            If SelectedItems(0).Index = Items.Count - 1 Then
                'already at the bottom.  no need to do anything.
                Exit Sub
            End If

            'this will get added 2 position too low
            mintNewItemLocation = 2
            'this will fix the positioning due to addition of old item.
            mintItemOffset = 1
        End If

        'get current item's index position in the list.

        mintIndex = mClv.Index


        'get copy of selecteditem
        mclvItem = CType(mClv.Clone(), ListViewItem)

        'Insert a copy of the item at its new position
        Items.Insert(mintIndex + mintNewItemLocation, mclvItem)
        ' (now there are 2 copies with the first row selected)

        'remove the original listview item.  
        Items.Remove(mClv)

        'select the new copy
        Items(mintIndex + mintItemOffset).Selected = True

    End Sub

#End Region

    Public Overridable Sub sToDataTable(ByRef rdtDataTable As DataTable,
                                        ByRef rzColumnIDs As KeyList,
                                        ByRef rzColumnNames As KeyedCollection
                                        )
        ' Usage:  When called, a data table is built from the ListView's columns
        '         and items.

        Dim mintColumnCount As Integer
        'Column header properties
        Dim mclhHeader As CimeraColumnHeader


        ' Fill out column id and display name information based on
        ' information available in the header.

        rdtDataTable = New System.Data.DataTable
        rzColumnIDs = New KeyList
        rzColumnNames = New KeyedCollection
        For mintColumnCount = 0 To Columns.Count - 1
            mclhHeader = Columns.Item(mintColumnCount)
            ' A DataTable rejects duplicate column names, so column IDs must be unique here.
            rdtDataTable.Columns.Add(mclhHeader.ID)
            rzColumnIDs.Add(mclhHeader.ID)
            rzColumnNames.Add(mclhHeader.Text, mclhHeader.ID)
        Next

        Dim mlviLoop As Microsoft.VisualBasic.Collection
        ' Loop through each member of the ListView and store the results to a collection.
        mlviLoop = New Microsoft.VisualBasic.Collection
        ' Only a multi-row selection limits the export. With one row or no row selected, all shown
        ' rows are exported.
        If SelectedItems.Count > 1 Then
            For Each mlviSelected As ListViewItem In SelectedItems
                mlviLoop.Add(mlviSelected)
            Next
        Else
            For Each mlviAll As ListViewItem In Items
                mlviLoop.Add(mlviAll)
            Next
        End If

        For Each mlviItem As ListViewItem In mlviLoop

            Dim mdrn As DataRow = rdtDataTable.NewRow
            For mintItem As Integer = 0 To mlviItem.SubItems.Count - 1
                ' Sub-item i fills table column i, so the values follow the order of the Columns
                ' collection, not the on-screen display order.
                mdrn.Item(mintItem) = mlviItem.SubItems(mintItem).Text
            Next

            rdtDataTable.Rows.Add(mdrn)

        Next

    End Sub
    Public Function ToSelectedLiveObjects() As LiveObjects
        Dim mzReturn As New LiveObjects

        For Each mlviItem As ListViewItem In Items
            ' This uses the same rule as sToDataTable: with fewer than two rows selected, every
            ' shown row is returned, in list order. Tags that are not a LiveObject are skipped.
            If SelectedItems.Count < 2 OrElse mlviItem.Selected Then
                If mlviItem.Tag IsNot Nothing AndAlso TypeOf mlviItem.Tag Is LiveObject Then
                    mzReturn.Add(CType(mlviItem.Tag, LiveObject))
                End If
            End If
        Next

        Return mzReturn
    End Function

End Class
