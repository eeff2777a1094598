''' <summary>
''' Defines a WCF message contract for sending a new file, with the target path and last-update time
''' as headers the receiver must understand and the stream as the only body member. It also defines
''' an IOException whose message includes the path that already exists.
''' </summary>
<System.ServiceModel.MessageContract()>
Public Class NewRemoteFile

    <System.ServiceModel.MessageHeader(MustUnderstand:=True)> Public LastUpdatedTimeUTC As Date
    <System.ServiceModel.MessageHeader(MustUnderstand:=True)> Public Filepath As String
    <System.ServiceModel.MessageBodyMember(Order:=1)> Public FileByteStream As System.IO.Stream

    ''' <summary>
    ''' The parameterless constructor lets the message formatter create an instance before it fills
    ''' the fields.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal rstrIlmFilePath As String, ByVal rzFileStream As System.IO.Stream, ByVal rdteLastUpdatedTimeUTC As Date)
        Filepath = rstrIlmFilePath
        LastUpdatedTimeUTC = rdteLastUpdatedTimeUTC
        FileByteStream = rzFileStream
    End Sub
End Class

Public Class FileAlreadyExistsException
    Inherits IO.IOException

    Public Sub New(ByVal rstrFilePath As String)
        MyBase.New("File already exists. Path: " & rstrFilePath)
    End Sub
End Class
