' Extension wrappers that let any control call ControlRedraw to turn its own redrawing off or back
' on.
Imports System.Runtime.CompilerServices


Friend Module ControlExtensions

    <Extension()>
    Public Sub TurnOnRedraw(ByVal this As Control)
        Call ControlRedraw.TurnOnControlRedraw(this)
    End Sub

    <Extension()>
    Public Sub TurnOffRedraw(ByVal this As Control)
        Call ControlRedraw.TurnOffControlRedraw(this)
    End Sub
End Module
