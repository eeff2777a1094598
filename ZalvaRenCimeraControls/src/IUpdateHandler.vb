' Receives an ObjectAction together with the affected object's id and its CimeraObject.
Imports ZalvaRen.Cimera.Common

Public Interface IUpdateHandler
    Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject)
End Interface
