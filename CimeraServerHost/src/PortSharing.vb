Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks

''' <summary>
''' Lets several net.tcp services share one port, as the port sharing service of Windows does.
''' Mono's net.tcp listeners each bind their port alone, so every service listens on a loopback
''' port of its own, and this listener reads the Via of each connection's framing preamble and
''' passes the connection, Via rewritten, to the service of that path. A path nobody serves gets
''' the framing fault EndpointNotFound.
''' </summary>
Public Class PortSharing

#Region " Declarations "
    Private Const FRAMING_VERSION As Byte = 0
    Private Const FRAMING_MODE As Byte = 1
    Private Const FRAMING_VIA As Byte = 2
    Private Const FRAMING_FAULT As Byte = 8
    Private Const FAULT_ENDPOINT_NOT_FOUND As String = "http://schemas.microsoft.com/ws/2006/05/framing/faults/EndpointNotFound"

    Private ReadOnly mzListener As TcpListener
    Private ReadOnly mzServices As New Dictionary(Of String, Uri)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly mzPortsGiven As New HashSet(Of Integer)
#End Region

    Public Sub New(ByVal rzAddress As IPAddress, ByVal rintPort As Integer)
        mzListener = New TcpListener(rzAddress, rintPort)
    End Sub

    ''' <summary>
    ''' Passes connections for rstrPath to the service listening at rzListenUri.
    ''' </summary>
    Public Sub AddService(ByVal rstrPath As String, ByVal rzListenUri As Uri)
        mzServices(rstrPath) = rzListenUri
    End Sub

    Public Sub Start()
        mzListener.Start()
        AcceptLoop()
    End Sub

    Public Sub [Stop]()
        mzListener.Stop()
    End Sub

    ''' <summary>
    ''' A free loopback port for a service to listen on behind the shared port.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim lzProbe As New TcpListener(IPAddress.Loopback, 0)
        lzProbe.Start()
        Dim lintPort As Integer = CType(lzProbe.LocalEndpoint, IPEndPoint).Port
        lzProbe.Stop()
        ' The system may hand a closed probe's port out again before its service listens: a port is given once.
        SyncLock mzPortsGiven
            If Not mzPortsGiven.Add(lintPort) Then Return FreePort()
        End SyncLock
        Return lintPort
    End Function

    Private Async Sub AcceptLoop()
        Do
            Dim lzClient As TcpClient
            Try
                lzClient = Await mzListener.AcceptTcpClientAsync()
            Catch ex As ObjectDisposedException
                Return
            Catch ex As SocketException
                Return
            End Try
            Dim lzIgnored As Task = Forward(lzClient)
        Loop
    End Sub

    Private Async Function Forward(ByVal rzClient As TcpClient) As Task
        Using rzClient
            Try
                Dim lzIn As NetworkStream = rzClient.GetStream()
                ' Version record (3 bytes), mode record (2 bytes), then the Via record.
                Dim lbytStart(4) As Byte
                Await ReadExactly(lzIn, lbytStart)
                If lbytStart(0) <> FRAMING_VERSION OrElse lbytStart(3) <> FRAMING_MODE OrElse Await ReadByte(lzIn) <> FRAMING_VIA Then Return
                Dim lbytVia(Await ReadSize(lzIn) - 1) As Byte
                Await ReadExactly(lzIn, lbytVia)
                Dim lzVia As New Uri(Encoding.UTF8.GetString(lbytVia))
                Dim lzTarget As Uri = Nothing
                If Not mzServices.TryGetValue(lzVia.AbsolutePath.TrimEnd("/"c), lzTarget) Then
                    Dim lbytFault() As Byte = Record(FRAMING_FAULT, FAULT_ENDPOINT_NOT_FOUND)
                    Await lzIn.WriteAsync(lbytFault, 0, lbytFault.Length)
                    Return
                End If
                Using lzService As New TcpClient()
                    Await lzService.ConnectAsync(lzTarget.Host, lzTarget.Port)
                    Dim lzOut As NetworkStream = lzService.GetStream()
                    Await lzOut.WriteAsync(lbytStart, 0, lbytStart.Length)
                    Dim lbytNewVia() As Byte = Record(FRAMING_VIA, lzTarget.AbsoluteUri)
                    Await lzOut.WriteAsync(lbytNewVia, 0, lbytNewVia.Length)
                    Await Task.WhenAll(Pump(lzIn, lzOut, lzService.Client), Pump(lzOut, lzIn, rzClient.Client))
                End Using
            Catch ex As IOException
            Catch ex As SocketException
            Catch ex As ObjectDisposedException
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Copies one direction until its end, then ends the other side's sending too.
    ''' </summary>
    Private Shared Async Function Pump(ByVal rzFrom As Stream, ByVal rzTo As Stream, ByVal rzToSocket As Socket) As Task
        Try
            Await rzFrom.CopyToAsync(rzTo)
            rzToSocket.Shutdown(SocketShutdown.Send)
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Function

    ''' <summary>
    ''' A framing record: its type, the length of the text as a variable-length integer, the text.
    ''' </summary>
    Private Shared Function Record(ByVal rbytType As Byte, ByVal rstrText As String) As Byte()
        Dim lbytText() As Byte = Encoding.UTF8.GetBytes(rstrText)
        Dim lzRecord As New List(Of Byte) From {rbytType}
        Dim lintSize As Integer = lbytText.Length
        Do While lintSize >= &H80
            lzRecord.Add(CByte((lintSize And &H7F) Or &H80))
            lintSize >>= 7
        Loop
        lzRecord.Add(CByte(lintSize))
        lzRecord.AddRange(lbytText)
        Return lzRecord.ToArray
    End Function

    Private Shared Async Function ReadSize(ByVal rzIn As Stream) As Task(Of Integer)
        Dim lintSize As Integer = 0
        For lintShift As Integer = 0 To 28 Step 7
            Dim lintByte As Integer = Await ReadByte(rzIn)
            lintSize = lintSize Or ((lintByte And &H7F) << lintShift)
            If (lintByte And &H80) = 0 Then Return lintSize
        Next
        Throw New IOException("Bad record size in the framing preamble")
    End Function

    Private Shared Async Function ReadByte(ByVal rzIn As Stream) As Task(Of Integer)
        Dim lbytOne(0) As Byte
        Await ReadExactly(rzIn, lbytOne)
        Return lbytOne(0)
    End Function

    Private Shared Async Function ReadExactly(ByVal rzIn As Stream, ByVal rbytBuffer() As Byte) As Task
        Dim lintRead As Integer = 0
        Do While lintRead < rbytBuffer.Length
            Dim lintCount As Integer = Await rzIn.ReadAsync(rbytBuffer, lintRead, rbytBuffer.Length - lintRead)
            If lintCount = 0 Then Throw New IOException("The connection closed in the framing preamble")
            lintRead += lintCount
        Loop
    End Function

End Class
