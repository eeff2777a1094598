' Contract for plug-ins that report whether they support a user, privileges, object and display
' mode, and build the display form for it.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInItemDisplay
    Inherits CimeraPlugIn

    Public MustOverride Function GetNewForm(ByVal rzObject As LiveObject, ByVal reMode As Form_DisplayItem.DisplayMode) As Form_DisplayItem

    Public MustOverride Function IsSupporting(ByVal rzUser As User, ByVal rzPrivileges As MemberPrivileges, ByVal rzObject As LiveObject, ByVal reMode As Form_DisplayItem.DisplayMode) As Boolean

End Class
