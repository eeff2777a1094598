' Edits or displays a PropString value, which is passed by reference so implementers can return
' changes.
Imports System.Windows.Forms

Public Interface IEditProperty
    Function EditProperty(ByVal rProp As PropString, ByRef rstrValue As String) As DialogResult
    Sub DisplayProperty(rProp As PropString, ByRef rstrValue As String)
    Function ShowDisplayInEditMode() As Boolean
End Interface
