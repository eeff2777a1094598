' Contract that hands a batch of server requests and a data manager to an index-query processor,
' with every parameter passed ByVal.
Imports System.ServiceModel
Imports ZalvaRen.Cimera.Common

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IProcessIndexQueryServerRequests

	<OperationContract()>
	Function ProcessRequests(
				ByVal riDataManager As ICimeraDataManager,
				ByVal rzServerRequests As ServerRequests,
				ByVal rzExitData As ExitData,
				ByVal rzErr As ErrorInfo
			) As Integer

End Interface
