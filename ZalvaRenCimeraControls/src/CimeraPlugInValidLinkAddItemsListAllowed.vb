' Contract for diagnostics-capable plug-ins that may supply potential target items for an item
' under valid-type criteria.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class CimeraPlugInValidLinkAddItemsListAllowed
    Inherits CimeraPlugInWithDiagnostics

    Public Enum PluginReturnStatus
        NoPlugIn
        Completed_OK
        NotComplete_Exit
        NotComplete_UseSimpleQuery
        NotComplete_UseList
    End Enum

    ''' <summary>
    ''' The list is ByRef, so Execute may replace it outright.
    ''' </summary>
    Public MustOverride Function Execute(ByVal rzCIObject As CIObject, ByVal rzTargetItemsValidTypeCriteria As ValidTypeCriteria, ByRef rzPotentialTargetItems_CIObjects As LiveObjects) As PluginReturnStatus

End Class
