' Stands in for Infragistics.Win.Misc.UltraButton: a push button drawn from an Appearance.
Imports Infragistics.Win

Namespace Win.Misc

    Public Class UltraButton
        Inherits Button

        Private WithEvents mzAppearance As Appearance
        Private WithEvents mzHotTrackAppearance As Appearance
        Private meButtonStyle As UIElementButtonStyle
        Private mblnAcceptsFocus As Boolean = True
        Private mblnHot As Boolean
        Private mblnWrapText As Boolean = True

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
            If lzImage IsNot Nothing OrElse lzAppearance.Image Is Nothing Then MyBase.Image = lzImage
            ImageAlign = ToContentAlignment(lzAppearance.ImageHAlign, lzAppearance.ImageVAlign, If(Text = "", ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft))
            TextAlign = ToContentAlignment(lzAppearance.TextHAlign, lzAppearance.TextVAlign, ContentAlignment.MiddleCenter)
            TextImageRelation = If(MyBase.Image IsNot Nothing AndAlso Text <> "", If(lzAppearance.ImageHAlign = HAlign.Right, TextImageRelation.TextBeforeImage, TextImageRelation.ImageBeforeText), TextImageRelation.Overlay)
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
