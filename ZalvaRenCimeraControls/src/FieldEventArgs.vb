''' <summary>
''' What IValidateControl.FieldChanged passes with the control that changed.
''' </summary>
Public Class FieldEventArgs
    Inherits EventArgs
End Class
