' Stand-in for Nevron.GraphicsCore: the sizes, margins and fill, stroke, text and arrowhead
' styles that the diagram's style sheets carry, drawn with System.Drawing.

Namespace GraphicsCore

    Public Enum RenderTechnology
        GDIPlus
    End Enum

    Public Enum ArrowheadShape
        OpenedArrow
        Circle
    End Enum

    Public Structure NSizeF
        Public Width As Single
        Public Height As Single
        Public Sub New(ByVal rsngWidth As Single, ByVal rsngHeight As Single)
            Width = rsngWidth
            Height = rsngHeight
        End Sub
    End Structure

    Public Structure NSizeL
        Public Width As Long
        Public Height As Long
        Public Sub New(ByVal rlngWidth As Long, ByVal rlngHeight As Long)
            Width = rlngWidth
            Height = rlngHeight
        End Sub
    End Structure

    Public Structure NMarginsF
        Public Left As Single
        Public Top As Single
        Public Right As Single
        Public Bottom As Single
        Public Sub New(ByVal rsngLeft As Single, ByVal rsngTop As Single, ByVal rsngRight As Single, ByVal rsngBottom As Single)
            Left = rsngLeft
            Top = rsngTop
            Right = rsngRight
            Bottom = rsngBottom
        End Sub
    End Structure

    Public MustInherit Class NFillStyle
        Friend MustOverride Function CreateBrush() As Brush
    End Class

    Public Class NColorFillStyle
        Inherits NFillStyle
        Public ReadOnly Color As Color
        Public Sub New(ByVal rzColor As Color)
            Color = rzColor
        End Sub
        Friend Overrides Function CreateBrush() As Brush
            Return New SolidBrush(Color)
        End Function
    End Class

    Public Class NStrokeStyle
        Public ReadOnly Width As Single
        Public ReadOnly Color As Color
        Public Sub New(ByVal rzColor As Color)
            Me.New(1, rzColor)
        End Sub
        Public Sub New(ByVal rsngWidth As Single, ByVal rzColor As Color)
            Width = rsngWidth
            Color = rzColor
        End Sub
        Friend Function CreatePen() As Pen
            Return New Pen(Color, Width)
        End Function
    End Class

    Public Class NTextStyle
        Public ReadOnly Font As Font
        Public ReadOnly Color As Color
        Public Sub New(ByVal rzFont As Font, ByVal rzColor As Color)
            Font = rzFont
            Color = rzColor
        End Sub
    End Class

    ''' <summary>The head drawn at one end of a connector.</summary>
    Public Class NArrowheadStyle
        Public ReadOnly Shape As ArrowheadShape
        Public ReadOnly ID As String
        Public ReadOnly Size As NSizeL
        Public ReadOnly FillStyle As NFillStyle
        Public ReadOnly StrokeStyle As NStrokeStyle

        Public Sub New(ByVal reShape As ArrowheadShape, ByVal rstrID As String, ByVal rzSize As NSizeL, ByVal rzFill As NFillStyle, ByVal rzStroke As NStrokeStyle)
            Shape = reShape
            ID = rstrID
            Size = rzSize
            FillStyle = rzFill
            StrokeStyle = rzStroke
        End Sub

        ''' <summary>Draws the head at rzTip, pointing away from rzFrom.</summary>
        Friend Sub Draw(ByVal rzGraphics As Graphics, ByVal rzFrom As PointF, ByVal rzTip As PointF)
            Dim lsngLength As Single = CSng(Size.Width) * 2
            Dim lsngHalf As Single = CSng(Size.Height)
            Dim ldblAngle As Double = Math.Atan2(rzTip.Y - rzFrom.Y, rzTip.X - rzFrom.X)
            Using lzPen As Pen = StrokeStyle.CreatePen()
                Select Case Shape
                    Case ArrowheadShape.Circle
                        Dim lzCentre As New PointF(CSng(rzTip.X - Math.Cos(ldblAngle) * lsngHalf), CSng(rzTip.Y - Math.Sin(ldblAngle) * lsngHalf))
                        Dim lzRect As New RectangleF(lzCentre.X - lsngHalf, lzCentre.Y - lsngHalf, lsngHalf * 2, lsngHalf * 2)
                        Using lzBrush As Brush = FillStyle.CreateBrush()
                            rzGraphics.FillEllipse(lzBrush, lzRect)
                        End Using
                        rzGraphics.DrawEllipse(lzPen, lzRect)
                    Case Else
                        For Each ldblSide As Double In New Double() {-1, 1}
                            Dim lzBack As New PointF(CSng(rzTip.X - Math.Cos(ldblAngle) * lsngLength - Math.Sin(ldblAngle) * lsngHalf * ldblSide), _
                                                     CSng(rzTip.Y - Math.Sin(ldblAngle) * lsngLength + Math.Cos(ldblAngle) * lsngHalf * ldblSide))
                            rzGraphics.DrawLine(lzPen, lzBack, rzTip)
                        Next
                End Select
            End Using
        End Sub
    End Class

End Namespace
