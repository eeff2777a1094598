' Contract whose single upload operation takes a NewRemoteFile object as its argument.
Imports System.ServiceModel
Imports System.ServiceModel.Web

<ServiceContract(Namespace:="http://zalvaren.com")>
Public Interface IUploadFiles

	<OperationContract()>
	Sub UploadFile(ByVal rzRemoteFile As NewRemoteFile)

End Interface
