' Stands in for Infragistics.Win.AppearanceBase, Appearance and FontData: the look of a control
' part (colours, font, image, alignment) that the stand-in controls copy onto Windows Forms.
Imports System.ComponentModel

Namespace Win

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public MustInherit Class AppearanceBase
        Public Event Changed As EventHandler

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public MustOverride Property BackColor As Color
        Public MustOverride Property ForeColor As Color
        Public MustOverride Property Image As Object
        Public MustOverride ReadOnly Property FontData As FontData

        ''' <summary>Copies the set colours and font onto a Windows Forms control.</summary>
        Public Sub ApplyTo(ByVal rzControl As Control)
            If rzControl Is Nothing Then Return
            If Not BackColor.IsEmpty Then
                Try
                    rzControl.BackColor = BackColor
                Catch ex As ArgumentException
                    rzControl.BackColor = Color.FromArgb(255, BackColor)
                End Try
            End If
            If Not ForeColor.IsEmpty Then rzControl.ForeColor = ForeColor
            Dim lzFont As Font = FontData.ToFont(rzControl.Font)
            If lzFont IsNot rzControl.Font Then rzControl.Font = lzFont
        End Sub

        ''' <summary>The image this appearance shows, resolved through an image list when it holds an index or key.</summary>
        Public Function GetImage(ByVal rzImageList As ImageList) As Image
            If TypeOf Image Is Image Then Return DirectCast(Image, Image)
            If rzImageList Is Nothing OrElse Image Is Nothing Then Return Nothing
            If TypeOf Image Is Integer Then
                Dim liIndex As Integer = CInt(Image)
                If liIndex >= 0 AndAlso liIndex < rzImageList.Images.Count Then Return rzImageList.Images(liIndex)
            ElseIf TypeOf Image Is String AndAlso rzImageList.Images.ContainsKey(CStr(Image)) Then
                Return rzImageList.Images(CStr(Image))
            End If
            Return Nothing
        End Function
    End Class

    Public Class Appearance
        Inherits AppearanceBase

        Private mzBackColor As Color = Color.Empty
        Private mzBackColor2 As Color = Color.Empty
        Private mzBackColorDisabled As Color = Color.Empty
        Private mzForeColor As Color = Color.Empty
        Private mzBorderColor As Color = Color.Empty
        Private moImage As Object
        Private meTextHAlign As HAlign = HAlign.Default
        Private meTextVAlign As VAlign = VAlign.Default
        Private WithEvents mzFontData As New FontData

        Public Sub New(Optional ByVal rstrKey As String = Nothing)
            Key = rstrKey
        End Sub

        Public Property Key As String

        Public Overrides Property BackColor As Color
            Get
                Return mzBackColor
            End Get
            Set(ByVal value As Color)
                mzBackColor = value
                OnChanged()
            End Set
        End Property

        Public Property BackColor2 As Color
            Get
                Return mzBackColor2
            End Get
            Set(ByVal value As Color)
                mzBackColor2 = value
                OnChanged()
            End Set
        End Property

        Public Property BackColorDisabled As Color
            Get
                Return mzBackColorDisabled
            End Get
            Set(ByVal value As Color)
                mzBackColorDisabled = value
                OnChanged()
            End Set
        End Property

        Public Property BackColorAlpha As Alpha
        Public Property ThemedElementAlpha As Alpha
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment

        Public Overrides Property ForeColor As Color
            Get
                Return mzForeColor
            End Get
            Set(ByVal value As Color)
                mzForeColor = value
                OnChanged()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return mzBorderColor
            End Get
            Set(ByVal value As Color)
                mzBorderColor = value
                OnChanged()
            End Set
        End Property

        Public Overrides Property Image As Object
            Get
                Return moImage
            End Get
            Set(ByVal value As Object)
                moImage = value
                OnChanged()
            End Set
        End Property

        Public Property ImageHAlign As HAlign
        Public Property ImageVAlign As VAlign

        Public Property TextHAlign As HAlign
            Get
                Return meTextHAlign
            End Get
            Set(ByVal value As HAlign)
                meTextHAlign = value
                OnChanged()
            End Set
        End Property

        Public Property TextVAlign As VAlign
            Get
                Return meTextVAlign
            End Get
            Set(ByVal value As VAlign)
                meTextVAlign = value
                OnChanged()
            End Set
        End Property

        Public Property TextHAlignAsString As String
            Get
                Return meTextHAlign.ToString
            End Get
            Set(ByVal value As String)
                TextHAlign = CType([Enum].Parse(GetType(HAlign), value, True), HAlign)
            End Set
        End Property

        Public Property TextVAlignAsString As String
            Get
                Return meTextVAlign.ToString
            End Get
            Set(ByVal value As String)
                TextVAlign = CType([Enum].Parse(GetType(VAlign), value, True), VAlign)
            End Set
        End Property

        Public Property TextTrimming As TextTrimming

        Public Overrides ReadOnly Property FontData As FontData
            Get
                Return mzFontData
            End Get
        End Property

        Private Sub mzFontData_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzFontData.Changed
            OnChanged()
        End Sub

        Public Sub ResetBackColor()
            BackColor = Color.Empty
        End Sub

        Public Sub ResetBackColor2()
            BackColor2 = Color.Empty
        End Sub

        ''' <summary>
        ''' Alignment and alpha settings not listed here (BackColorAlpha, ThemedElementAlpha,
        ''' BackGradientAlignment, ImageHAlign, ImageVAlign and TextTrimming) keep their values,
        ''' whereas the library's Reset returns every appearance property to its default. The fields
        ''' are set directly, so no Changed event fires here.
        ''' </summary>
        Public Sub Reset()
            mzBackColor = Color.Empty
            mzBackColor2 = Color.Empty
            mzBackColorDisabled = Color.Empty
            mzForeColor = Color.Empty
            mzBorderColor = Color.Empty
            moImage = Nothing
            meTextHAlign = HAlign.Default
            meTextVAlign = VAlign.Default
            BackGradientStyle = GradientStyle.Default
            mzFontData.Reset()
        End Sub

    End Class

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class FontData
        Public Event Changed As EventHandler

        Private meBold As DefaultableBoolean
        Private meItalic As DefaultableBoolean
        Private meUnderline As DefaultableBoolean
        Private msngSizeInPoints As Single
        Private mstrName As String

        Public Property Bold As DefaultableBoolean
            Get
                Return meBold
            End Get
            Set(ByVal value As DefaultableBoolean)
                meBold = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property BoldAsString As String
            Get
                Return meBold.ToString
            End Get
            Set(ByVal value As String)
                Bold = CType([Enum].Parse(GetType(DefaultableBoolean), value, True), DefaultableBoolean)
            End Set
        End Property

        Public Property Italic As DefaultableBoolean
            Get
                Return meItalic
            End Get
            Set(ByVal value As DefaultableBoolean)
                meItalic = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Underline As DefaultableBoolean
            Get
                Return meUnderline
            End Get
            Set(ByVal value As DefaultableBoolean)
                meUnderline = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property SizeInPoints As Single
            Get
                Return msngSizeInPoints
            End Get
            Set(ByVal value As Single)
                msngSizeInPoints = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Name As String
            Get
                Return mstrName
            End Get
            Set(ByVal value As String)
                mstrName = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' This is Friend in this stub, so outside code cannot call it, while the library's
        ''' FontData.Reset is public.
        ''' </summary>
        Friend Sub Reset()
            meBold = DefaultableBoolean.Default
            meItalic = DefaultableBoolean.Default
            meUnderline = DefaultableBoolean.Default
            msngSizeInPoints = 0
            mstrName = Nothing
        End Sub

        ''' <summary>The base font changed by what is set here (the same object when nothing is set).</summary>
        Public Function ToFont(ByVal rzBase As Font) As Font
            If rzBase Is Nothing Then rzBase = Control.DefaultFont
            If meBold = DefaultableBoolean.Default AndAlso meItalic = DefaultableBoolean.Default AndAlso
               meUnderline = DefaultableBoolean.Default AndAlso msngSizeInPoints <= 0 AndAlso String.IsNullOrEmpty(mstrName) Then Return rzBase
            Dim leStyle As FontStyle = rzBase.Style
            leStyle = Apply(leStyle, FontStyle.Bold, meBold)
            leStyle = Apply(leStyle, FontStyle.Italic, meItalic)
            leStyle = Apply(leStyle, FontStyle.Underline, meUnderline)
            Return New Font(If(String.IsNullOrEmpty(mstrName), rzBase.FontFamily.Name, mstrName),
                            If(msngSizeInPoints > 0, msngSizeInPoints, rzBase.SizeInPoints), leStyle, GraphicsUnit.Point)
        End Function

        Private Shared Function Apply(ByVal reStyle As FontStyle, ByVal reFlag As FontStyle, ByVal reSet As DefaultableBoolean) As FontStyle
            If reSet = DefaultableBoolean.True Then Return reStyle Or reFlag
            If reSet = DefaultableBoolean.False Then Return reStyle And Not reFlag
            Return reStyle
        End Function
    End Class

End Namespace
