Public Class NetworkDiagram

#Region "Declarations"

    Private mblnMultiSelect As Boolean = False
    Private mzDefaultBoxSize As New Size(100, 50)
    Private mzBoxSize As Size
    Private mzCellSize As Size
    Private mintMarginX As Integer = 20     ' p/dis
    Private mintMarginY As Integer = 20
    Private mzNodes As New NetworkNodeCollection   ' Empty until Draw, so SelectedNodes is empty
    Private mzGrid As NetworkGrid
    Private mzPreviousCursor As Cursor
    Private mblnDrawAllNodes As Boolean = False
    '   Events
    Event SelectionChanged()
    Event DoubleClicked()
    '   If this is TRUE then the highlit node is scrolled into view when
    '   the NetworkDiagram is loaded
    Private mblnScrollRequiredToHighlitNode As Boolean

#End Region

#Region "Initialise"

    Sub New()
        InitializeComponent()

    End Sub

#End Region

#Region "Draw"

    Sub Draw(ByRef rzNodes As NetworkNodeCollection, ByVal rblnScrollHighlitNodeIntoView As Boolean)
        '   Draw the nodes in rzNodes.

        mzNodes = rzNodes
        '   Create and initialise the network grid for use in the drawing process
        mzGrid = New NetworkGrid(mzNodes)

        ' The box size is reset to the minimum on every call, so it can shrink again when the
        ' longest text gets shorter.
        mzBoxSize = mzDefaultBoxSize

        '   Determine box size. Use default minimum unless default size is insufficient to
        '   contain all the text.
        Dim rzGraphic As Graphics = pnlTapestry.CreateGraphics
        Dim rzTextSize As SizeF
        Dim rzNode As NetworkNode
        For Each rzNode In mzNodes
            rzTextSize = rzGraphic.MeasureString(rzNode.Text, Me.Font)
            ' The +8 gives 4 pixels of padding on each side, matching the 4-pixel text offset in
            ' Draw_Node.
            mzBoxSize.Width = Math.Max(mzBoxSize.Width, CInt(rzTextSize.Width) + 8)
            mzBoxSize.Height = Math.Max(mzBoxSize.Height, CInt(rzTextSize.Height) + 8)
        Next

        ' A cell is a box plus a margin on each side. For example, a 100x50 box with 20 margins
        ' gives a 140x90 cell.
        mzCellSize = New Size(mzBoxSize.Width + (2 * mintMarginX), mzBoxSize.Height + (2 * mintMarginY))
        ' The panel covers the whole grid, so AutoScroll can reach every cell. For example, 5
        ' columns of 140 give a width of 700.
        pnlTapestry.Size = New Size(mzGrid.Cols * mzCellSize.Width, mzGrid.Rows * mzCellSize.Height)

        ' The scroll is only acted on in the Load handler, so it happens only when Draw runs
        ' before the control loads.
        mblnScrollRequiredToHighlitNode = rblnScrollHighlitNodeIntoView

        Draw(rzGraphic)
        rzGraphic.Dispose()

    End Sub

    Private Sub NetworkDiagram_Load(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles MyBase.Load
        If mblnScrollRequiredToHighlitNode = True Then
            ScrollHighlitNodeIntoView()
            ' The flag is cleared so later loads do not scroll again.
            mblnScrollRequiredToHighlitNode = False
        End If
    End Sub
    Private Sub ScrollHighlitNodeIntoView()
        '   If required scroll the highlit node into view
        Dim rzHighNode As NetworkNode

        '   Is there a highlit node
        rzHighNode = mzNodes.GetHighlightNode
        If Not rzHighNode Is Nothing Then

            '   Is there an overflow requiring a scroll
            Try
                ' Grid co-ordinates are 1-based, so column 1 starts at x = 0.
                Dim rzLocation As New Point( _
                     (rzHighNode.GridX - 1) * mzCellSize.Width, _
                     (rzHighNode.GridY - 1) * mzCellSize.Height)
                '   Place a dummy control on the highlit location and scroll it into view
                Using rzCtrl As New Label
                    rzCtrl.Location = rzLocation
                    rzCtrl.Size = mzCellSize
                    pnlTapestry.Controls.Add(rzCtrl)
                    ScrollControlIntoView(rzCtrl)
                    pnlTapestry.Controls.Remove(rzCtrl)
                End Using
            Catch Ex As Exception
            End Try
        End If
    End Sub
    Private Sub Draw(ByVal rzGraphics As Graphics)
        Dim rintNodeCount As Integer
        Dim intFirstCol, intFirstRow As Integer
        Dim intLastCol, intLastRow As Integer
        Dim rzNode As NetworkNode

        If Not mzGrid Is Nothing Then

            ' The whole surface is cleared before drawing, so stale boxes and links do not remain.
            rzGraphics.Clear(BackColor)

            '   Draw the nodes and the joins between the node predecessors and successors
            '   and the nodes.
            intFirstCol = 1     ' Default - draw all nodes
            intFirstRow = 1
            intLastCol = mzGrid.Cols
            intLastRow = mzGrid.Rows
            ' Only the cells inside the scrolled view are drawn, unless GetImage has set
            ' mblnDrawAllNodes. With AutoScroll the panel's Left and Top go negative as the view
            ' scrolls. For example, Left = -280 with a 140-wide cell gives first column 3. The +1
            ' on the last column and row covers partly visible cells, and the result is capped at
            ' the grid size.
            If mblnDrawAllNodes = False Then
                ' ie we only want the initial display - other nodes exist
                intFirstCol = CInt(Int((0 - pnlTapestry.Left) / mzCellSize.Width)) + 1
                intFirstRow = CInt(Int((0 - pnlTapestry.Top) / mzCellSize.Height)) + 1
                '   Look for last and first columns and rows that are visible
                intLastCol = Math.Min(CInt(Int(Me.Width / mzCellSize.Width)) + intFirstCol + 1, mzGrid.Cols)
                intLastRow = Math.Min(CInt(Int(Me.Height / mzCellSize.Height)) + intFirstRow + 1, mzGrid.Rows)
            End If

            '   Draw links between nodes
            For Each rzNode In mzNodes

                '   Only join nodes if the lower of the two is in the first or a later row
                '   and to the right of intColEnd (as it is drawn below intColEnd, which is the
                '   last column that is drawn).
                '   Only when the upper node is to the left of the lower and it is in a row
                '   which is over an upperconstrained row, need be drawn.

                ' May need to draw links to off-screen nodes

                For rintNodeCount = 0 To rzNode.Predecessors.Count - 1
                    '   Only join nodes where at least one of the nodes exists within the drawing
                    '   boundaries.
                    With mzNodes(rzNode.Predecessors(rintNodeCount).NodeID)
                        ' A link is drawn when the column span of its two ends overlaps the
                        ' visible columns. The test works in either left-right order. The same
                        ' rule applies to rows below, so links to off-screen nodes are still
                        ' drawn.
                        If (.GridX <= intLastCol AndAlso rzNode.GridX >= intFirstCol) _
                            OrElse (.GridX >= intFirstCol AndAlso rzNode.GridX <= intLastCol) Then
                            If (.GridY <= intLastRow AndAlso rzNode.GridY >= intFirstRow) _
                                OrElse (.GridY >= intFirstRow AndAlso rzNode.GridY <= intLastRow) Then

                                Join_Nodes(rzGraphics, mzNodes(rzNode.Predecessors(rintNodeCount).NodeID), rzNode, _
                                    rzNode.Predecessors(rintNodeCount).LineColour, rzNode.Predecessors(rintNodeCount).LineWidth)

                            End If
                        End If
                    End With
                Next
            Next

            '   Draw the nodes. This is done after the links because it is normal
            '   to have some links with the same destination and the nodes themselves
            '   obscure the links.
            For intColCount As Integer = intFirstCol To intLastCol
                For intRowCount As Integer = intFirstRow To intLastRow
                    '   If there is a node in the current grid co-ordinates, draw it
                    If mzGrid.Exists(intColCount, intRowCount) = True Then

                        Draw_Node(rzGraphics, mzGrid.GetNode(intColCount, intRowCount))
                    End If
                Next
            Next

        End If

    End Sub
    Private Sub Draw_Node(ByRef rzGraphics As Graphics, ByRef rzNode As NetworkNode)

        Dim intX, intY As Integer
        Dim rzFillColour, rzFontColour As Color

        '   Determine the X and Y co-ordinates of the top left corner of the box
        intX = (mzCellSize.Width * (rzNode.GridX - 1)) + mintMarginX
        intY = (mzCellSize.Height * (rzNode.GridY - 1)) + mintMarginY

        '   Determine fill and font colours
        rzFillColour = rzNode.Colour
        rzFontColour = Color.Black
        ' Selection is shown by inverting the colours, overriding the node's own colour.
        If rzNode.IsSelected = True Then
            rzFillColour = Color.Black
            rzFontColour = Color.White
        End If

        '   Fill the background
        Using rzFillBrush As New SolidBrush(rzFillColour)
            Using rzFontBrush As New SolidBrush(rzFontColour)
                rzGraphics.FillRectangle(rzFillBrush, New Rectangle(intX, intY, mzBoxSize.Width, mzBoxSize.Height))

                '   Draw the text
                rzGraphics.DrawString(rzNode.Text, Me.Font, rzFontBrush, New RectangleF(intX + 4, intY + 4, mzBoxSize.Width - 4, mzBoxSize.Height - 4))

                '   Display the highlighted node as a thick red-bordered box
                If rzNode.ID = mzNodes.HighlightNodeID Then
                    ' The red border starts 2 pixels outside the box. Exit Sub skips the 3-D
                    ' border, so the two are never combined.
                    Dim rzOrigin As New Point( _
                        (mzCellSize.Width * (rzNode.GridX - 1)) + mintMarginX - 2, _
                        (mzCellSize.Height * (rzNode.GridY - 1)) + mintMarginY - 2)
                    Using rzPen As New Pen(Color.Red, 3)
                        rzGraphics.DrawRectangle(rzPen, New Rectangle(rzOrigin, New Size(mzBoxSize.Width + 3, mzBoxSize.Height + 3)))
                        Exit Sub
                    End Using
                End If

                '   Draw the border
                '   The scheme below is basically to draw a highlight view on the upper and left edges and 
                '   a darker shade on the lower and right edges. The second pane above is to give it a more
                '   3-D look.

                Using rzLightPen As New Pen(Color.FromKnownColor(KnownColor.ControlLightLight))
                    Using rzDarkPen As New Pen(Color.FromKnownColor(KnownColor.ControlDarkDark))

                        ' Two light lines on the top and left edges and two dark lines on the
                        ' bottom and right edges give a raised look.
                        rzGraphics.DrawLine(rzLightPen, New Point(intX - 2, intY - 1), New Point(intX + mzBoxSize.Width + 1, intY - 1))
                        rzGraphics.DrawLine(rzLightPen, New Point(intX - 2, intY - 2), New Point(intX + mzBoxSize.Width + 1, intY - 2))
                        rzGraphics.DrawLine(rzLightPen, New Point(intX - 2, intY - 2), New Point(intX - 2, intY + mzBoxSize.Height + 1))
                        rzGraphics.DrawLine(rzLightPen, New Point(intX - 1, intY - 2), New Point(intX - 1, intY + mzBoxSize.Height + 1))

                        rzGraphics.DrawLine(rzDarkPen, New Point(intX + mzBoxSize.Width, intY), New Point(intX + mzBoxSize.Width, intY + mzBoxSize.Height + 1))
                        rzGraphics.DrawLine(rzDarkPen, New Point(intX + mzBoxSize.Width + 1, intY - 1), New Point(intX + mzBoxSize.Width + 1, intY + mzBoxSize.Height + 1))
                        rzGraphics.DrawLine(rzDarkPen, New Point(intX, intY + mzBoxSize.Height), New Point(intX + mzBoxSize.Width + 1, intY + mzBoxSize.Height))
                        rzGraphics.DrawLine(rzDarkPen, New Point(intX - 1, intY + mzBoxSize.Height + 1), New Point(intX + mzBoxSize.Width + 1, intY + mzBoxSize.Height + 1))

                    End Using
                End Using

            End Using
        End Using

    End Sub
    Private Sub Join_Nodes(ByRef rzGraphics As Graphics, ByVal rzNode1 As NetworkNode, _
                        ByVal rzNode2 As NetworkNode, ByVal rzLineColour As Color, _
                        ByVal rintWidth As Integer)
        '   Draw a link(s) between two nodes

        Dim X1, Y1, X2, Y2 As Integer

        '   Determine the start and end co-ordinates for the joining line
        '   It starts at the top right corner of the predecessor node
        X1 = (mzCellSize.Width * (rzNode1.GridX - 1)) + mintMarginX + mzBoxSize.Width + 2
        ' The link starts 2 pixels right of the predecessor's right edge, at its vertical centre.
        ' For example, row 1 with a box height of 50 gives y = 45.
        Y1 = (mzCellSize.Height * (rzNode1.GridY - 1)) + mintMarginY + CInt(mzBoxSize.Height / 2)

        '   It ends at the left vertical centre of the successor node
        X2 = (mzCellSize.Width * (rzNode2.GridX - 1)) + mintMarginX - 3
        ' The link ends 3 pixels left of the successor, clear of its border lines.
        Y2 = (mzCellSize.Height * (rzNode2.GridY - 1)) + mintMarginY + CInt(mzBoxSize.Height / 2)

        ' Each link is drawn in its predecessor's line colour and width.
        Using rzPen As New Pen(rzLineColour, rintWidth)
            rzGraphics.DrawLine(rzPen, New Point(X1, Y1), New Point(X2, Y2))
        End Using

    End Sub
    ''' <summary>
    ''' X and Y are in panel co-ordinates. Draw must have run first to set the cell size. Points in
    ''' a cell's margin return Nothing. For example, X = 165 gives column 2 with offset 25, which
    ''' falls inside the box.
    ''' </summary>
    Public Function HitTest(ByVal X As Integer, ByVal Y As Integer) As NetworkNode
        '   Determine whether there is a node at location X, Y
        '   Also check whether point is within a node's margin
        Dim intCol As Integer, intRow As Integer
        Dim intXOffset As Integer, intYOffset As Integer

        intCol = CInt(Int(X / mzCellSize.Width)) + 1
        intRow = CInt(Int(Y / mzCellSize.Height)) + 1
        intXOffset = X Mod mzCellSize.Width
        intYOffset = Y Mod mzCellSize.Height

        ' The bounds are inclusive, so a click on a box edge still counts as a hit.
        If intXOffset >= mintMarginX AndAlso intXOffset <= mintMarginX + mzBoxSize.Width _
            AndAlso intYOffset >= mintMarginY AndAlso intYOffset <= mintMarginY + mzBoxSize.Height _
            AndAlso mzGrid.Exists(intCol, intRow) = True Then
            Return mzGrid.GetNode(intCol, intRow)
        Else
            Return Nothing
        End If

    End Function
    Private Sub Tapestry_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTapestry.MouseDown
        '   Highlight or dehighlight box and handle na node selection process
        Dim intRelatedColCount As Integer, intRelatedRowCount As Integer
        Dim intXOffset As Integer, intYOffset As Integer
        Dim rzClickedNode As NetworkNode
        Dim rzGraphics As Graphics
        Dim rblnCtrlKeyDown As Boolean
        Dim rblnSelectionChanged As Boolean
        Dim rzNode As NetworkNode

        ' Only the first press of a double-click changes the selection. The second press arrives
        ' with Clicks = 2 and is ignored. Before Draw (an empty pedigree) there is no grid or cell size.
        If e.Clicks = 1 AndAlso Not mzGrid Is Nothing Then

            intRelatedColCount = CInt(Int(e.X / mzCellSize.Width)) + 1
            intRelatedRowCount = CInt(Int(e.Y / mzCellSize.Height)) + 1

            intXOffset = e.X Mod mzCellSize.Width
            intYOffset = e.Y Mod mzCellSize.Height

            rzClickedNode = Nothing

            If intXOffset >= mintMarginX AndAlso intXOffset <= mintMarginX + mzBoxSize.Width _
                AndAlso intYOffset >= mintMarginY AndAlso intYOffset <= mintMarginY + mzBoxSize.Height _
                AndAlso mzGrid.Exists(intRelatedColCount, intRelatedRowCount) = True Then
                '   Found an existing node
                rzClickedNode = mzGrid.GetNode(intRelatedColCount, intRelatedRowCount)
            End If

            rzGraphics = pnlTapestry.CreateGraphics

            ' The Ctrl state is read when the button goes down.
            rblnCtrlKeyDown = (Control.ModifierKeys And Keys.Control) = Keys.Control

            ' A right-click on an already selected node leaves the selection alone, so a context
            ' menu acts on the current selection.
            If Not rzClickedNode Is Nothing _
                AndAlso rzClickedNode.IsSelected = True AndAlso e.Button = MouseButtons.Right Then
                ' Exit early if the clicked node has been previously selected and
                ' the click was done with the right mouse button.
                '   Need to check in case the user is using the node with
                '   a context menu
            Else
                rblnSelectionChanged = False

                ' Do we clear the selection ?
                If mblnMultiSelect = False OrElse rblnCtrlKeyDown = False _
                    OrElse (Not rzClickedNode Is Nothing AndAlso rblnCtrlKeyDown = False) Then


                    ' Clear the selection on the clicked node is nothing and control key is
                    ' not pressed.
                    For Each rzNode In mzNodes
                        ' If a node is :
                        ' a) Selected
                        ' AND
                        '    ( It is not the node that we just clicked on OR
                        '      the ctrl key is not pressed )
                        '
                        ' Then unselect it
                        If rzNode IsNot rzClickedNode AndAlso rzNode.IsSelected = True Then
                            rzNode.IsSelected = False
                            ' The node is redrawn at once on the panel rather than waiting for
                            ' Paint.
                            Draw_Node(rzGraphics, rzNode)
                            rblnSelectionChanged = True
                        End If
                    Next

                End If

                If Not rzClickedNode Is Nothing Then
                    ' Select the clicked node.
                    rzClickedNode.IsSelected = Not rzClickedNode.IsSelected
                    Draw_Node(rzGraphics, rzClickedNode)
                    rblnSelectionChanged = True
                End If

                If rblnSelectionChanged = True Then
                    '   If the selected nodes have changed raise a selection changed event
                    RaiseEvent SelectionChanged()
                End If
            End If

            rzGraphics.Dispose()

        End If

    End Sub
    Private Sub pnlTapestry_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTapestry.Paint
        Draw(e.Graphics)
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property SelectedNodes() As NetworkNodeCollection
        Get
            ' A new collection is built on each call, in node order. It is empty when nothing is
            ' selected.
            Dim rzSelectionCollection As New NetworkNodeCollection
            Dim rzNode As NetworkNode

            For Each rzNode In mzNodes
                If rzNode.IsSelected = True Then
                    rzSelectionCollection.Add(rzNode)
                End If
            Next

            Return rzSelectionCollection

        End Get
    End Property

#End Region

#Region "GetImage - Get an image of the drawing for use in printing etc."


    Public Function GetImage() As Bitmap

        '   Draw the network diagram, returning a bitmap.

        Dim rintWidth, rintHeight As Integer
        Dim rzBitmap As Bitmap = Nothing
        Dim rzCtrl As Control = pnlTapestry

        rintWidth = rzCtrl.Width
        rintHeight = rzCtrl.Height

        ' Captures over 15,000,000 pixels are refused with a message and Nothing is returned. For
        ' example, 5000 x 3000 is accepted, but any larger area is refused.
        If rintHeight * rintWidth > 15000000 Then
            MsgBox("Display area is too large to copy to the clipboard", _
                    MsgBoxStyle.OkOnly, "Image capture failed")
            Return Nothing
        Else
            Try

                ShowBusy()

                rzBitmap = New Bitmap(rintWidth, rintHeight)

                ' DrawToBitmap raises Paint, which calls Draw. Without this flag only the
                ' scrolled-in cells would appear in the bitmap. Finally clears the flag even when
                ' capture fails.
                mblnDrawAllNodes = True
                rzCtrl.DrawToBitmap(rzBitmap, rzCtrl.ClientRectangle)

                ' The caller gets the same bitmap that was placed on the clipboard. On failure it
                ' is disposed and Nothing is returned.
                System.Windows.Forms.Clipboard.SetDataObject(rzBitmap)

            Catch ex As Exception

                MsgBox("Failed to capture image:" & vbCrLf & ex.ToString, _
                    MsgBoxStyle.OkOnly, "Image capture failed")
                If Not rzBitmap Is Nothing Then rzBitmap.Dispose()
                Return Nothing

            Finally

                mblnDrawAllNodes = False
                ShowNotBusy()
            End Try
            Return rzBitmap
        End If
    End Function

#End Region

#Region "Show Busy/Not Busy Cursors"

    ''' <summary>
    ''' This stores the cursor that ShowNotBusy restores, so the two calls must stay paired. A
    ''' second ShowBusy call before restoring would store the wait cursor.
    ''' </summary>
    Private Sub ShowBusy()

        '   Change mouse pointer to the hourglass
        mzPreviousCursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

    End Sub
    Private Sub ShowNotBusy()

        '   Change the mouse pointer back to what it originally was
        Cursor.Current = mzPreviousCursor

    End Sub

#End Region

#Region "Network Diagram Properties"

    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(20)> _
    Public Property MarginX() As Integer
        Get
            ' Margin changes take effect on the next public Draw, which recomputes the cell size.
            Return mintMarginX
        End Get
        Set(ByVal value As Integer)
            mintMarginX = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True), _
        System.ComponentModel.DefaultValue(20)> _
        Public Property MarginY() As Integer
        Get
            Return mintMarginY
        End Get
        Set(ByVal value As Integer)
            mintMarginY = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(GetType(Size), "100,50")> _
    Public Property MinimumBoxSize() As Size
        Get
            ' This is a lower bound only; text can enlarge the box beyond it.
            Return mzDefaultBoxSize
        End Get
        Set(ByVal value As Size)
            mzDefaultBoxSize = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property MultiSelect() As Boolean
        Get
            Return mblnMultiSelect
        End Get
        Set(ByVal value As Boolean)
            mblnMultiSelect = value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    Public Overrides Property ContextMenuStrip() As ContextMenuStrip
        Get
            Return pnlTapestry.ContextMenuStrip
        End Get
        Set(ByVal value As ContextMenuStrip)
            pnlTapestry.ContextMenuStrip = value
            ' The menu is set on both the control and the panel so a right-click anywhere shows
            ' it. The getter reads the panel's copy.
            MyBase.ContextMenuStrip = value
        End Set
    End Property

#End Region

    Private Sub NetworkDiagram_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ' Clicks on the control outside the panel go through the same selection logic.
        Tapestry_MouseDown(sender, e)
    End Sub

    Private Sub pnlTapestry_DoubleClick(sender As Object, e As EventArgs) Handles pnlTapestry.DoubleClick
        RaiseEvent DoubleClicked()
    End Sub

    Private Sub NetworkDiagram_DoubleClick(sender As Object, e As EventArgs) Handles MyBase.DoubleClick
        RaiseEvent DoubleClicked()
    End Sub

End Class
