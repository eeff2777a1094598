' Holds one shared basic shapes factory for use across the assembly.
Imports Nevron.Diagram.Shapes

Module Constants

Friend gShapesFactory As NBasicShapesFactory = New NBasicShapesFactory

End Module
