' Web contract for the main update server, the widest of these services. It covers database
' listing, Windows-authenticated and key-based logon, cache download, batch processing of update
' requests, and start, stop and pause control for each database. Operations are JSON endpoints
' with wrapped bodies, so several parameters fit in one request and ByRef values come back as
' named members of the response. Test, GetStatus and UseWindowsAuthentication return their value
' directly; all other calls return an Integer with an ErrorInfo ByRef.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports ZalvaRen.Cimera.Common

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IUpdateServer


	<OperationContract(), WebInvoke(
				Method:="GET",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Test"
				)>
	Function Test() As String


	''' <summary>
	''' Returns CimeraStatus.DBStatus directly and takes no database ID. GetSystemStatus, by
	''' contrast, takes rstrDBID and fills a full CimeraStatus.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetStatus"
				)>
	Function GetStatus() As CimeraStatus.DBStatus

	''' <summary>
	''' No RequestFormat is set because the operation takes no parameters; only the Boolean reply is
	''' JSON.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="UseWindowsAuthentication"
				)>
	Function UseWindowsAuthentication() As Boolean

	''' <summary>
	''' Returns the Windows user ID ByRef. GetDBList takes a Windows user ID ByVal alongside the
	''' collection it fills.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="getauthenticateduser"
				)>
	Function GetAuthenticatedUser(
					ByRef rstrWindowsUserID As String,
					ByRef rzErr As ErrorInfo
				) As Integer


	''' <summary>
	''' rzDBInfos is ByRef, so the CimeraDbCollection is sent back in the wrapped response.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="getdblist"
				)>
	Function GetDBList(
					ByRef rzDBInfos As CimeraDbCollection,
					ByVal rstrWindowsUserID As String,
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
	''' Start, stop and pause each address one database manager by its rstrDBID string, and each
	''' reports only through the Integer and the ErrorInfo.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="StartCimeraDBManager"
				)>
	Function StartCimeraDBManager(
					ByVal rstrDBID As String,
					ByRef rzErr As ErrorInfo
				) As Integer

	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="StopCimeraDBManager"
				)>
	Function StopCimeraDBManager(
					ByVal rstrDBID As String,
					ByRef rzErr As ErrorInfo
				) As Integer

	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="PauseCimeraDBManager"
				)>
	Function PauseCimeraDBManager(
					ByVal rstrDBID As String,
					ByRef rzErr As ErrorInfo
				) As Integer

	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetSystemStatus"
				)>
	Function GetSystemStatus(
					ByVal rstrDBID As String,
					ByRef rzStatus As CimeraStatus,
					ByRef rzErr As ErrorInfo
				) As Integer

	''' <summary>
	''' Returns the full set of cache objects plus a cache level, both ByRef. GetCacheUpdates has
	''' the same parameters plus a deleted-objects list carried as one String.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetEntireCache"
				)>
	Function GetEntireCache(
					ByVal rstrDBID As String,
					ByRef rzCacheObjects As CacheObjects,
					ByRef rintCacheLevel As Integer,
					ByRef rzErr As ErrorInfo
				) As Integer


	''' <summary>
	''' rintCacheLevel is ByRef, so its value is sent in the request body and also written back in
	''' the response.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetCacheUpdates"
				)>
	Function GetCacheUpdates(
					ByVal rstrDBID As String,
					ByRef rzCacheObjects As CacheObjects,
					ByRef rstrDeletedObjectsList As String,
					ByRef rintCacheLevel As Integer,
					ByRef rzErr As ErrorInfo
				) As Integer

	''' <summary>
	''' Takes only a database ID as input; the session ID, database, user, privileges, read
	''' permissions and status all come back ByRef.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Security_LogonAuthenticatedUser"
				)>
	Function Security_LogonAuthenticatedUser(
					ByVal rstrDBID As String,
					ByRef rstrSessionID As String,
					ByRef rzCimeraDb As CimeraDb,
					ByRef rzUser As User,
					ByRef rzMemberPrivileges As MemberPrivileges,
					ByRef rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes,
					ByRef rzStatus As CimeraStatus,
					ByRef rzErr As ErrorInfo
				) As Integer

	''' <summary>
	''' Given database and user IDs, returns a session ID and an encrypted session key ByRef.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Security_RequestLogon"
				)>
	Function Security_RequestLogon(
					ByVal rstrDBID As String,
					ByVal rstrUserid As String,
					ByRef rstrSessionID As String,
					ByRef rstrEncryptedSessionKey As String,
					ByRef rzErr As ErrorInfo
				) As Integer

	''' <summary>
	''' Takes by value a session ID, the kind of value Security_RequestLogon returns ByRef, plus an
	''' authentication key. It returns the same logon results as Security_LogonAuthenticatedUser,
	''' except the session ID.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="Security_AuthenticateLogon"
				)>
	Function Security_AuthenticateLogon(
					ByVal rstrDBID As String,
					ByVal rstrSessionID As String,
					ByVal rstrAuthenticationKey As String,
					ByRef rzCimeraDb As CimeraDb,
					ByRef rzUser As User,
					ByRef rzPrivileges As MemberPrivileges,
					ByRef rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes,
					ByRef rzStatus As CimeraStatus,
					ByRef rzErr As ErrorInfo
				) As Integer


	''' <summary>
	''' Targets a database by rstrDBID rather than by the CimeraDb object that IQueryServer uses,
	''' and adds a ReasonInfo. The request batch, live objects and status travel ByRef, so updated
	''' values return to the caller.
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
					ByVal rstrDBID As String,
				    ByRef rzServerRequests As ServerRequests,
					ByVal rzReason As ReasonInfo,
					ByRef rzObjectBucket As LiveObjects,
					ByRef rzStatus As CimeraStatus,
					ByRef rzErr As ErrorInfo
				) As Integer

	''' <summary>
	''' Same signature as GetSystemInfo on the indexing and reporting contracts.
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


	''' <summary>
	''' Returns the scheduler's CimeraServiceStatus ByRef for one database, with the same shape as
	''' IReportingServer.GetReportingManagerStatus.
	''' </summary>
	<OperationContract(), WebInvoke(
				Method:="POST",
				RequestFormat:=WebMessageFormat.Json,
				ResponseFormat:=WebMessageFormat.Json,
				BodyStyle:=WebMessageBodyStyle.Wrapped,
				UriTemplate:="GetSchedulerStatus"
				)>
	Function GetSchedulerStatus(
					ByVal rstrDBID As String,
					ByRef reStatus As CimeraServiceStatus,
					ByRef rzErr As ErrorInfo
				) As Integer

End Interface
