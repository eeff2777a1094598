' Reports a field type that FieldControl cannot map to a control, carrying the type name, field
' definition, object description and the control's text as the activity.
Imports ZalvaRen.Cimera.Common

Public Class ItemDisplayFieldException
    Inherits Exception

    Public FieldType As String
    Public FieldDef As FieldDef
    Public ObjectDesc As String
    Public Activity As String

    Public Sub New(ByVal rFieldType As String,
                   ByVal rFieldDef As FieldDef,
                   ByVal rObjectDesc As String,
                   ByVal rActivity As String)

        FieldType = rFieldType
        FieldDef = rFieldDef
        ObjectDesc = rObjectDesc
        Activity = rActivity
    End Sub

End Class
