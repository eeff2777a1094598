' Contract for reading a remote file in chunks whose size the caller chooses, plus its total size,
' its last-updated time in UTC and its attributes.
Imports System.ServiceModel
Imports System.ServiceModel.Web

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IReadOnlyRemoteFile
	Inherits IDisposable

	<OperationContract()>
	Function GetChunk(ByVal rintChunkSize As Integer) As Byte()


	''' <summary>
	''' The size is an Integer, so it can report at most 2,147,483,647 bytes.
	''' </summary>
	<OperationContract()>
	Function GetTotalSize() As Integer

	<OperationContract()>
	Function GetLastUpdatedTimeUTC() As Date

	<OperationContract()>
	Function GetAttributes() As IO.FileAttributes


End Interface
