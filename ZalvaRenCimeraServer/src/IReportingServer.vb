' Web contract for the reporting service: a GET Test call plus POST operations to start and stop
' it and to read its status and system info. Bodies are wrapped JSON, so ByRef parameters such as
' the ErrorInfo come back as named members next to the Integer result.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports ZalvaRen.Cimera.Common

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IReportingServer

	''' <summary>
	''' Test uses GET and takes no parameters, so there is no request body even though a Json
	''' request format is declared.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="GET",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Test"
				)>
	Function Test(
					) As String


	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Start"
				)>
	Function Start(
					ByRef rzErr As ErrorInfo
				) As Integer


	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Stop"
				)>
	Function [Stop](
					ByRef rzErr As ErrorInfo
				) As Integer

	''' <summary>
	''' Takes a database ID and returns a CimeraServiceStatus ByRef with an error object. GetStatus
	''' returns the same type directly, with no arguments and no error channel.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetReportingManagerStatus"
				)>
	Function GetReportingManagerStatus(
					ByVal rstrDBID As String,
					ByRef reStatus As CimeraServiceStatus,
					ByRef rzErr As ErrorInfo
				) As Integer

	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetStatus"
				)>
	Function GetStatus(
				) As CimeraServiceStatus

	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetSystemInfo"
				)>
	Function GetSystemInfo(
					ByVal rstrDBID As String,
					ByRef zInfo As CimeraSystemInfo,
					ByRef rzErr As ErrorInfo
				) As Integer

End Interface
