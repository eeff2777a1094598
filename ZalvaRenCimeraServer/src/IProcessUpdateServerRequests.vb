' Contract for the update processor: ProcessRequests runs a request batch for given credentials
' and session with notifications, a reason and live objects, and CheckAccess evaluates a class and
' resource.
Imports System.ServiceModel
Imports ZalvaRen.Cimera.Common

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IProcessUpdateServerRequests

	<OperationContract()>
	Function ProcessRequests(
				ByVal rzUserCreds As UserCredentials,
				ByVal rstrSessionID As String,
				ByVal rzDataManager As ICimeraDataManager,
				ByVal rzServerRequests As ServerRequests,
				ByVal rzNotifications As NotificationList,
				ByVal rzReason As ReasonInfo,
				ByVal rzObjectBucket As LiveObjects,
				ByVal rzExitData As ExitData,
				ByVal rzErr As ErrorInfo
			) As Integer

	''' <summary>
	''' The desired level, granted level, matching profile and message are ByRef, so results come
	''' back through them; only the error object is ByVal.
	''' </summary>
	<OperationContract()>
	Function CheckAccess(
				ByVal rzUserCreds As UserCredentials,
				ByVal rstrClass As String,
				ByVal rstrResource As String,
				ByRef reDesiredAccess As ge_AccessLevel,
				ByRef reUserAccessGranted As ge_AccessLevel,
				ByRef rzMatchingProfile As ResourceAccessProfile,
				ByRef rstrAccessMsg As String,
				ByVal rzErr As ErrorInfo
			) As Integer

End Interface
