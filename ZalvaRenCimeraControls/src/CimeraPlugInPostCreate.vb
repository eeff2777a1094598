' Contract for plug-ins that receive a new item and return no result.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInPostCreate
    Inherits CimeraPlugIn

    Public MustOverride Sub Execute(ByVal rzNewItem As CIObject)

End Class
