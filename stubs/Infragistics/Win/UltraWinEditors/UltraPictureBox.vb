' Stands in for Infragistics.Win.UltraWinEditors.UltraPictureBox: a picture box that scales its image
' down to fit unless told never to.
Imports Infragistics.Win

Namespace Win.UltraWinEditors

    Public Class UltraPictureBox
        Inherits PictureBox

        Private meScaleImage As ScaleImage

        Public Sub New()
            SizeMode = PictureBoxSizeMode.Zoom
        End Sub

        Public Shadows Property Image As Object
            Get
                Return MyBase.Image
            End Get
            Set(ByVal value As Object)
                MyBase.Image = TryCast(value, Image)
            End Set
        End Property

        Public Property ScaleImage As ScaleImage
            Get
                Return meScaleImage
            End Get
            Set(ByVal value As ScaleImage)
                meScaleImage = value
                SizeMode = If(value = ScaleImage.Never, PictureBoxSizeMode.CenterImage, PictureBoxSizeMode.Zoom)
            End Set
        End Property

        ''' <summary>
        ''' Kept but never drawn in this stub, unlike Infragistics, which paints the border shadow
        ''' in this color.
        ''' </summary>
        Public Property BorderShadowColor As Color
    End Class

End Namespace
