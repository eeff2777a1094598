' Contract for custom plug-ins acting on one object, returning an integer.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInCustomAction
    Inherits CimeraPlugIn

    Public MustOverride Function Execute(rzCimeraObject As CimeraObject) As Integer
End Class
