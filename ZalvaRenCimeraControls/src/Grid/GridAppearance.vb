' Holds display settings for one grid column, row or cell: colours, gradient style, alpha, font
' details and text alignment. GridColumn and GridDataRow each create their own instance, and each
' cell gets one on request, so by default every element's settings are kept apart. The class only
' stores values and does not draw, check or apply them.
Namespace Grid
Public Class GridAppearance
    Public Class GridFontData
        Public FontName As String = ""
        Public SizeInPoints As Single = 0
        Public Bold As Boolean = False
        Public Italic As Boolean = False
        Public Underline As Boolean = False
        Public StrikeOut As Boolean = False
    End Class

    ''' <summary>
    ''' Colour fields start as System.Drawing.Color.Empty, the structure's default value, until they
    ''' are assigned.
    ''' </summary>
    Public BackColour As System.Drawing.Color
    Public BackColour2 As System.Drawing.Color
    Public BackGradientStyle As GridGradientStyle = GridAppearance.GridGradientStyle.Default
    Public BorderColour As System.Drawing.Color
    Public ForeColour As System.Drawing.Color
    ''' <summary>
    ''' The field is typed Int16 rather than Byte, so its type alone does not limit it to 0 to 255.
    ''' </summary>
    Public AlphaLevel As Int16 = 0
    ''' <summary>
    ''' Created with the appearance, so FontData is never Nothing on a fresh instance.
    ''' </summary>
    Public FontData As New GridFontData

    Public TextHorizontalAlignment As GridTextHorizontalAlignment = GridTextHorizontalAlignment.Default
    Public TextVerticalAlignment As GridTextVerticalAlignment = GridTextVerticalAlignment.Default

    Public Enum GridGradientStyle
        [Default]
        None
        Vertical
        Horizontal
        BackwardDiagonal
        ForwardDiagonal
        HorizontalBump
        VerticalBump
        Circular
        Rectangular
        Elliptical
        GlassTop20
        GlassTop37
        GlassTop50
        GlassBottom20
        GlassBottom37
        GlassBottom50
        GlassLeft20
        GlassLeft37
        GlassLeft50
        GlassRight20
        GlassRight37
        GlassRight50
        GlassTop20Bright
        GlassTop37Bright
        GlassTop50Bright
        GlassBottom20Bright
        GlassBottom37Bright
        GlassBottom50Bright
        GlassLeft20Bright
        GlassLeft37Bright
        GlassLeft50Bright
        GlassRight20Bright
        GlassRight37Bright
        GlassRight50Bright
    End Enum

    Enum GridTextHorizontalAlignment
        [Default]
        Left
        Center
        Right
    End Enum

    Enum GridTextVerticalAlignment
        [Default]
        Top
        Middle
        Bottom
    End Enum
End Class
End Namespace
