''' <summary>
''' This stores the transition state in the TAG property of the Connector object
''' </summary>
''' <remarks></remarks>
Public Class TransitionConnectorInfo

    ''' <summary>
    ''' The context menu flips this together with the connector's NormalStyle.
    ''' </summary>
    Public NormalTransition As Boolean

End Class
