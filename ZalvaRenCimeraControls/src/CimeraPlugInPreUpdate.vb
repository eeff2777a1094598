' Contract for plug-ins given an updated item plus a reason, returning an integer.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInPreUpdate
    Inherits CimeraPlugIn

    Public MustOverride Function Execute(ByVal rzUpdatedItem As CIObject, ByVal rzReason As ReasonInfo) As Integer
End Class
