' Displays a schedule as a grid, with column headers across the top, row headers down the left,
' and each schedule entry as a coloured label placed by its row and its start and end units.
' LoadData stores the three lists and calls ReDraw, which clears and rebuilds every header, entry
' and grid-line control; most design properties also call ReDraw so their change shows at once.
' pnlData_Move keeps the row and column header panels lined up with the data panel as it moves
' inside its area panel. Mouse handlers raise events carrying the ScheduleRow, ScheduleColumn or
' ScheduleEntry held in each label's Tag, and a double-click on empty space reports the free span
' around the clicked unit. Printing draws the same grid split over pages, keeping page counters in
' fields that persist between PrintPage calls and are reset after the last page.
Imports ZalvaRen.Cimera.Common
Public Class ScheduleViewer
    Inherits System.Windows.Forms.UserControl

    '--- Styles and Formatting ---
    Private mzColumnPen As New Pen(Color.FromKnownColor(KnownColor.WindowText))
    ''' <summary>
    ''' On screen, the three header and cell pens and brushes only store colours for the colour
    ''' properties. mzColumnBrush, mzRowBrush, mzGridLinePen and mzBoxPen are also drawn with, but
    ''' only when printing.
    ''' </summary>
    Private mzColumnBrush As New SolidBrush(Color.FromKnownColor(KnownColor.Control))
    Private mzRowPen As New Pen(Color.FromKnownColor(KnownColor.WindowText))
    Private mzRowBrush As New SolidBrush(Color.FromKnownColor(KnownColor.Control))
    Private mzCellPen As New Pen(Color.FromKnownColor(KnownColor.WindowText))
    Private mzCellBrush As New SolidBrush(Color.FromKnownColor(KnownColor.ControlLightLight))
    ''' <summary>
    ''' Its colour is the grid colour both for on-screen line controls, through GridLineColour, and
    ''' for printed grid lines.
    ''' </summary>
    Private mzGridLinePen As New Pen(Color.Gray)
    Private mzBoxPen As New Pen(Color.Black)
    ''' <summary>
    ''' Applies only to on-screen grid lines. Printed grid lines use mzGridLinePen's own width.
    ''' </summary>
    Private mintGridLineThickness As Integer = 1
    ''' <summary>
    ''' Width in pixels of the top-left control area and the row header strip, and the left offset
    ''' of the data area, both on screen and in print.
    ''' </summary>
    Private mintRowHeaderWidth As Integer = 100
    ''' <summary>
    ''' Entries are placed in units, and a column spans mintUnitsPerColumn units. For example, 50 px
    ''' per unit and 4 units per column give columns 200 px wide.
    ''' </summary>
    Private mintUnitWidth As Integer = 50
    Private mintUnitsPerColumn As Integer = 1
    ''' <summary>
    ''' Pixel height of every row. On screen and in print, row index times this value gives a row's
    ''' top.
    ''' </summary>
    Private mintRowHeight As Integer = 26
    ''' <summary>
    ''' Height of the column header strip. It also sets the height of the top-left control area, so
    ''' changing it needs OrganiseLayout.
    ''' </summary>
    Private mintColumnHeaderHeight As Integer = 21
    Private mblnShowGrid As Boolean = True
    ''' <summary>
    ''' When set, one entry's end unit and the next entry's start unit may be the same unit. Each
    ''' entry is then drawn from the middle of its start unit to the middle of its end unit, and the
    ''' double-click span search stops at neighbouring entries' units rather than one unit beyond
    ''' them.
    ''' </summary>
    Private mblnOverlappingStartEnd As Boolean = False
    Private mblnEntryBoxBorder As Boolean = True     'Puts the box border around each entry, as normal.  Setting it
    '                                                 'to false just shows the entries without borders, except for
    '                                                 'the Currently selected entry.

    Private mzColumns As ScheduleColumnList
    ''' <summary>
    ''' Set only by LoadData. ReDraw draws nothing while columns or rows is Nothing, but entries may
    ''' be Nothing, which just leaves the data area empty.
    ''' </summary>
    Private mzRows As ScheduleRowList
    Private mzScheduleEntries As ScheduleEntryList
    ''' <summary>
    ''' The entry label currently shown as selected, with its back and fore colours swapped. Nothing
    ''' means no entry is selected.
    ''' </summary>
    Private mzSelectedLabel As Label
    ''' <summary>
    ''' Printed as the centred header text on every page.
    ''' </summary>
    Public ScheduleTitle As String

    '--- Required for interaction with the Cimera Framework. ---
    Private mzContextList As ContextList

    '--- Events ---
    Public Event AvailabilityDoubleClicked(ByVal rzAvailabilityArgs As AvailabilityArgs)
    ''' <summary>
    ''' Raised on mouse up over an entry label, after the selection highlight has moved to that
    ''' label.
    ''' </summary>
    Public Event ScheduleEntrieselected(ByVal rzScheduleEntry As ScheduleEntry)
    Public Event ScheduleEntryDoubleClicked(ByVal rzScheduleEntry As ScheduleEntry)
    Public Event RowHeaderSelected(ByVal rzScheduleRow As ScheduleRow)
    Public Event ColumnHeaderSelected(ByVal rzScheduleCol As ScheduleColumn)


#Region "Component Initialization & Layout"
    ''' <summary>
    ''' InitializeComponent must run before Initialize, because OrganiseLayout positions the panels
    ''' it creates.
    ''' </summary>
    Public Sub New(ByRef rzContextList As ContextList)
        MyBase.New()

        ' Initialize windows form components
        InitializeComponent()

        ' Standard initialisation
        Initialize(rzContextList)

    End Sub

#End Region
#Region "Display Code"
    Private Sub Initialize(ByRef rzContextList As ContextList)
        ' Builds a new context list from the caller's list plus a context for this control. This
        ' list is what the print preview form receives.
        mzContextList = New ContextList(rzContextList, New Context(Me))


        '--- Ensure the screen is laid out correctly. ---
        OrganiseLayout()
    End Sub
    ''' <summary>
    ''' Splits the control into four panels: a fixed top-left area of RowHeaderWidth by
    ''' ColumnHeaderHeight, the column strip to its right, the row strip below it, and the data area
    ''' in the rest. For example, a 600x400 control with default sizes gets a data area at (100,21)
    ''' sized 500x379.
    ''' </summary>
    Private Sub OrganiseLayout()
        pnlControlArea.Top = 0
        pnlControlArea.Left = 0
        pnlControlArea.Height = mintColumnHeaderHeight
        pnlControlArea.Width = mintRowHeaderWidth

        pnlDataArea.Top = pnlControlArea.Height
        pnlDataArea.Left = pnlControlArea.Width
        pnlDataArea.Height = Me.Height - pnlControlArea.Height
        pnlDataArea.Width = Me.Width - pnlControlArea.Width

        pnlData.Top = 0
        pnlData.Left = 0
        ' The data panel starts at zero size, and ReDraw sets its real size from the lists. So
        ' both setters that call OrganiseLayout follow it with ReDraw.
        pnlData.Height = 0
        pnlData.Width = 0

        pnlRowArea.Top = pnlControlArea.Height
        pnlRowArea.Left = 0
        pnlRowArea.Height = Me.Height - pnlControlArea.Height
        pnlRowArea.Width = pnlControlArea.Width

        pnlRows.Top = 0
        pnlRows.Left = 0
        ' Copies pnlData's height, which is still zero here. ReDraw sets the final height.
        pnlRows.Height = pnlData.Height

        pnlRows.Width = pnlControlArea.Width

        pnlColumnArea.Top = 0
        pnlColumnArea.Left = pnlControlArea.Width
        pnlColumnArea.Height = pnlControlArea.Height
        pnlColumnArea.Width = Me.Width - pnlControlArea.Width

        pnlColumns.Top = 0
        pnlColumns.Left = 0
        pnlColumns.Height = pnlColumnArea.Height
        ' Likewise follows pnlData's width, which is zero until ReDraw sets it.
        pnlColumns.Width = pnlData.Width
    End Sub
    ''' <summary>
    ''' Whenever pnlData's position changes inside its area panel, the row panel takes its vertical
    ''' offset and the column panel its horizontal offset, so headers stay aligned with the cells
    ''' under them.
    ''' </summary>
    Private Sub pnlData_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlData.Move
        Try

            pnlRows.Top = pnlData.Top
            pnlColumns.Left = pnlData.Left
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    ''' <summary>
    ''' Only the three outer areas follow the control's size. The top-left area keeps its fixed
    ''' size.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try

            pnlColumnArea.Width = Me.Width - pnlControlArea.Width
            pnlRowArea.Height = Me.Height - pnlControlArea.Height
            pnlDataArea.Width = Me.Width - pnlControlArea.Width
            pnlDataArea.Height = Me.Height - pnlControlArea.Height
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    ''' <summary>
    ''' Stores the lists and redraws at once. Later changes to the data need another ReDraw call to
    ''' show.
    ''' </summary>
    Public Sub LoadData(ByRef rzColumns As ScheduleColumnList, ByRef rzRows As ScheduleRowList, ByRef rzScheduleEntries As ScheduleEntryList)
        mzColumns = rzColumns
        mzRows = rzRows
        mzScheduleEntries = rzScheduleEntries
        ReDraw()
    End Sub
    ''' <summary>
    ''' Rebuilds the whole display from scratch. Every header, entry and grid line is a child
    ''' control, so the old ones are cleared and disposed first and their tooltips removed.
    ''' </summary>
    Public Sub ReDraw()
        ToolTip1.RemoveAll()
        pnlColumns.Controls.ClearAndDispose
        pnlRows.Controls.ClearAndDispose
        pnlData.Controls.ClearAndDispose

        If Not mzColumns Is Nothing AndAlso Not mzRows Is Nothing Then

            '--- Fix sizing ---
            Dim lintDataHeight As Integer = mintRowHeight * mzRows.Count
            ' Content size follows the data. For example, 10 rows and 8 columns with default sizes
            ' give a data area of 400x260 pixels.
            Dim lintDataWidth As Integer = mintUnitWidth * mintUnitsPerColumn * mzColumns.Count
            pnlRows.Height = lintDataHeight
            pnlColumns.Width = lintDataWidth
            pnlData.Height = lintDataHeight
            pnlData.Width = lintDataWidth


            '--- Draw Headers And Data ---
            DrawColumnHeaders()
            DrawRowHeaders()
            DrawEntries()
        End If
    End Sub
    ''' <summary>
    ''' Lays one label per column end to end. Each has a divider at its left edge, and one more
    ''' divider closes the right end, so n columns give n+1 lines.
    ''' </summary>
    Private Sub DrawColumnHeaders()
        Dim lintLeft As Integer = 0
        ' Reads the public properties, which return the same fields DrawEntriesGrid uses, so
        ' header and cell column widths agree.
        Dim lintWidth As Integer = UnitWidth * UnitsPerColumn
        For lintIdx As Integer = 0 To mzColumns.Count - 1
            Dim lstrText As String = mzColumns.Item(lintIdx).Text

            '--- Draw Divider Line ---
            NewGridLine(pnlColumns, New Point(lintLeft, 0), New Point(lintLeft, pnlColumns.Height))

            Dim lzColumnLabel As Label = New Label()
            lzColumnLabel.AutoSize = False
            lzColumnLabel.BackColor = Me.ColumnHeaderBackColour
            lzColumnLabel.ForeColor = Me.ColumnHeaderForeColour
            lzColumnLabel.Text = lstrText
            lzColumnLabel.TextAlign = ContentAlignment.MiddleLeft
            lzColumnLabel.Height = pnlColumns.Height
            lzColumnLabel.Width = lintWidth
            lzColumnLabel.BorderStyle = BorderStyle.None
            lzColumnLabel.Top = 0
            lzColumnLabel.Left = lintLeft
            lzColumnLabel.Visible = True
            ' The ScheduleColumn travels in Tag, so ColHdr_MouseUp can raise it without searching
            ' the list.
            lzColumnLabel.Tag = mzColumns.Item(lintIdx)

            AddHandler lzColumnLabel.MouseUp, AddressOf ColHdr_MouseUp

            pnlColumns.Controls.Add(lzColumnLabel)

            lintLeft += lintWidth
        Next
        '--- Draw the final divider line. ---
        NewGridLine(pnlColumns, New Point(lintLeft, 0), New Point(lintLeft, pnlColumns.Height))
    End Sub
    ''' <summary>
    ''' One label per row, each mintRowHeight tall and as wide as the row panel, with a divider
    ''' above each row and one below the last.
    ''' </summary>
    Private Sub DrawRowHeaders()
        ' ReDraw has already cleared this panel. Clearing again keeps this method correct if it is
        ' called on its own.
        pnlRows.Controls.ClearAndDispose

        If mzRows Is Nothing = False Then
            Dim lintTop As Integer = 0
            Dim lintWidth As Integer = mintUnitWidth * mintUnitsPerColumn

            Dim lzColumnBrush As New SolidBrush(Me.ColumnHeaderBackColour)
            Dim lzColumnTextBrush As New SolidBrush(Me.ColumnHeaderForeColour)


            '--- Draw the Dividing Lines ---
            For lintLineNo As Integer = 0 To mzRows.Count - 1
                Dim lstrText As String = mzRows.Item(lintLineNo).Text

                '--- Draw Divider Line ---
                NewGridLine(pnlRows, New Point(0, lintTop), New Point(pnlRows.Width, lintTop))

                Dim lzRowLabel As Label = New Label()
                lzRowLabel.AutoSize = False
                lzRowLabel.BackColor = Me.RowHeaderBackColour
                lzRowLabel.ForeColor = Me.RowHeaderForeColour
                lzRowLabel.Text = lstrText
                lzRowLabel.TextAlign = ContentAlignment.MiddleLeft
                lzRowLabel.Height = mintRowHeight
                lzRowLabel.Width = pnlRows.Width
                lzRowLabel.BorderStyle = BorderStyle.None
                lzRowLabel.Top = lintTop
                lzRowLabel.Left = 0
                lzRowLabel.Visible = True
                ' The ScheduleRow is kept in Tag for RowHdr_MouseUp.
                lzRowLabel.Tag = mzRows.Item(lintLineNo)

                AddHandler lzRowLabel.MouseUp, AddressOf RowHdr_MouseUp

                pnlRows.Controls.Add(lzRowLabel)

                lintTop += mintRowHeight
            Next
            '--- Draw the final divider line. ---
            NewGridLine(pnlRows, New Point(0, lintTop), New Point(pnlRows.Width, lintTop))
            lzColumnBrush.Dispose()
            lzColumnTextBrush.Dispose()

        End If
    End Sub
    ''' <summary>
    ''' Places each entry by its units, where EndUnit is inclusive. For example, StartUnit 2 and
    ''' EndUnit 4 with 50 px units give left 100 and width 150.
    ''' </summary>
    Private Sub DrawEntries()

        If Not mzRows Is Nothing AndAlso Not mzColumns Is Nothing Then
            '--- Draw the Grid, unless the individual entry boxes will have a border. ---
            If Not mblnEntryBoxBorder Then
                DrawEntriesGrid()
            End If

            ' With no entry list, neither the entries nor the second grid pass is drawn.
            If Not mzScheduleEntries Is Nothing Then

                Dim lzBrush As New SolidBrush(CellBackColour)
                For Each lzEntry As ScheduleEntry In mzScheduleEntries

                    Dim lintLeft As Integer = lzEntry.StartUnit * UnitWidth
                    Dim lintWidth As Integer = (lzEntry.EndUnit + 1 - lzEntry.StartUnit) * UnitWidth
                    ' Row is a zero-based index into the row list, so row 3 with 26 px rows starts
                    ' at y=78.
                    Dim lintTop As Integer = lzEntry.Row * mintRowHeight

                    ' Moves each end in by half a unit. The 2-to-4 example becomes left 125 and
                    ' width 100, running from the middle of unit 2 to the middle of unit 4.
                    If mblnOverlappingStartEnd Then
                        lintLeft += CInt(mintUnitWidth / 2)
                        lintWidth -= mintUnitWidth
                    End If

                    Dim lzEntryLabel As Label = New Label()
                    lzEntryLabel.AutoSize = False
                    ' The back colour comes from the entry and the fore colour from
                    ' CellForeColour. Selection swaps these two.
                    lzEntryLabel.BackColor = lzEntry.Colour
                    lzEntryLabel.ForeColor = Me.CellForeColour
                    lzEntryLabel.Text = lzEntry.CellText
                    lzEntryLabel.TextAlign = ContentAlignment.MiddleLeft
                    If mblnEntryBoxBorder = True Then
                        lzEntryLabel.BorderStyle = BorderStyle.FixedSingle
                    Else
                        lzEntryLabel.BorderStyle = BorderStyle.None
                    End If
                    lzEntryLabel.Top = lintTop
                    lzEntryLabel.Left = lintLeft
                    lzEntryLabel.Height = mintRowHeight
                    lzEntryLabel.Width = lintWidth
                    ' Tag links the label to its ScheduleEntry for the click and double-click
                    ' events.
                    lzEntryLabel.Tag = lzEntry
                    pnlData.Controls.Add(lzEntryLabel)
                    AddHandler lzEntryLabel.MouseUp, AddressOf Cell_MouseUp
                    AddHandler lzEntryLabel.DoubleClick, AddressOf Cell_DoubleClick
                    ' Hover text per entry. ToolTip1.RemoveAll in ReDraw clears these before the
                    ' labels are rebuilt.
                    ToolTip1.SetToolTip(lzEntryLabel, lzEntry.HoverText)

                Next
                lzBrush.Dispose()
                '--- Draw the Grid Again, to ensure Entry borders are behind the grid, if grid is requested. ---
                If mblnEntryBoxBorder = True Then
                    DrawEntriesGrid()
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds Count+1 vertical lines at column edges and Count+1 horizontal lines at row edges. For
    ''' example, 8 columns of 50 px give lines at x=0, 50, up to 400.
    ''' </summary>
    Private Sub DrawEntriesGrid()

        '--- Draw Vertical Lines ---
        Dim lintUnitWidth As Integer = mintUnitsPerColumn * mintUnitWidth
        Dim lintLeft As Integer = 0
        For lintLineNo As Integer = 0 To mzColumns.Count
            NewGridLine(pnlData, New Point(lintLeft, 0), New Point(lintLeft, pnlData.Height))
            lintLeft += lintUnitWidth
        Next lintLineNo

        '--- Draw Horizontal Lines ---
        Dim lintTop As Integer = 0
        For lintLineNo As Integer = 0 To mzRows.Count
            NewGridLine(pnlData, New Point(0, lintTop), New Point(pnlData.Width, lintTop))
            lintTop += mintRowHeight
        Next lintLineNo

    End Sub
    ''' <summary>
    ''' Every on-screen grid line is a separate LineControl child. None is created while ShowGrid is
    ''' false, which is why the ShowGrid setter redraws.
    ''' </summary>
    Private Sub NewGridLine(ByVal rzControl As Control, ByVal rzFromPoint As Point, ByVal rzToPoint As Point)
        If mblnShowGrid = True Then

            Dim lzNewLine As New GUIUtilities.LineControl

            lzNewLine.FromPoint = rzFromPoint
            lzNewLine.ToPoint = rzToPoint
            lzNewLine.BackColor = Me.GridLineColour
            lzNewLine.Thickness = mintGridLineThickness

            rzControl.Controls.Add(lzNewLine)

        End If
    End Sub
    ''' <summary>
    ''' Shows selection by swapping back and fore colours. The previous label is swapped back first.
    ''' Clicking the label that is already selected swaps it twice, so it stays highlighted and the
    ''' event is raised again.
    ''' </summary>
    Private Sub Cell_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try

            ' This handler is attached only to entry labels in DrawEntries, so sender is a Label
            ' whose Tag is its ScheduleEntry.
            Dim lzLabel As Label = sender
            Dim lzOldColour As Color

            If Not mzSelectedLabel Is Nothing Then
                lzOldColour = mzSelectedLabel.BackColor
                mzSelectedLabel.BackColor = mzSelectedLabel.ForeColor
                mzSelectedLabel.ForeColor = lzOldColour
            End If

            lzOldColour = lzLabel.BackColor
            lzLabel.BackColor = lzLabel.ForeColor
            lzLabel.ForeColor = lzOldColour

            mzSelectedLabel = lzLabel

            ' Raised for any mouse button, since the button is not checked.
            RaiseEvent ScheduleEntrieselected(mzSelectedLabel.Tag)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub Cell_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim lzLabel As Label = sender
            RaiseEvent ScheduleEntryDoubleClicked(lzLabel.Tag)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    ''' <summary>
    ''' Mouse up on the bare data panel, not over a child label, clears the selection by swapping
    ''' the last selected label's colours back.
    ''' </summary>
    Private Sub Availability_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlData.MouseUp
        Try
            '--- Deselect Previously Selected Label ---
            '--- Flip the colours back ---
            If Not mzSelectedLabel Is Nothing Then
                Dim lzOldColour As Color = mzSelectedLabel.BackColor
                mzSelectedLabel.BackColor = mzSelectedLabel.ForeColor
                mzSelectedLabel.ForeColor = lzOldColour
            End If
            mzSelectedLabel = Nothing
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    ''' <summary>
    ''' Turns the cursor position into a row and unit, then finds the free span on that row bounded
    ''' by the nearest entries on either side. It raises that span along with the part of it that
    ''' falls in the clicked column.
    ''' </summary>
    Private Sub Availability_DoubleClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlData.DoubleClick
        Try

            '--- Calculate Unit and Row ---
            Dim lzPoint1 As Drawing.Point
            Dim lintUnit As Integer
            Dim lintRow As Integer
            ' DoubleClick's EventArgs has no position, so the current cursor position is converted
            ' to panel coordinates.
            lzPoint1 = pnlData.PointToClient(System.Windows.Forms.Cursor.Position)

            ' Int floors the quotient. For example, y=60 with 26 px rows gives row 2, and x=130
            ' with 50 px units gives unit 2.
            lintRow = CInt(Int(lzPoint1.Y / mintRowHeight))
            lintUnit = CInt(Int(lzPoint1.X / mintUnitWidth))

            '--- Range Check Row/Unit ---
            If lintRow < 0 OrElse lintRow > mzRows.Count - 1 _
            OrElse lintUnit < 0 OrElse lintUnit > mzColumns.Count * mintUnitsPerColumn - 1 Then
                ' A point that maps outside the drawn rows or units raises no event.
                Exit Sub
            End If


            Dim lintCurrentStartUnit As Integer = 0                               'Default to Start of the day
            ' With no bounding entries, the span is the whole row, from unit 0 to the last unit of
            ' the last column.
            Dim lintCurrentEndUnit As Integer = mzColumns.Count * mintUnitsPerColumn - 1  'Default to End of the day

            '--- Find closest cell entry, or full span if no cells ---
            If Not mzScheduleEntries Is Nothing Then
            ' Entries ending before the clicked unit push the start past the latest such end, and
            ' entries starting after it pull the end before the earliest such start. Entries that
            ' cover the clicked unit are ignored. For example, entries 0-3 and 8-11 with unit 5
            ' clicked give a span of 4 to 7, or 3 to 8 when overlapping.
            For Each lzEntry As ScheduleEntry In mzScheduleEntries
                If lzEntry.Row = lintRow Then   'Same Row

                    ' The >= test skips entries that end before the current start, so the result
                    ' does not depend on the order of the list.
                    If lzEntry.EndUnit < lintUnit AndAlso lzEntry.EndUnit >= lintCurrentStartUnit Then
                        If (mblnOverlappingStartEnd) Then
                            lintCurrentStartUnit = lzEntry.EndUnit
                        Else
                            lintCurrentStartUnit = lzEntry.EndUnit + 1
                        End If
                    ElseIf lzEntry.StartUnit > lintUnit AndAlso lzEntry.StartUnit <= lintCurrentEndUnit Then
                        If (mblnOverlappingStartEnd) Then
                            lintCurrentEndUnit = lzEntry.StartUnit
                        Else
                            lintCurrentEndUnit = lzEntry.StartUnit - 1
                        End If
                    End If
                End If
            Next
            End If

            Dim lzAvailabilityArgs As New AvailabilityArgs
            ' mzRows must still match the lists used to draw, since the row index comes from
            ' screen position.
            lzAvailabilityArgs.ScheduleRow = mzRows.Item(lintRow)
            lzAvailabilityArgs.Unit = lintUnit
            lzAvailabilityArgs.StartUnit = lintCurrentStartUnit
            lzAvailabilityArgs.EndUnit = lintCurrentEndUnit

            ' The column holding the unit, in units. For example, with 4 units per column, unit 5
            ' lies in column units 4 to 7. A free span of 2 to 6 then gives ColumnStartUnit 4 and
            ' ColumnEndUnit 6.
            Dim lintColumnStartUnit As Integer = CInt(Int((lintUnit) / mintUnitsPerColumn)) * mintUnitsPerColumn
            Dim lintColumnEndUnit As Integer = lintColumnStartUnit + mintUnitsPerColumn - 1

            lzAvailabilityArgs.ColumnStartUnit = Math.Max(lintColumnStartUnit, lintCurrentStartUnit)
            lzAvailabilityArgs.ColumnEndUnit = Math.Min(lintColumnEndUnit, lintCurrentEndUnit)

            RaiseEvent AvailabilityDoubleClicked(lzAvailabilityArgs)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    ''' <summary>
    ''' The handler is attached only to column header labels, whose Tag holds the ScheduleColumn.
    ''' </summary>
    Private Sub ColHdr_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim lzHeader As Label = sender
            RaiseEvent ColumnHeaderSelected(lzHeader.Tag)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    ''' <summary>
    ''' The handler is attached only to row header labels, whose Tag holds the ScheduleRow.
    ''' </summary>
    Private Sub RowHdr_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim lzHeader As Label = sender
            RaiseEvent RowHeaderSelected(lzHeader.Tag)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region
#Region "Print and Print Preview"
    ''' <summary>
    ''' Shows a modal preview, then stores the document's margins and orientation so the next
    ''' GetPrintDocument call starts from them.
    ''' </summary>
    Public Sub PrintPreview()
        Dim lzPrintDoc As CimeraPrintDoc = GetPrintDocument()
        Form_CimeraPrintPreview.DisplayModal(lzPrintDoc, mzContextList)
        SavePageSetup(lzPrintDoc)
        lzPrintDoc.Dispose()
    End Sub
    ''' <summary>
    ''' If the settings dialog is not confirmed, the method returns without printing or saving the
    ''' page setup. The Using block disposes the document either way.
    ''' </summary>
    Public Sub Print(ByVal rblnShowSettings As Boolean)
        'Create the document

        Using lzPrintDoc As CimeraPrintDoc = GetPrintDocument()
            If rblnShowSettings Then
                Dim lzPrintDialog As New PrintDialog
                lzPrintDialog.Document = lzPrintDoc
                If lzPrintDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub    'Show the print dialog
            End If
            lzPrintDoc.Print()
            SavePageSetup(lzPrintDoc)
        End Using

    End Sub
    ''' <summary>
    ''' Stores margins as one comma-separated left,top,right,bottom string and orientation as a
    ''' boolean. LoadPageSetup reads them back in that same order.
    ''' </summary>
    Private Sub SavePageSetup(ByVal rzPrintDoc As Printing.PrintDocument)
        Dim lzMargins As Printing.Margins = rzPrintDoc.DefaultPageSettings.Margins
        Settings_SetString("ScheduleViewer_PrintMargins", lzMargins.Left & "," & lzMargins.Top & "," & lzMargins.Right & "," & lzMargins.Bottom)
        Settings_SetBoolean("ScheduleViewer_PrintLandscape", rzPrintDoc.DefaultPageSettings.Landscape)
    End Sub
    ''' <summary>
    ''' An empty stored string means nothing was saved, so the document's default margins stay.
    ''' Orientation defaults to landscape when no setting exists.
    ''' </summary>
    Private Sub LoadPageSetup(ByVal rzPrintDoc As Printing.PrintDocument)
        Dim lzMargins As Printing.Margins = rzPrintDoc.DefaultPageSettings.Margins
        Dim lstrMargins As String = Settings_GetString("ScheduleViewer_PrintMargins", "")
        If lstrMargins <> "" Then
            ' Expects the four comma-separated numbers written by SavePageSetup.
            Dim larrMargins() As String = lstrMargins.Split(",")
            lzMargins.Left = larrMargins(0)
            lzMargins.Top = larrMargins(1)
            lzMargins.Right = larrMargins(2)
            lzMargins.Bottom = larrMargins(3)
        End If
        rzPrintDoc.DefaultPageSettings.Landscape = Settings_GetBoolean("ScheduleViewer_PrintLandscape", True)
    End Sub
    ''' <summary>
    ''' Every print or preview gets a new document with the saved page setup, a bordered title
    ''' header, a footer with the current date and time, and PrintPage wired to this control.
    ''' </summary>
    Private Function GetPrintDocument() As CimeraPrintDoc
        '--- Create the Print Document ---
        Dim lzCimeraPrintDoc As New CimeraPrintDoc(Me.Font)

        '--- Remember what setup was last used by the user ---
        LoadPageSetup(lzCimeraPrintDoc)

        '--- Load the Header - Custom Title ---
        'Set the Title 
        lzCimeraPrintDoc.Header.TextMiddle = ScheduleTitle
        lzCimeraPrintDoc.Header.Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold, GraphicsUnit.Point)
        lzCimeraPrintDoc.Header.DrawBorder = True

        '--- Load the Footer - Page numbers, Custom Info ---
        lzCimeraPrintDoc.Footer.Height = 35
        ' The date and time are taken once, when the document is built, and printed on two lines.
        lzCimeraPrintDoc.Footer.TextLeft = Now.ToString("dddd, dd MMMM yyyy" & vbNewLine & "HH:mm")
        ' PrintDocument_PrintPage overwrites this text on every page with the real page position.
        lzCimeraPrintDoc.Footer.TextRight = "Page n of n"
        lzCimeraPrintDoc.Footer.Font = New Font(Me.Font.FontFamily, 12, FontStyle.Bold, GraphicsUnit.Point)
        lzCimeraPrintDoc.Footer.DrawBorder = False

        AddHandler lzCimeraPrintDoc.PrintPage, AddressOf PrintDocument_PrintPage

        Return lzCimeraPrintDoc

    End Function
    ''' <summary>
    ''' Page state shared across the PrintPage calls of one print run. mintCurrentPageH = 0 means a
    ''' new run, and the last page sets it back to 0 so the next print or preview starts at the
    ''' first page.
    ''' </summary>
    Private mintCurrentPageH As Integer
    Private mintCurrentPageV As Integer
    Private mintPageRows As Integer
    Private mintPageCols As Integer
    Private mintVertPages As Integer
    Private mintHorizPages As Integer
    ''' <summary>
    ''' Pages run across first and then down: every horizontal page for the first band of rows, then
    ''' the next band. Each call prints one page and tells the document whether more pages follow.
    ''' </summary>
    Private Sub PrintDocument_PrintPage(ByVal e As CimeraPrintDoc.PrintPageEventArgs)
        '--- Work out if we need to setup the other pages ---
        If mintCurrentPageH = 0 Then
            'Decide how many rows and columns fit on the page
            mintPageRows = Int(e.BodyBounds.Height - mintColumnHeaderHeight) \ mintRowHeight
            ' Integer division keeps only whole rows and columns. For example, a body 1000 high
            ' and 700 wide with default sizes fits 979\26 = 37 rows and 600\50 = 12 columns.
            mintPageCols = Int(e.BodyBounds.Width - mintRowHeaderWidth) \ (mintUnitWidth * mintUnitsPerColumn)

            'Next work out how many pages are needed.
            mintVertPages = Math.Max(1, CInt(Math.Ceiling(mzRows.Count / mintPageRows)))
            ' For example, 30 columns at 12 per page need 3 horizontal pages. The vertical count
            ' is kept to at least 1 so a schedule with no rows still prints one page.
            mintHorizPages = CInt(Math.Ceiling(mzColumns.Count / mintPageCols))

            'Flag this setup as done for the following pages.
            mintCurrentPageH = 1
            mintCurrentPageV = 1
        Else
            '--- Move onto the next page, or row ---
            mintCurrentPageH += 1
            ' After the last horizontal page of a band, printing moves down one band and back to
            ' the left. With 3 horizontal pages, page (3,1) is followed by (1,2).
            If mintCurrentPageH > mintHorizPages Then
                mintCurrentPageV += 1
                mintCurrentPageH = 1
            End If
        End If

        '--- Work out the left most and right most columns and top/bottom most rows. ---
        Dim lintLeftmostColumn As Integer = (mintCurrentPageH - 1) * mintPageCols
        ' For example, horizontal page 3 with 12 columns per page and 30 columns covers columns 24
        ' to min(35, 29) = 29.
        Dim lintRightmostColumn As Integer = Math.Min(lintLeftmostColumn + (mintPageCols - 1), (mzColumns.Count - 1))
        Dim lintTopmostRow As Integer = (mintCurrentPageV - 1) * mintPageRows
        Dim lintBottommostRow As Integer = Math.Min(lintTopmostRow + (mintPageRows - 1), (mzRows.Count - 1))

        '--- Work out the left and right unit numbers, for determining which 
        '--- entries to draw.
        Dim lintColumnUnitWidth As Integer = mintUnitWidth * mintUnitsPerColumn
        ' Converts the page's columns to an inclusive unit range. With 4 units per column, columns
        ' 24 to 29 become units 96 to 119.
        Dim lintLeftUnit As Integer = lintLeftmostColumn * mintUnitsPerColumn
        Dim lintRightUnit As Integer = ((lintRightmostColumn + 1) * mintUnitsPerColumn) - 1

        '----------------------------------------
        '--- Start printing the current page. ---
        '----------------------------------------

        Dim lzHeaderStringFormat As New StringFormat()
        ' One format is shared by headers and entry text. Its alignment is switched to Near before
        ' the entries are drawn.
        lzHeaderStringFormat.Alignment = StringAlignment.Center
        lzHeaderStringFormat.LineAlignment = StringAlignment.Center
        lzHeaderStringFormat.Trimming = StringTrimming.EllipsisCharacter
        lzHeaderStringFormat.FormatFlags = StringFormatFlags.LineLimit
        Dim lzHeaderTextBrush As New SolidBrush(Me.ColumnHeaderForeColour)
        Dim lzRowHeaderTextBrush As New SolidBrush(Me.RowHeaderForeColour)
        Dim lzEntryTextBrush As New SolidBrush(Me.CellForeColour)


        '--- Draw the Column Headers ---
        For lintColIdx As Integer = lintLeftmostColumn To lintRightmostColumn
            ' x positions restart after the row header on every page, so the leftmost column of
            ' each page sits at BodyBounds.Left + mintRowHeaderWidth.
            Dim lintLeft As Integer = e.BodyBounds.Left + mintRowHeaderWidth + (lintColIdx - lintLeftmostColumn) * lintColumnUnitWidth
            Dim lzColumnRect As New Rectangle(lintLeft, e.BodyBounds.Top, lintColumnUnitWidth, mintColumnHeaderHeight)
            Dim lzColumnRectF As New RectangleF(lzColumnRect.Left, lzColumnRect.Top, lzColumnRect.Width, lzColumnRect.Height)

            e.Graphics.FillRectangle(mzColumnBrush, lzColumnRect)
            e.Graphics.DrawRectangle(mzBoxPen, lzColumnRect)

            e.Graphics.DrawString(mzColumns.Item(lintColIdx).Text, Me.Font, lzHeaderTextBrush, lzColumnRectF, lzHeaderStringFormat)

            If mblnShowGrid = True Then
                '--- Draw a vertical grid line ---
                Dim lintRight As Integer = lzColumnRect.Left + lzColumnRect.Width
                ' Draws a vertical line at each column's right edge, down through only the rows
                ' printed on this page.
                e.Graphics.DrawLine(mzGridLinePen, lintRight, e.BodyBounds.Top + lzColumnRect.Height, _
                                                   lintRight, e.BodyBounds.Top + lzColumnRect.Height + ((lintBottommostRow - lintTopmostRow + 1) * mintRowHeight))
            End If
        Next

        '--- Draw the Row Headers ---
        For lintRowIdx As Integer = lintTopmostRow To lintBottommostRow
            Dim lintTop As Integer = e.BodyBounds.Top + mintColumnHeaderHeight + (lintRowIdx - lintTopmostRow) * mintRowHeight
            Dim lzRowRect As New Rectangle(e.BodyBounds.Left, lintTop, mintRowHeaderWidth, mintRowHeight)
            Dim lzRowRectF As New RectangleF(lzRowRect.Left, lzRowRect.Top, lzRowRect.Width, lzRowRect.Height)

            e.Graphics.FillRectangle(mzRowBrush, lzRowRect)
            e.Graphics.DrawRectangle(mzBoxPen, lzRowRect)

            e.Graphics.DrawString(mzRows.Item(lintRowIdx).Text, Me.Font, lzRowHeaderTextBrush, lzRowRectF, lzHeaderStringFormat)

            If mblnShowGrid = True Then
                '--- Draw a horizontal grid line next to the heafer area ---
                Dim lintY As Integer = lzRowRect.Top + lzRowRect.Height
                ' Draws a horizontal line under each row, across only the columns printed on this
                ' page.
                e.Graphics.DrawLine(mzGridLinePen, e.BodyBounds.Left + lzRowRect.Width, lintY, _
                                                   e.BodyBounds.Left + lzRowRect.Width + ((lintRightmostColumn - lintLeftmostColumn + 1) * lintColumnUnitWidth), lintY)
            End If
        Next

        '--- Draw the Schedule Entries ---
        lzHeaderStringFormat.Alignment = StringAlignment.Near
        If Not mzScheduleEntries Is Nothing Then
        For Each lzEntry As ScheduleEntry In mzScheduleEntries

            '--- If it's in range ---
            If (lzEntry.EndUnit >= lintLeftUnit) AndAlso (lzEntry.StartUnit <= lintRightUnit) AndAlso
                   (lzEntry.Row >= lintTopmostRow) AndAlso (lzEntry.Row <= lintBottommostRow) Then

                ' An entry that crosses a page edge is clipped to this page's unit range and
                ' continues on the neighbouring page.
                Dim lintStartUnit As Integer = Math.Max(lzEntry.StartUnit, lintLeftUnit)
                Dim lintEndUnit As Integer = Math.Min(lzEntry.EndUnit, lintRightUnit)

                Dim lintLeft As Integer = e.BodyBounds.Left + mintRowHeaderWidth + (lintStartUnit - lintLeftUnit) * mintUnitWidth
                Dim lintWidth As Integer = ((lintEndUnit - lintStartUnit) + 1) * mintUnitWidth

                If mblnOverlappingStartEnd Then

                    Dim lintSubUnitWidth As Integer = mintUnitWidth \ 2
                    ' The half-unit inset applies only to an end that actually lies on this page.
                    ' A clipped end runs to the page edge. For example, an entry starting on this
                    ' page gains 25 px on the left and loses 25 px of width.
                    If lzEntry.StartUnit >= lintStartUnit Then
                        lintLeft += lintSubUnitWidth
                        lintWidth -= lintSubUnitWidth
                    End If

                    If lzEntry.EndUnit <= lintEndUnit Then
                        lintWidth -= lintSubUnitWidth
                    End If
                End If

                Dim lzEntryRect As New Rectangle(lintLeft, e.BodyBounds.Top + mintColumnHeaderHeight + (lzEntry.Row - lintTopmostRow) * mintRowHeight, lintWidth, mintRowHeight)
                Dim lzEntryRectF As New RectangleF(lzEntryRect.Left, lzEntryRect.Top, lzEntryRect.Width, lzEntryRect.Height)

                Using lzEntryBrush As New SolidBrush(lzEntry.Colour)
                    e.Graphics.FillRectangle(lzEntryBrush, lzEntryRectF)
                End Using

                ' Top and bottom edges are always drawn. The side edges appear only where the
                ' entry really starts or ends on this page, so a clipped side stays open.
                e.Graphics.DrawLine(mzBoxPen, lzEntryRect.Left, lzEntryRect.Top, lzEntryRect.Left + lzEntryRect.Width, lzEntryRect.Top)
                e.Graphics.DrawLine(mzBoxPen, lzEntryRect.Left, lzEntryRect.Top + lzEntryRect.Height, lzEntryRect.Left + lzEntryRect.Width, lzEntryRect.Top + lzEntryRect.Height)

                If lzEntry.StartUnit >= lintLeftUnit Then
                    e.Graphics.DrawLine(mzBoxPen, lzEntryRect.Left, lzEntryRect.Top, lzEntryRect.Left, lzEntryRect.Top + lzEntryRect.Height)
                End If
                If lzEntry.EndUnit <= lintRightUnit Then
                    e.Graphics.DrawLine(mzBoxPen, lzEntryRect.Left + lzEntryRect.Width, lzEntryRect.Top, lzEntryRect.Left + lzEntryRect.Width, lzEntryRect.Top + lzEntryRect.Height)
                End If

                ' Text is drawn only in boxes wider than 30 px.
                If lzEntryRect.Width > 30 Then
                    e.Graphics.DrawString(lzEntry.CellText, Me.Font, lzEntryTextBrush, lzEntryRectF, lzHeaderStringFormat)
                End If

            End If
        Next
        End If

        '--- Dispose objects ---
        lzHeaderTextBrush.Dispose()
        lzRowHeaderTextBrush.Dispose()
        lzEntryTextBrush.Dispose()

        '--- Footer ---
        If mintVertPages = 1 Then
            ' The footer uses a single page number when pages split in only one direction.
            ' Otherwise it prints both, for example "Page 2,1 of 3,2".
            e.Footer.TextRight = "Page " & mintCurrentPageH & " of " & mintHorizPages
        ElseIf mintHorizPages = 1 Then
            e.Footer.TextRight = "Page " & mintCurrentPageV & " of " & mintVertPages
        Else
            e.Footer.TextRight = "Page " & mintCurrentPageH & "," & mintCurrentPageV & " of " & mintHorizPages & "," & mintVertPages
        End If

        'Move back to top-left corner of the page
        ' (Needed to enable print preview on processes and templates)
        If mintCurrentPageH = mintHorizPages AndAlso mintCurrentPageV = mintVertPages Then
            ' Resetting here lets the next run set up its page counts again.
            mintCurrentPageH = 0
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
    End Sub
