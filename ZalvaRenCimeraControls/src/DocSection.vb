''' <summary>
''' Describes one horizontal band of a drawn page and paints it with GDI+. Draw fills a rectangle
''' between the given left and right x positions at the given top, and outlines it if DrawBorder is
''' set. It then writes up to three strings inside it, aligned left, centre and right, all
''' vertically centred. The colour setters replace the brushes that hold the colours. Dispose
''' releases the brushes, the pen and the font, so the font handed to the constructor belongs to the
''' section from then on.
''' </summary>
Public Class DocSection
    Implements IDisposable

    Public TextLeft As String
    Public TextMiddle As String
    Public TextRight As String
    ''' <summary>
    ''' Height of the band in pixels; zero makes Draw paint nothing at all.
    ''' </summary>
    Public Height As Integer = 50
    Public DrawBorder As Boolean = False

    Private mzFont As Font
    Private mzForeBrush As New SolidBrush(Color.Black)
    Private mzBackBrush As New SolidBrush(Color.White)
    Private mzBorderPen As New Pen(Color.Black)

    Public Sub New(ByVal rzFont As Drawing.Font)
        Font = rzFont
    End Sub

    ''' <summary>
    ''' The margins are x coordinates, not widths: left 20 and right 780 give a rectangle 760 pixels
    ''' wide starting at x 20, with its top at the top margin.
    ''' </summary>
    Public Sub Draw(ByRef rzGraphics As Graphics, ByVal rintTopMargin As Integer, ByVal rintLeftMargin As Integer, ByVal rintrightMargin As Integer)
        If Me.Height = 0 Then Exit Sub

        'Draw background
        Dim rzRec As New Rectangle(rintLeftMargin, rintTopMargin, rintrightMargin - rintLeftMargin, Height)
        rzGraphics.FillRectangle(mzBackBrush, rzRec)
        If DrawBorder Then
            rzGraphics.DrawRectangle(mzBorderPen, rzRec)
        End If

        'Draw text
        Dim rzFormat As New StringFormat()
        rzFormat.LineAlignment = StringAlignment.Center
        ' All three strings share the same full-width rectangle and differ only in alignment, so
        ' long texts can overlap. A Nothing string compares equal to an empty one in VB, so it is
        ' skipped as well.
        If TextLeft <> "" Then
            rzFormat.Alignment = StringAlignment.Near
            rzGraphics.DrawString(TextLeft, mzFont, mzForeBrush, New RectangleF(rzRec.Left, rzRec.Top, rzRec.Width, rzRec.Height), rzFormat)
        End If
        If TextMiddle <> "" Then
            rzFormat.Alignment = StringAlignment.Center
            rzGraphics.DrawString(TextMiddle, mzFont, mzForeBrush, New RectangleF(rzRec.Left, rzRec.Top, rzRec.Width, rzRec.Height), rzFormat)
        End If
        If TextRight <> "" Then
            rzFormat.Alignment = StringAlignment.Far
            rzGraphics.DrawString(TextRight, mzFont, mzForeBrush, New RectangleF(rzRec.Left, rzRec.Top, rzRec.Width, rzRec.Height), rzFormat)

        End If
        rzFormat.Dispose()

    End Sub

    Public Property Font() As Drawing.Font
        Get
            Return mzFont
        End Get
        Set(ByVal value As Drawing.Font)
            mzFont = value
        End Set
    End Property

    Public Property ForeColour() As Color
        Get
            Return mzForeBrush.Color
        End Get
        Set(ByVal value As Color)
            ' The previous brush is disposed before the new one is created, since each brush holds
            ' a GDI handle.
            mzForeBrush.Dispose()
            mzForeBrush = New SolidBrush(value)
        End Set
    End Property

    Public Property BackColour() As Color
        Get
            Return mzBackBrush.Color
        End Get
        Set(ByVal value As Color)
            mzBackBrush.Dispose()
            mzBackBrush = New SolidBrush(value)
        End Set
    End Property

#Region " IDisposable Support "
    ' To detect redundant calls
    Private disposedValue As Boolean = False

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If mzFont IsNot Nothing Then mzFont.Dispose()
                If mzForeBrush IsNot Nothing Then mzForeBrush.Dispose()
                If mzBackBrush IsNot Nothing Then mzBackBrush.Dispose()
                If mzBorderPen IsNot Nothing Then mzBorderPen.Dispose()
            End If
        End If
        ' This is set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region
End Class
