' Contract for plug-ins given only a deleted item's ID, returning nothing.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInPostDelete
    Inherits CimeraPlugIn

    Public MustOverride Sub Execute(ByVal rstrDeletedItemID As String)
End Class
