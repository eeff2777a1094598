' Stand-in for Nevron.Diagram: the drawing document with its layer, style sheets, background and
' event sink, the 2D shape and the routable connector that joins two shapes.

Imports Nevron.Dom
Imports Nevron.GraphicsCore

Namespace Diagram

    ''' <summary>Design-time data the designer stores on documents and views; kept as given.</summary>
    <Serializable>
    Public Class NBinaryState
    End Class

    Public Enum RoutableConnectorType
        DynamicPolyline
    End Enum

    ''' <summary>What the user may not do to an element in the view.</summary>
    Public Class NAbilities
        Public Property All As Boolean
    End Class

    Public Class NStyle
        Public Property FillStyle As NFillStyle
        Public Property StrokeStyle As NStrokeStyle
        Public Property TextStyle As NTextStyle
        Public Property StartArrowheadStyle As NArrowheadStyle
        Public Property EndArrowheadStyle As NArrowheadStyle
    End Class

    ''' <summary>A named style that shapes and connectors refer to by name.</summary>
    Public Class NStyleSheet
        Inherits NNode
        Private mstrName As String
        Private mzStyle As New NStyle

        Public Sub New(ByVal rstrName As String)
            mstrName = rstrName
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mstrName
            End Get
        End Property

        Public ReadOnly Property Style As NStyle
            Get
                Return mzStyle
            End Get
        End Property
    End Class

    Public Class NStyleSheetCollection
        Private mzSheets As New Dictionary(Of String, NStyleSheet)

        Public Sub AddChild(ByVal rzSheet As NStyleSheet)
            mzSheets(rzSheet.Name) = rzSheet
        End Sub

        ''' <summary>Nothing for an empty or unknown name.</summary>
        Friend Function Find(ByVal rstrName As String) As NStyleSheet
            If String.IsNullOrEmpty(rstrName) OrElse Not mzSheets.ContainsKey(rstrName) Then Return Nothing
            Return mzSheets(rstrName)
        End Function
    End Class

    Public Class NFrameStyle
        Public Property Visible As Boolean = True
    End Class

    Public Class NBackgroundStyle
        Public Property FrameStyle As New NFrameStyle
        Public Property FillStyle As NFillStyle = New NColorFillStyle(Color.White)
    End Class

    ''' <summary>A 2D shape; connectors derive from it.</summary>
    Public Class NShape
        Inherits NNode
        Friend Const DEFAULT_FONT_NAME As String = "Segoe UI"
        Friend Bounds As RectangleF
        Friend Rounded As Boolean
        Private mstrText As String = ""

        Public Property Protection As New NAbilities
        Private mstrStyleSheetName As String = ""

        Public Property StyleSheetName As String
            Get
                Return mstrStyleSheetName
            End Get
            Set(ByVal value As String)
                mstrStyleSheetName = value
                If Document IsNot Nothing Then Document.RaiseChanged()
            End Set
        End Property

        Friend Sub New(ByVal rzSize As NSizeF)
            Bounds = New RectangleF(0, 0, rzSize.Width, rzSize.Height)
        End Sub

        Public Property Text As String
            Get
                Return mstrText
            End Get
            Set(ByVal value As String)
                mstrText = value
                If Document IsNot Nothing Then Document.RaiseChanged()
            End Set
        End Property

        ''' <summary>Resizes the shape to its text plus the margins, keeping its top-left corner.</summary>
        Public Sub SizeToText(ByVal rzMargins As NMarginsF)
            Using lzFont As New Font(DEFAULT_FONT_NAME, 9.0F), lzBitmap As New Bitmap(1, 1), lzGraphics As Graphics = Graphics.FromImage(lzBitmap)
                Dim lzSize As SizeF = lzGraphics.MeasureString(If(mstrText = "", " ", mstrText), If(TextFont(), lzFont))
                Bounds.Size = New SizeF(lzSize.Width + rzMargins.Left + rzMargins.Right, lzSize.Height + rzMargins.Top + rzMargins.Bottom)
            End Using
        End Sub

        Friend Function Sheet() As NStyleSheet
            If Document Is Nothing Then Return Nothing
            Return Document.StyleSheets.Find(StyleSheetName)
        End Function

        Private Function TextFont() As Font
            Dim lzSheet As NStyleSheet = Sheet()
            If lzSheet Is Nothing OrElse lzSheet.Style.TextStyle Is Nothing Then Return Nothing
            Return lzSheet.Style.TextStyle.Font
        End Function

        Friend ReadOnly Property Centre As PointF
            Get
                Return New PointF(Bounds.X + Bounds.Width / 2, Bounds.Y + Bounds.Height / 2)
            End Get
        End Property

        ''' <summary>Where the line from the centre towards rzTarget leaves the bounds.</summary>
        Friend Function BoundaryPoint(ByVal rzTarget As PointF) As PointF
            Dim lzC As PointF = Centre
            Dim ldx As Double = rzTarget.X - lzC.X
            Dim ldy As Double = rzTarget.Y - lzC.Y
            If ldx = 0 AndAlso ldy = 0 Then Return lzC
            Dim ldblScale As Double = Math.Min(If(ldx = 0, Double.MaxValue, (Bounds.Width / 2) / Math.Abs(ldx)), _
                                               If(ldy = 0, Double.MaxValue, (Bounds.Height / 2) / Math.Abs(ldy)))
            Return New PointF(CSng(lzC.X + ldx * ldblScale), CSng(lzC.Y + ldy * ldblScale))
        End Function
    End Class

    ''' <summary>A connector from one shape to another, drawn as a polyline through its bend points.</summary>
    Public Class NRoutableConnector
        Inherits NShape
        Public Property ConnectorType As RoutableConnectorType
        Public Property FromShape As NShape
        Public Property ToShape As NShape
        ''' <summary>Bend points between the two shapes, set by a layout with polyline routing.</summary>
        Friend BendPoints As New List(Of PointF)

        Public Sub New()
            MyBase.New(New NSizeF(0, 0))
        End Sub

        ''' <summary>The points of the line: from the source edge, through the bends, to the target edge.</summary>
        Friend Function GetPoints() As List(Of PointF)
            Dim lzPoints As New List(Of PointF)
            If FromShape Is Nothing OrElse ToShape Is Nothing Then Return lzPoints
            Dim lzFirstAim As PointF = If(BendPoints.Count > 0, BendPoints(0), ToShape.Centre)
            Dim lzLastAim As PointF = If(BendPoints.Count > 0, BendPoints(BendPoints.Count - 1), FromShape.Centre)
            lzPoints.Add(FromShape.BoundaryPoint(lzFirstAim))
            lzPoints.AddRange(BendPoints)
            lzPoints.Add(ToShape.BoundaryPoint(lzLastAim))
            Return lzPoints
        End Function
    End Class

    ''' <summary>The document's one layer of shapes and connectors, in drawing order.</summary>
    Public Class NLayer
        Private mzDocument As NDrawingDocument
        Friend ReadOnly Items As New List(Of NNode)

        Friend Sub New(ByVal rzDocument As NDrawingDocument)
            mzDocument = rzDocument
        End Sub

        Public Sub AddChild(ByVal rzNode As NNode)
            rzNode.Document = mzDocument
            Items.Add(rzNode)
            mzDocument.RaiseChanged()
        End Sub

        Public Sub RemoveChild(ByVal rzNode As NNode)
            If Items.Remove(rzNode) Then rzNode.Document = Nothing
            mzDocument.RaiseChanged()
        End Sub

        Public ReadOnly Property Children(ByVal rzFilter As Filters.NFilter) As NNodeList
            Get
                Dim lzList As New NNodeList
                For Each lzNode As NNode In Items
                    If rzFilter Is Nothing OrElse rzFilter.Filter(lzNode) Then lzList.Add(lzNode)
                Next
                Return lzList
            End Get
        End Property
    End Class

    Public Class NNodeViewEventArgs
        Inherits EventArgs
        Public ReadOnly Node As NNode
        Public Sub New(ByVal rzNode As NNode)
            Node = rzNode
        End Sub
    End Class

    Public Class NNodeMouseEventArgs
        Inherits NNodeViewEventArgs
        Public ReadOnly Button As MouseButtons
        Public Property Handled As Boolean
        Public Sub New(ByVal rzNode As NNode, ByVal reButton As MouseButtons)
            MyBase.New(rzNode)
            Button = reButton
        End Sub
    End Class

    Public Delegate Sub NodeMouseEventHandler(ByVal args As NNodeMouseEventArgs)
    Public Delegate Sub NodeViewEventHandler(ByVal args As NNodeViewEventArgs)

    ''' <summary>The events a view raises for the nodes of its document.</summary>
    Public Class NEventSinkService
        Public Event NodeMouseDown As NodeMouseEventHandler
        Public Event NodeMouseUp As NodeMouseEventHandler
        Public Event NodeDoubleClick As NodeViewEventHandler

        Friend Sub OnNodeMouseDown(ByVal args As NNodeMouseEventArgs)
            RaiseEvent NodeMouseDown(args)
        End Sub
        Friend Sub OnNodeMouseUp(ByVal args As NNodeMouseEventArgs)
            RaiseEvent NodeMouseUp(args)
        End Sub
        Friend Sub OnNodeDoubleClick(ByVal args As NNodeViewEventArgs)
            RaiseEvent NodeDoubleClick(args)
        End Sub
    End Class

    ''' <summary>
    ''' The drawing: one active layer, the style sheets, the background and the event sink. A click
    ''' on no shape reports the document itself as the node.
    ''' </summary>
    Public Class NDrawingDocument
        Inherits NNode
        Private Const CONTENT_MARGIN As Single = 20

        Public Property DesignTimeState As NBinaryState
        Public ReadOnly Property ActiveLayer As NLayer
        Public ReadOnly Property StyleSheets As New NStyleSheetCollection
        Public ReadOnly Property BackgroundStyle As New NBackgroundStyle
        Public ReadOnly Property EventSinkService As New NEventSinkService
        ''' <summary>The drawing's extent, grown by SizeToContent.</summary>
        Public Property Bounds As New RectangleF(0, 0, 400, 300)

        Friend Event Changed As EventHandler

        Public Sub New()
            ActiveLayer = New NLayer(Me)
        End Sub

        Friend Sub RaiseChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Fits the bounds round every shape and bend point, with a margin.</summary>
        Public Sub SizeToContent()
            Dim lzArea As RectangleF = RectangleF.Empty
            For Each lzNode As NNode In ActiveLayer.Items
                Dim lzPart As RectangleF
                If TypeOf lzNode Is NRoutableConnector Then
                    Dim lzPoints As List(Of PointF) = DirectCast(lzNode, NRoutableConnector).GetPoints()
                    If lzPoints.Count = 0 Then Continue For
                    lzPart = New RectangleF(lzPoints(0), SizeF.Empty)
                    For Each lzPoint As PointF In lzPoints
                        lzPart = RectangleF.Union(lzPart, New RectangleF(lzPoint, New SizeF(0.1F, 0.1F)))
                    Next
                ElseIf TypeOf lzNode Is NShape Then
                    lzPart = DirectCast(lzNode, NShape).Bounds
                Else
                    Continue For
                End If
                lzArea = If(lzArea.IsEmpty, lzPart, RectangleF.Union(lzArea, lzPart))
            Next
            If lzArea.IsEmpty Then Exit Sub
            lzArea.Inflate(CONTENT_MARGIN, CONTENT_MARGIN)
            Bounds = lzArea
            RaiseChanged()
        End Sub
    End Class

End Namespace
