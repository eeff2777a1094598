' Declares two WCF service contracts in the same namespace. The first is exposed as JSON over
' HTTP, with a GET check and a POST operation that handles a batch of requests. ProcessRequests
' returns the batch, status and error info through ByRef parameters alongside its Integer result.
Imports System.ServiceModel
Imports System.ServiceModel.Web
Imports ZalvaRen.Cimera.Common
Imports System.IO

''' <summary>
''' Wrapped body style means JSON parameters and results travel as named members of an enclosing
''' object.
''' </summary>
<ServiceContract([Namespace]:="http://zalvaren.com")>
Public Interface IIndexQueryServer

    '*** ProcessRequests ***

    <OperationContract()>
    <WebInvoke(UriTemplate:="Test",
         Method:="GET",
         BodyStyle:=WebMessageBodyStyle.Wrapped,
         RequestFormat:=WebMessageFormat.Json,
         ResponseFormat:=WebMessageFormat.Json)>
    Function Test() As String
    'This Method determines that the Wcf Server is running and accepting requests. 

    <OperationContract()>
    <WebInvoke(UriTemplate:="ProcessRequests",
         Method:="POST",
         BodyStyle:=WebMessageBodyStyle.Wrapped,
         RequestFormat:=WebMessageFormat.Json,
         ResponseFormat:=WebMessageFormat.Json)>
    Function ProcessRequests(ByVal rzSecurityToken As SecurityToken,
                             ByVal rzCimeraDb As CimeraDb,
                             ByRef rzServerRequests As ServerRequests,
                             ByRef rzStatus As CimeraStatus,
                             ByRef rzErr As ErrorInfo) As Integer
    'This Method is used to Process 1 or More ServerRequests in batch.

End Interface

<ServiceContract([Namespace]:="http://zalvaren.com")>
Public Interface IDownloadFiles

    ''' <summary>
    ''' The FaultContract lets callers receive a FileNotFoundException as a declared typed fault.
    ''' </summary>
    <OperationContract()>
    <FaultContract(GetType(IO.FileNotFoundException))>
    Function DownloadFile(ByVal rzRequest As DownloadRequest) As RemoteFile

End Interface
