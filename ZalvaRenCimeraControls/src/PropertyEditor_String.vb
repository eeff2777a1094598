''' <summary>
''' Plain-text property editor: both editing and displaying open the string editor, with display
''' passing True as the third argument, and ShowDisplayInEditMode returns False, unlike the other
''' editors here.
''' </summary>
Public Class PropertyEditor_String
    Implements IEditProperty

    Public Function EditProperty(ByVal rProp As PropString, ByRef rstrValue As String) As System.Windows.Forms.DialogResult Implements IEditProperty.EditProperty
        Return Form_StringEditor.DisplayModal(rProp, rstrValue)
    End Function

    Public Sub DisplayProperty(ByVal rProp As PropString, ByRef rstrValue As String) Implements IEditProperty.DisplayProperty
        Form_StringEditor.DisplayModal(rProp, rstrValue, True)
    End Sub

    Public Function ShowDisplayInEditMode() As Boolean Implements IEditProperty.ShowDisplayInEditMode
        Return False
    End Function
End Class
