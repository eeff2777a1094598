' Contract that processes a batch of query requests through a data manager, given the
' read-permitted buckets and item types and a LiveObjects collection, with every parameter passed
' ByVal.
Imports System.ServiceModel
Imports ZalvaRen.Cimera.Common

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IProcessQueryServerRequests

	<OperationContract()>
	Function ProcessRequests(
				ByVal riDataManager As ICimeraDataManager,
				ByVal rzServerRequests As ServerRequests,
				ByVal rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes,
				ByVal rzObjectBucket As LiveObjects,
				ByVal rzExitData As ExitData,
				ByVal rzErr As ErrorInfo
			) As Integer

End Interface
