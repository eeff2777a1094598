Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits a valid-link-types property. The stored string is parsed into a ValidLinkTypes object
''' against the session cache. The object is shown in the selector, read-only when the property is,
''' and serialised back to a string only when the user confirms.
''' </summary>
Public Class PropertyEditor_ValidLinkTypes
    Implements IEditProperty

    Public Function EditProperty(ByVal rProp As PropString, ByRef rstrValue As String) As System.Windows.Forms.DialogResult Implements IEditProperty.EditProperty
        Dim zValidLinkTypes As ValidLinkTypes = Nothing
        Dim zValidLinkTypesDisplay As Form_ValidLinkTypesSelector.DisplayMode
        Dim zReturnCode As DialogResult

        ' A value that fails to parse is replaced by a default-constructed ValidLinkTypes, so the
        ' selector still opens instead of the exception reaching the caller.
        Try
            zValidLinkTypes = New ValidLinkTypes(rstrValue, gzSession.Cache, True)
        Catch excep As Exception
            zValidLinkTypes = New ValidLinkTypes
        End Try

        zValidLinkTypesDisplay = Form_ValidLinkTypesSelector.DisplayMode.Edit
        ' A read-only property opens the selector in Display mode instead of Edit.
        If rProp.ReadOnly = True Then
            zValidLinkTypesDisplay = Form_ValidLinkTypesSelector.DisplayMode.Display
        End If

        zReturnCode = Form_ValidLinkTypesSelector.DisplayModal(zValidLinkTypesDisplay, "Edit the required Item Types (and states if required)", zValidLinkTypes)
        If zReturnCode = DialogResult.OK Then
            ' Serialised back against the same cache, and only on OK, so Cancel leaves rstrValue
            ' untouched.
            rstrValue = zValidLinkTypes.ToString(gzSession.Cache)
        End If

        Return zReturnCode
    End Function

    Public Sub DisplayProperty(ByVal rProp As PropString, ByRef rstrValue As String) Implements IEditProperty.DisplayProperty
        Form_StringEditor.DisplayModal(rProp, rstrValue, True)
    End Sub

    Public Function ShowDisplayInEditMode() As Boolean Implements IEditProperty.ShowDisplayInEditMode
        Return True
    End Function
End Class
