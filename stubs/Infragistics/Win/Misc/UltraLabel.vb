' Stands in for Infragistics.Win.Misc.UltraLabel: a label drawn from an Appearance.
Imports Infragistics.Win

Namespace Win.Misc

    ''' <summary>
    ''' Derives from the WinForms Label, unlike the library's UltraLabel, which draws through UI
    ''' elements; with WrapText on, the Label's own painting draws the image and text here.
    ''' </summary>
    Public Class UltraLabel
        Inherits Label

        Private WithEvents mzAppearance As Appearance
        Private meBorderStyleOuter As UIElementBorderStyle
        Private meBorderStyle As UIElementBorderStyle
        Private mblnWrapText As Boolean = True
        Private mzInnerBorderPadding As Size

        Public Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then mzAppearance = New Appearance
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = value
                ApplyAppearance()
            End Set
        End Property

        Private Sub mzAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzAppearance.Changed
            ApplyAppearance()
        End Sub

        Private Sub ApplyAppearance()
            If mzAppearance Is Nothing Then Return
            mzAppearance.ApplyTo(Me)
            MyBase.Image = mzAppearance.GetImage(ImageList)
            ImageAlign = ToContentAlignment(mzAppearance.ImageHAlign, mzAppearance.ImageVAlign, ContentAlignment.MiddleLeft)
            TextAlign = ToContentAlignment(mzAppearance.TextHAlign, mzAppearance.TextVAlign, ContentAlignment.TopLeft)
            Dim liIndent As Integer = If(MyBase.Image IsNot Nothing AndAlso mzAppearance.ImageHAlign <> HAlign.Right, MyBase.Image.Width + 2, 0)
            Padding = New Padding(mzInnerBorderPadding.Width + liIndent, mzInnerBorderPadding.Height, mzInnerBorderPadding.Width, mzInnerBorderPadding.Height)
        End Sub

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property

        Public Property WrapText As Boolean
            Get
                Return mblnWrapText
            End Get
            Set(ByVal value As Boolean)
                mblnWrapText = value
                AutoEllipsis = Not value
                Invalidate()
            End Set
        End Property

        Public Property InnerBorderPadding As Size
            Get
                Return mzInnerBorderPadding
            End Get
            Set(ByVal value As Size)
                mzInnerBorderPadding = value
                ApplyAppearance()
            End Set
        End Property

        Public Property BorderStyleOuter As UIElementBorderStyle
            Get
                Return meBorderStyleOuter
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyleOuter = value
                ' BorderStyleOuter and BorderStyle both set the single WinForms border, so
                ' whichever is set last wins, whereas the library draws the outer border apart
                ' from the inner one.
                MyBase.BorderStyle = ToBorderStyle(value, System.Windows.Forms.BorderStyle.None)
            End Set
        End Property

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyle = value
                MyBase.BorderStyle = ToBorderStyle(value, System.Windows.Forms.BorderStyle.None)
            End Set
        End Property

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            Dim leGradient As GradientStyle = If(mzAppearance Is Nothing, GradientStyle.Default, mzAppearance.BackGradientStyle)
            If (leGradient = GradientStyle.Vertical OrElse leGradient = GradientStyle.Horizontal) AndAlso Not mzAppearance.BackColor2.IsEmpty AndAlso Width > 0 AndAlso Height > 0 Then
                Using lzBrush As New Drawing2D.LinearGradientBrush(ClientRectangle, BackColor, mzAppearance.BackColor2,
                        If(leGradient = GradientStyle.Vertical, Drawing2D.LinearGradientMode.Vertical, Drawing2D.LinearGradientMode.Horizontal))
                    e.Graphics.FillRectangle(lzBrush, ClientRectangle)
                End Using
            Else
                MyBase.OnPaintBackground(e)
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If mblnWrapText Then
                MyBase.OnPaint(e)
                Return
            End If
            If MyBase.Image IsNot Nothing Then
                Dim lzImageRect As New Rectangle(Point.Empty, MyBase.Image.Size)
                Dim lzLayout As Rectangle = ClientRectangle
                lzImageRect.Y = (lzLayout.Height - lzImageRect.Height) \ 2
                If ImageAlign = ContentAlignment.MiddleRight OrElse ImageAlign = ContentAlignment.TopRight OrElse ImageAlign = ContentAlignment.BottomRight Then lzImageRect.X = lzLayout.Width - lzImageRect.Width
                e.Graphics.DrawImage(MyBase.Image, lzImageRect)
            End If
            Dim leFlags As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
            Select Case TextAlign
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : leFlags = leFlags Or TextFormatFlags.HorizontalCenter
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : leFlags = leFlags Or TextFormatFlags.Right
            End Select
            Select Case TextAlign
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight : leFlags = leFlags Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : leFlags = leFlags Or TextFormatFlags.Bottom
            End Select
            Dim lzText As New Rectangle(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical)
            TextRenderer.DrawText(e.Graphics, Text, Font, lzText, If(Enabled, ForeColor, SystemColors.GrayText), leFlags)
        End Sub
    End Class

End Namespace
