Imports System.ServiceModel

''' <summary>
''' Asks the download server for one file by its path on the server. A WCF message contract, as
''' the RemoteFile it is answered with must be.
''' </summary>
<MessageContract()>
Public Class DownloadRequest

    <MessageBodyMember(Order:=1)> Public FilePath As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal rstrFilePath As String)
        FilePath = rstrFilePath
    End Sub

End Class
