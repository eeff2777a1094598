' Contract for plug-ins that check support for a set of objects, then act on it, returning an
' integer.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInObjectAction
    Inherits CimeraPlugIn

    Public MustOverride Function Execute(rzCimeraObjects As CimeraObjects) As Integer
    Public MustOverride Function IsSupporting(ByVal rzUser As User, ByVal rzPrivileges As MemberPrivileges, ByVal rzCimeraObjects As CimeraObjects) As Boolean

End Class
