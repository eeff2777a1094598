' Contract for plug-ins given a new item plus a reason, returning an integer code.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInPreCreate
    Inherits CimeraPlugIn

    Public MustOverride Function Execute(ByVal rzNewItem As CIObject, ByVal rzReason As ReasonInfo) As Integer

End Class
