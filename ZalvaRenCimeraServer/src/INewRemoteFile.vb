' Contract for pushing bytes in chunks and then saving them; the Dispose inherited from
' IDisposable carries no OperationContract.
Imports System.ServiceModel
Imports System.ServiceModel.Web

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface INewRemoteFile
	Inherits IDisposable

	<OperationContract()>
	Sub SendChunk(ByVal rbytChunk() As Byte, ByVal rintLength As Integer)

	<OperationContract()>
	Sub [Save]()

End Interface
