' Stand-in for Nevron.Diagram.WinForm: the Windows Forms view that draws a drawing document's
' shapes and connectors and reports mouse presses, releases and double clicks on them through
' the document's event sink.

Imports Nevron.Diagram
Imports Nevron.Dom
Imports Nevron.GraphicsCore

Namespace Diagram.WinForm

    Public Class NGlobalVisibility
        ''' <summary>When True each shape shows its centre port as a small cross.</summary>
        Public Property ShowPorts As Boolean = True
    End Class

    Public Class NDrawingView
        Inherits UserControl
        Private Const HIT_TOLERANCE As Single = 4
        Private mzDocument As NDrawingDocument
        ''' <summary>The node the view marks as selected when a press is left to it.</summary>
        Private mzSelected As NNode

        Public Property DesignTimeState As NBinaryState
        Public Property RenderTechnology As RenderTechnology = RenderTechnology.GDIPlus
        Public ReadOnly Property GlobalVisibility As New NGlobalVisibility
        Public Property WindowBackColor As Color = SystemColors.AppWorkspace

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
        End Sub

        Public Property Document As NDrawingDocument
            Get
                Return mzDocument
            End Get
            Set(ByVal value As NDrawingDocument)
                If mzDocument IsNot Nothing Then RemoveHandler mzDocument.Changed, AddressOf Document_Changed
                mzDocument = value
                If mzDocument IsNot Nothing Then AddHandler mzDocument.Changed, AddressOf Document_Changed
                Document_Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub Document_Changed(ByVal sender As Object, ByVal e As EventArgs)
            If mzDocument IsNot Nothing Then
                AutoScrollMinSize = New Size(CInt(Math.Ceiling(mzDocument.Bounds.Right)), CInt(Math.Ceiling(mzDocument.Bounds.Bottom)))
            End If
            Invalidate()
        End Sub

#Region "Drawing"
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim lzG As Graphics = e.Graphics
            lzG.Clear(WindowBackColor)
            If mzDocument Is Nothing Then Exit Sub
            If RenderTechnology = RenderTechnology.GDIPlus Then lzG.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            lzG.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)

            Using lzBrush As Brush = mzDocument.BackgroundStyle.FillStyle.CreateBrush()
                lzG.FillRectangle(lzBrush, mzDocument.Bounds)
            End Using
            If mzDocument.BackgroundStyle.FrameStyle.Visible Then
                lzG.DrawRectangle(Pens.Gray, mzDocument.Bounds.X, mzDocument.Bounds.Y, mzDocument.Bounds.Width, mzDocument.Bounds.Height)
            End If

            ' Connectors first, so the shapes cover the ends of the lines.
            For Each lzNode As NNode In mzDocument.ActiveLayer.Items
                If TypeOf lzNode Is NRoutableConnector Then DrawConnector(lzG, DirectCast(lzNode, NRoutableConnector))
            Next
            For Each lzNode As NNode In mzDocument.ActiveLayer.Items
                If TypeOf lzNode Is NShape AndAlso Not TypeOf lzNode Is NRoutableConnector Then DrawShape(lzG, DirectCast(lzNode, NShape))
            Next
        End Sub

        Private Sub DrawShape(ByVal rzG As Graphics, ByVal rzShape As NShape)
            Dim lzStyle As NStyle = If(rzShape.Sheet() Is Nothing, Nothing, rzShape.Sheet().Style)
            Dim lzBounds As RectangleF = rzShape.Bounds
            Using lzPath As New Drawing2D.GraphicsPath
                If rzShape.Rounded Then
                    Dim lsngR As Single = Math.Min(10, Math.Min(lzBounds.Width, lzBounds.Height) / 2)
                    lzPath.AddArc(lzBounds.X, lzBounds.Y, lsngR * 2, lsngR * 2, 180, 90)
                    lzPath.AddArc(lzBounds.Right - lsngR * 2, lzBounds.Y, lsngR * 2, lsngR * 2, 270, 90)
                    lzPath.AddArc(lzBounds.Right - lsngR * 2, lzBounds.Bottom - lsngR * 2, lsngR * 2, lsngR * 2, 0, 90)
                    lzPath.AddArc(lzBounds.X, lzBounds.Bottom - lsngR * 2, lsngR * 2, lsngR * 2, 90, 90)
                    lzPath.CloseFigure()
                Else
                    lzPath.AddRectangle(lzBounds)
                End If
                Using lzFill As Brush = If(lzStyle IsNot Nothing AndAlso lzStyle.FillStyle IsNot Nothing, lzStyle.FillStyle.CreateBrush(), New SolidBrush(Color.White))
                    rzG.FillPath(lzFill, lzPath)
                End Using
                Using lzPen As Pen = If(lzStyle IsNot Nothing AndAlso lzStyle.StrokeStyle IsNot Nothing, lzStyle.StrokeStyle.CreatePen(), New Pen(Color.Black))
                    rzG.DrawPath(lzPen, lzPath)
                End Using
            End Using

            Using lzFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                If lzStyle IsNot Nothing AndAlso lzStyle.TextStyle IsNot Nothing Then
                    Using lzBrush As New SolidBrush(lzStyle.TextStyle.Color)
                        rzG.DrawString(rzShape.Text, lzStyle.TextStyle.Font, lzBrush, lzBounds, lzFormat)
                    End Using
                Else
                    Using lzFont As New Font(NShape.DEFAULT_FONT_NAME, 9.0F)
                        rzG.DrawString(rzShape.Text, lzFont, Brushes.Black, lzBounds, lzFormat)
                    End Using
                End If
            End Using

            If GlobalVisibility.ShowPorts Then
                Dim lzC As PointF = rzShape.Centre
                rzG.DrawLine(Pens.Blue, lzC.X - 3, lzC.Y - 3, lzC.X + 3, lzC.Y + 3)
                rzG.DrawLine(Pens.Blue, lzC.X - 3, lzC.Y + 3, lzC.X + 3, lzC.Y - 3)
            End If
            If rzShape Is mzSelected Then
                Using lzPen As New Pen(SystemColors.Highlight) With {.DashStyle = Drawing2D.DashStyle.Dash}
                    rzG.DrawRectangle(lzPen, lzBounds.X - 3, lzBounds.Y - 3, lzBounds.Width + 6, lzBounds.Height + 6)
                End Using
            End If
        End Sub

        Private Sub DrawConnector(ByVal rzG As Graphics, ByVal rzConn As NRoutableConnector)
            Dim lzPoints As List(Of PointF) = rzConn.GetPoints()
            If lzPoints.Count < 2 Then Exit Sub
            Dim lzStyle As NStyle = If(rzConn.Sheet() Is Nothing, Nothing, rzConn.Sheet().Style)
            Using lzPen As Pen = If(lzStyle IsNot Nothing AndAlso lzStyle.StrokeStyle IsNot Nothing, lzStyle.StrokeStyle.CreatePen(), New Pen(Color.Black))
                If rzConn Is mzSelected Then lzPen.DashStyle = Drawing2D.DashStyle.Dash
                rzG.DrawLines(lzPen, lzPoints.ToArray())
            End Using
            If lzStyle Is Nothing Then Exit Sub
            If lzStyle.StartArrowheadStyle IsNot Nothing Then lzStyle.StartArrowheadStyle.Draw(rzG, lzPoints(1), lzPoints(0))
            If lzStyle.EndArrowheadStyle IsNot Nothing Then lzStyle.EndArrowheadStyle.Draw(rzG, lzPoints(lzPoints.Count - 2), lzPoints(lzPoints.Count - 1))
        End Sub
