' Lets a create request expose its new CimeraObject, read-only.
Imports System.Security.Cryptography
Imports ZalvaRen.Cimera.Common
Imports System.ServiceModel

Public Interface IServerRequestCreate
	ReadOnly Property NewObject() As CimeraObject
End Interface
