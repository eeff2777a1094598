' Contract for plug-ins that receive an updated item and return no result.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInPostUpdate
    Inherits CimeraPlugIn

    Public MustOverride Sub Execute(ByVal rzUpdatedItem As CIObject)
End Class
