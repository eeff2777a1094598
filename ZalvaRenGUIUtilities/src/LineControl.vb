''' <summary>
''' A straight line drawn as a thin control in its BackColor: it covers the box from FromPoint to
''' ToPoint, at least Thickness wide, so a horizontal or vertical line shows as a bar.
''' </summary>
Public Class LineControl
    Inherits Control

    Private mzFromPoint As Point
    Private mzToPoint As Point
    Private mintThickness As Integer = 1

    Public Property FromPoint As Point
        Get
            Return mzFromPoint
        End Get
        Set(ByVal value As Point)
            mzFromPoint = value
            PlaceLine()
        End Set
    End Property

    Public Property ToPoint As Point
        Get
            Return mzToPoint
        End Get
        Set(ByVal value As Point)
            mzToPoint = value
            PlaceLine()
        End Set
    End Property

    Public Property Thickness As Integer
        Get
            Return mintThickness
        End Get
        Set(ByVal value As Integer)
            mintThickness = value
            PlaceLine()
        End Set
    End Property

    Private Sub PlaceLine()
        Dim lintLeft As Integer = Math.Min(mzFromPoint.X, mzToPoint.X)
        Dim lintTop As Integer = Math.Min(mzFromPoint.Y, mzToPoint.Y)
        SetBounds(lintLeft, lintTop, Math.Max(mintThickness, Math.Abs(mzToPoint.X - mzFromPoint.X)), Math.Max(mintThickness, Math.Abs(mzToPoint.Y - mzFromPoint.Y)))
    End Sub
End Class