#End Region

#Region "Mouse"
        ''' <summary>The top-most shape under the point, else a connector near it, else the document.</summary>
        Friend Function HitTest(ByVal rzPoint As PointF) As NNode
            Dim lzItems As List(Of NNode) = mzDocument.ActiveLayer.Items
            For lintIndex As Integer = lzItems.Count - 1 To 0 Step -1
                Dim lzShape As NShape = TryCast(lzItems(lintIndex), NShape)
                If lzShape IsNot Nothing AndAlso Not TypeOf lzShape Is NRoutableConnector AndAlso lzShape.Bounds.Contains(rzPoint) Then Return lzShape
            Next
            For lintIndex As Integer = lzItems.Count - 1 To 0 Step -1
                Dim lzConn As NRoutableConnector = TryCast(lzItems(lintIndex), NRoutableConnector)
                If lzConn Is Nothing Then Continue For
                Dim lzPoints As List(Of PointF) = lzConn.GetPoints()
                For lintSeg As Integer = 0 To lzPoints.Count - 2
                    If DistanceToSegment(rzPoint, lzPoints(lintSeg), lzPoints(lintSeg + 1)) <= HIT_TOLERANCE Then Return lzConn
                Next
            Next
            Return mzDocument
        End Function

        Private Shared Function DistanceToSegment(ByVal rzP As PointF, ByVal rzA As PointF, ByVal rzB As PointF) As Double
            Dim ldx As Double = rzB.X - rzA.X
            Dim ldy As Double = rzB.Y - rzA.Y
            Dim ldblLen As Double = ldx * ldx + ldy * ldy
            Dim ldblT As Double = If(ldblLen = 0, 0, Math.Max(0, Math.Min(1, ((rzP.X - rzA.X) * ldx + (rzP.Y - rzA.Y) * ldy) / ldblLen)))
            Dim lx As Double = rzA.X + ldblT * ldx - rzP.X
            Dim ly As Double = rzA.Y + ldblT * ldy - rzP.Y
            Return Math.Sqrt(lx * lx + ly * ly)
        End Function

        Private Function DocumentPoint(ByVal e As MouseEventArgs) As PointF
            Return New PointF(e.X - AutoScrollPosition.X, e.Y - AutoScrollPosition.Y)
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If mzDocument Is Nothing Then Exit Sub
            Focus()
            Dim lzArgs As New NNodeMouseEventArgs(HitTest(DocumentPoint(e)), e.Button)
            mzDocument.EventSinkService.OnNodeMouseDown(lzArgs)
            ' A press nobody handled selects the node in the view itself.
            If Not lzArgs.Handled Then
                mzSelected = If(lzArgs.Node Is mzDocument, Nothing, lzArgs.Node)
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If mzDocument Is Nothing Then Exit Sub
            mzDocument.EventSinkService.OnNodeMouseUp(New NNodeMouseEventArgs(HitTest(DocumentPoint(e)), e.Button))
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If mzDocument Is Nothing Then Exit Sub
            mzDocument.EventSinkService.OnNodeDoubleClick(New NNodeViewEventArgs(HitTest(DocumentPoint(e))))
        End Sub
#End Region

    End Class

End Namespace
