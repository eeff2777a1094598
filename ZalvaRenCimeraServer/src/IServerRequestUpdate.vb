' Lets an update request expose its updated CimeraObject, read-only.
Imports System.Security.Cryptography
Imports ZalvaRen.Cimera.Common
Imports System.ServiceModel

Public Interface IServerRequestUpdate
	ReadOnly Property UpdatedObject() As CimeraObject
End Interface