#End Region

#Region "Design Time Properties"

    ''' <summary>
    ''' Reads the top-left control area's colour. The setter changes only that area and the data
    ''' panel.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Control")> _
    Public Property BackColor() As System.Drawing.Color
        Get
            Return pnlControlArea.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            pnlControlArea.BackColor = Value
            pnlData.BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Labels copy their colours when created, so each colour setter calls ReDraw to apply the new
    ''' colour.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Control")> _
    Public Property ColumnHeaderBackColour As System.Drawing.Color
        Get
            Return mzColumnBrush.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mzColumnBrush.Color = Value

            ReDraw()
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "WindowText")> _
    Public Property ColumnHeaderForeColour As System.Drawing.Color
        Get
            ' Fore colours are kept in the matching pen's Color.
            Return mzColumnPen.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mzColumnPen.Color = Value
            ReDraw()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Control")> _
    Public Property RowHeaderBackColour As System.Drawing.Color
        Get
            Return mzRowBrush.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mzRowBrush.Color = Value
            ReDraw()
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "WindowText")> _
    Public Property RowHeaderForeColour As System.Drawing.Color
        Get
            Return mzRowPen.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mzRowPen.Color = Value
            ReDraw()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "ControlLightLight")> _
    Public Property CellBackColour As System.Drawing.Color
        Get
            Return mzCellBrush.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mzCellBrush.Color = Value
            ReDraw()
        End Set
    End Property
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "WindowText")> _
    Public Property CellForeColour As System.Drawing.Color
        Get
            Return mzCellPen.Color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mzCellPen.Color = Value
            ReDraw()
        End Set
    End Property

    ''' <summary>
    ''' Resizes the four areas before redrawing, since the data area's offset depends on this width.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(100)> _
    Public Property RowHeaderWidth As Integer
        Get
            Return mintRowHeaderWidth
        End Get
        Set(ByVal value As Integer)
            mintRowHeaderWidth = value
            OrganiseLayout()
            ReDraw()
        End Set
    End Property

    ''' <summary>
    ''' Changes every column and entry width. ReDraw recalculates the data panel size.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(50)> _
    Public Property UnitWidth As Integer
        Get
            Return mintUnitWidth
        End Get
        Set(ByVal value As Integer)
            mintUnitWidth = value
            ReDraw()
        End Set
    End Property
    ''' <summary>
    ''' Also changes how many units the double-click range check and printing treat as one column.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(1)> _
    Public Property UnitsPerColumn As Integer
        Get
            Return mintUnitsPerColumn
        End Get
        Set(ByVal value As Integer)
            mintUnitsPerColumn = value
            ReDraw()
        End Set
    End Property

    ''' <summary>
    ''' Changes row positions on screen. Printing and double-click row lookup read the new value
    ''' directly.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(26)> _
    Public Property RowHeight As Integer
        Get
            Return mintRowHeight
        End Get
        Set(ByVal value As Integer)
            mintRowHeight = value
            ReDraw()
        End Set
    End Property
    ''' <summary>
    ''' Moves the data and row areas down, so the panels are laid out again before redrawing.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(21)> _
    Public Property ColumnHeaderHeight As Integer
        Get
            Return mintColumnHeaderHeight
        End Get
        Set(ByVal value As Integer)
            mintColumnHeaderHeight = value
            OrganiseLayout()
            ReDraw()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(True)> _
    Public Property ShowGrid As Boolean
        Get
            Return mblnShowGrid
        End Get
        Set(ByVal value As Boolean)
            mblnShowGrid = value
            ReDraw()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Gray")> _
    Public Property GridLineColour As System.Drawing.Color
        Get
            Return mzGridLinePen.Color
        End Get
        Set(ByVal value As System.Drawing.Color)
            mzGridLinePen.Color = value
            ReDraw()
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(1)> _
    Public Property GridLineThickness As Integer
        Get
            Return mintGridLineThickness
        End Get
        Set(ByVal value As Integer)
            mintGridLineThickness = value
            ReDraw()
        End Set
    End Property

    ''' <summary>
    ''' No redraw here. The drawn entries change at the next ReDraw, while double-click and printing
    ''' use the new value at once.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(False)> _
    Public Property OverlappingScheduleEntries As Boolean
        Get
            Return mblnOverlappingStartEnd
        End Get
        Set(ByVal value As Boolean)
            mblnOverlappingStartEnd = value
        End Set
    End Property

    ''' <summary>
    ''' No redraw here. Borders and grid order change at the next ReDraw.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(True)> _
    Public Property EntryBoxBorder As Boolean
        Get
            Return mblnEntryBoxBorder
        End Get
        Set(ByVal value As Boolean)
            mblnEntryBoxBorder = value
        End Set
    End Property

#End Region

#Region "Compile Time Properties"
    ''' <summary>
    ''' Size needed to show everything without scrolling: the row header width plus the data width.
    ''' For example, with default sizes and 8 columns this is 100 + 400 = 500.
    ''' </summary>
    Public ReadOnly Property FullWidth As Integer
        Get
            Return pnlRowArea.Width + pnlData.Width
        End Get
    End Property

    ''' <summary>
    ''' The column header height plus the data height. For example, with default sizes and 10 rows
    ''' this is 21 + 260 = 281.
    ''' </summary>
    Public ReadOnly Property FullHeight As Integer
        Get
            Return pnlColumnArea.Height + pnlData.Height
        End Get
    End Property

#End Region

End Class
