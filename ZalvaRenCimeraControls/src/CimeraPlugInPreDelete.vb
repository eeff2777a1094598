' Contract for plug-ins given the ID to delete plus a reason, returning an integer.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInPreDelete
    Inherits CimeraPlugIn

    Public MustOverride Function Execute(ByVal rstrItemIDToDelete As String, ByVal rzReason As ReasonInfo) As Integer
End Class
