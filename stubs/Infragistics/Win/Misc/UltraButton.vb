' Stands in for Infragistics.Win.Misc.UltraButton: a push button drawn from an Appearance.
Imports Infragistics.Win

Namespace Win.Misc

    ''' <summary>
    ''' Derives from the WinForms Button, unlike the library's UltraButton, which is not a Button
    ''' and draws itself through UI elements; here Button members such as FlatStyle, FlatAppearance,
    ''' ImageAlign and TextAlign carry the Infragistics settings.
    ''' </summary>
    Public Class UltraButton
        Inherits Button

        Private WithEvents mzAppearance As Appearance
        Private WithEvents mzHotTrackAppearance As Appearance
        Private meButtonStyle As UIElementButtonStyle
        Private mblnAcceptsFocus As Boolean = True
        Private mblnHot As Boolean
        Private mblnWrapText As Boolean = True
        Private mzImage As Image
        Private mblnPaintingFace As Boolean

        Public Sub New()
            UseVisualStyleBackColor = True
        End Sub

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

        Public Property HotTrackAppearance As Appearance
            Get
                If mzHotTrackAppearance Is Nothing Then mzHotTrackAppearance = New Appearance
                Return mzHotTrackAppearance
            End Get
            Set(ByVal value As Appearance)
                mzHotTrackAppearance = value
            End Set
        End Property

        Private Sub Appearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzAppearance.Changed, mzHotTrackAppearance.Changed
            ApplyAppearance()
        End Sub

        Private Sub ApplyAppearance()
            Dim lzAppearance As Appearance = mzAppearance
            If mblnHot AndAlso UseHotTracking <> DefaultableBoolean.False AndAlso mzHotTrackAppearance IsNot Nothing Then lzAppearance = mzHotTrackAppearance
            If lzAppearance Is Nothing Then Return
            If Not lzAppearance.BackColor.IsEmpty Then UseVisualStyleBackColor = False
            lzAppearance.ApplyTo(Me)
            Dim lzImage As Image = lzAppearance.GetImage(ImageList)
            If lzImage Is Nothing AndAlso lzAppearance IsNot mzAppearance AndAlso mzAppearance IsNot Nothing Then lzImage = mzAppearance.GetImage(ImageList)
            If lzImage IsNot Nothing OrElse lzAppearance.Image Is Nothing Then mzImage = lzImage
            ImageAlign = ToContentAlignment(lzAppearance.ImageHAlign, lzAppearance.ImageVAlign, ContentAlignment.MiddleCenter)
            TextAlign = ToContentAlignment(lzAppearance.TextHAlign, lzAppearance.TextVAlign, ContentAlignment.MiddleCenter)
            Invalidate()
        End Sub

        ''' <summary>Empty while the base class paints the face: Mono's Button leaves a caption out below about 22 px, so OnPaint draws it.</summary>
        Public Overrides Property Text As String
            Get
                Return If(mblnPaintingFace, "", MyBase.Text)
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            mblnPaintingFace = True
            Try
                MyBase.OnPaint(e)
            Finally
                mblnPaintingFace = False
            End Try
            Dim lzRect As Rectangle = Rectangle.Inflate(ClientRectangle, -3, -2)
            If mzImage IsNot Nothing Then
                Dim liAlign As Integer = CInt(ImageAlign)
                If Text <> "" AndAlso (liAlign And &H444) = 0 Then liAlign = CInt(ContentAlignment.MiddleLeft)
                Dim liX As Integer = If((liAlign And &H111) <> 0, lzRect.Left, If((liAlign And &H444) <> 0, lzRect.Right - mzImage.Width, lzRect.Left + (lzRect.Width - mzImage.Width) \ 2))
                Dim liY As Integer = If((liAlign And 7) <> 0, lzRect.Top, If((liAlign And &H700) <> 0, lzRect.Bottom - mzImage.Height, lzRect.Top + (lzRect.Height - mzImage.Height) \ 2))
                If Enabled Then e.Graphics.DrawImage(mzImage, liX, liY, mzImage.Width, mzImage.Height) Else ControlPaint.DrawImageDisabled(e.Graphics, mzImage, liX, liY, BackColor)
                If (liAlign And &H111) <> 0 Then lzRect = Rectangle.FromLTRB(liX + mzImage.Width + 2, lzRect.Top, lzRect.Right, lzRect.Bottom)
                If (liAlign And &H444) <> 0 Then lzRect = Rectangle.FromLTRB(lzRect.Left, lzRect.Top, liX - 2, lzRect.Bottom)
            End If
            Dim liAlignText As Integer = CInt(TextAlign)
            Dim leFlags As TextFormatFlags = If(WrapText, TextFormatFlags.WordBreak, TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine) Or
                If((liAlignText And &H444) <> 0, TextFormatFlags.Right, If((liAlignText And &H111) <> 0, TextFormatFlags.Left, TextFormatFlags.HorizontalCenter)) Or
                If((liAlignText And &H700) <> 0, TextFormatFlags.Bottom, If((liAlignText And 7) <> 0, TextFormatFlags.Top, TextFormatFlags.VerticalCenter))
            TextRenderer.DrawText(e.Graphics, Text, Font, lzRect, If(Enabled, ForeColor, SystemColors.GrayText), leFlags)
        End Sub

        Public Shadows Property ImageList As ImageList
            Get
                Return MyBase.ImageList
            End Get
            Set(ByVal value As ImageList)
                MyBase.ImageList = value
                ApplyAppearance()
            End Set
        End Property

        Public Property ButtonStyle As UIElementButtonStyle
            Get
                Return meButtonStyle
            End Get
            Set(ByVal value As UIElementButtonStyle)
                meButtonStyle = value
                FlatStyle = ToFlatStyle(value)
                If FlatStyle = FlatStyle.System Then FlatStyle = FlatStyle.Standard
                FlatAppearance.BorderSize = If(IsBorderless(value), 0, 1)
            End Set
        End Property

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                UseVisualStyleBackColor = False
                BackColor = value
            End Set
        End Property

        Public Property UseHotTracking As DefaultableBoolean
        ''' <summary>
        ''' UseOsThemes, UseAppStyling, ShowOutline and TextRenderingMode are only stored and
        ''' nothing in this stub reads them, whereas the library's button uses them for themed
        ''' drawing, application styling, its outline and the choice of GDI or GDI+ text.
        ''' </summary>
        Public Property UseOsThemes As DefaultableBoolean
        Public Property UseAppStyling As Boolean = True
        Public Property ShowFocusRect As Boolean = True
        Public Property ShowOutline As Boolean = True
        Public Property TextRenderingMode As TextRenderingMode

        Public Property WrapText As Boolean
            Get
                Return mblnWrapText
            End Get
            Set(ByVal value As Boolean)
                mblnWrapText = value
                AutoEllipsis = Not value
            End Set
        End Property

        Public Property AcceptsFocus As Boolean
            Get
                Return mblnAcceptsFocus
            End Get
            Set(ByVal value As Boolean)
                mblnAcceptsFocus = value
                SetStyle(ControlStyles.Selectable, value)
            End Set
        End Property

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                Return ShowFocusRect AndAlso MyBase.ShowFocusCues
            End Get
        End Property

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            mblnHot = True
            If mzHotTrackAppearance IsNot Nothing Then ApplyAppearance()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            mblnHot = False
            If mzHotTrackAppearance IsNot Nothing Then ApplyAppearance()
            MyBase.OnMouseLeave(e)
        End Sub
    End Class

End Namespace
