' Stand-in for Nevron.Diagram.Shapes: the basic shapes factory.

Imports Nevron.GraphicsCore

Namespace Diagram.Shapes

    Public Enum BasicShapes
        Rectangle
        RoundedRectangle
    End Enum

    Public Class NBasicShapesFactory
        ''' <summary>The size each new shape starts with.</summary>
        Public Property DefaultSize As New NSizeF(80, 40)

        Public Function CreateShape(ByVal reShape As BasicShapes) As NShape
            Dim lzShape As New NShape(DefaultSize)
            lzShape.Rounded = (reShape = BasicShapes.RoundedRectangle)
            Return lzShape
        End Function
    End Class

End Namespace
