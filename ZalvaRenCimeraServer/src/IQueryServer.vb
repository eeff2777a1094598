' Web contract for the query service: a GET Test call returning a String, and a POST
' ProcessRequests whose ByRef values come back in the wrapped JSON response.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports ZalvaRen.Cimera.Common

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IQueryServer

	<OperationContract(), WebInvoke(
				Method:="GET",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Test"
				)>
	Function [Test]() As String


	''' <summary>
	''' Unlike IUpdateServer.ProcessRequests, this takes the database as a CimeraDb object rather
	''' than an ID string, and it takes the read-permitted buckets and item types by value.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="ProcessRequests"
				)>
	Function ProcessRequests(
					ByVal rzSecurityToken As SecurityToken,
					ByVal rzCimeraDb As CimeraDb,
				    ByRef rzServerRequests As ServerRequests,
					ByVal rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes,
					ByRef rzObjectBucket As LiveObjects,
					ByRef rzStatus As CimeraStatus,
					ByRef rzErr As ErrorInfo
				) As Integer

End Interface
