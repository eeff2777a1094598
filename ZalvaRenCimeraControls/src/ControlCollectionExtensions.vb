' Empties a WinForms control collection by removing and disposing its first control, over and
' over, until the collection is empty.
Imports System.Windows.Forms


Module ControlCollectionExtensions
    <Runtime.CompilerServices.Extension> _
    Public Sub ClearAndDispose(ByVal this As Control.ControlCollection)

        Do While this.Count > 0

            Dim control As Control = this(0)
            this.Remove(control)
            control.Dispose()

        Loop

    End Sub
End Module
