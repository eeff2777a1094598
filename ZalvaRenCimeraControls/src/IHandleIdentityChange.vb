''' <summary>
''' A single argument-less callback, IdentityChanged, that implementers receive.
''' </summary>
Public Interface IHandleIdentityChange
    Sub IdentityChanged()
End Interface
