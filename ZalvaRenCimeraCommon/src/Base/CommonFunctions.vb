Imports System.ServiceModel

''' <summary>
''' Return codes shared by every layer and the helpers that close WCF client proxies.
''' A higher code is a worse result: 0 ok, 4 warning, 8 error, 12 severe.
''' </summary>
Public Module CommonFunctions

#Region " Return codes "
    Public Const RC_OK As Integer = 0
    Public Const RC_WARNING As Integer = 4
    Public Const RC_ERROR As Integer = 8
#End Region

#Region " Proxies "
    ''' <summary>
    ''' Closes a WCF proxy politely; a proxy that is already faulted is aborted instead.
    ''' </summary>
    Public Sub CloseProxy(ByVal rzProxy As Object)
        Dim lzComm As ICommunicationObject = TryCast(rzProxy, ICommunicationObject)
        If lzComm Is Nothing Then Exit Sub
        If lzComm.State = CommunicationState.Faulted Then
            lzComm.Abort()
        ElseIf lzComm.State <> CommunicationState.Closed Then
            Try
                lzComm.Close()
            Catch ex As CommunicationException
                lzComm.Abort()
            Catch ex As TimeoutException
                lzComm.Abort()
            End Try
        End If
    End Sub

    Public Sub AbortProxy(ByVal rzProxy As Object)
        Dim lzComm As ICommunicationObject = TryCast(rzProxy, ICommunicationObject)
        If lzComm Is Nothing Then Exit Sub
        Try
            lzComm.Abort()
        Catch ex As Net.Sockets.SocketException
            ' Mono's ClientBase connects a channel in order to abort it: a server that is gone has none.
        End Try
    End Sub
#End Region

End Module
