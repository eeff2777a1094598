' Declares the WCF web contract for the indexing service, with start, stop, status and system-info
' calls exposed as JSON endpoints. Every operation uses POST with a wrapped JSON body, so the
' parameters and the ByRef outputs travel as named members of one JSON object. Start, Stop and
' GetSystemInfo report through an Integer result plus an ErrorInfo written back ByRef, while
' GetStatus returns its CimeraServiceStatus directly.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports ZalvaRen.Cimera.Common

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IIndexingServer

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


	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetStatus"
				)>
	Function GetStatus(
				) As CimeraServiceStatus

	''' <summary>
	''' Selects the database by the rstrDBID string and returns the details through zInfo.
	''' </summary>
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
