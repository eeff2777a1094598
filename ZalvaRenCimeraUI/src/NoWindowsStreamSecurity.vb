Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

''' <summary>
''' Mono's net.tcp transport has no Windows stream security: a channel built for Windows
''' authentication would send its calls unsecured, with no credentials. This behaviour refuses
''' such calls with the ProtocolException a server without Windows authentication gives, so that
''' Session's probe turns Windows authentication off and logs on by userid and password.
''' </summary>
Friend Class NoWindowsStreamSecurity
    Implements IEndpointBehavior, IClientMessageInspector

    ''' <summary>True where Windows credentials cannot be negotiated on net.tcp.</summary>
    Friend Shared ReadOnly Property IsNeeded() As Boolean
        Get
            Return Type.GetType("Mono.Runtime") IsNot Nothing
        End Get
    End Property

    Public Sub ApplyClientBehavior(ByVal rzEndpoint As ServiceEndpoint, ByVal rzRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        rzRuntime.MessageInspectors.Add(Me)
    End Sub

    Public Function BeforeSendRequest(ByRef rzRequest As Message, ByVal rzChannel As IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest
        Throw New ProtocolException("Windows authentication cannot be negotiated with " & rzChannel.RemoteAddress.Uri.ToString & " on this runtime")
    End Function

    ' The check is made before a request goes out: the other members of the interfaces have nothing to do.
    Public Sub AfterReceiveReply(ByRef rzReply As Message, ByVal rzState As Object) Implements IClientMessageInspector.AfterReceiveReply
    End Sub
    Public Sub AddBindingParameters(ByVal rzEndpoint As ServiceEndpoint, ByVal rzParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub
    Public Sub ApplyDispatchBehavior(ByVal rzEndpoint As ServiceEndpoint, ByVal rzDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub
    Public Sub Validate(ByVal rzEndpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub

End Class
