''' <summary>
''' Holds a help topic's manual, element id, chapter and name, and resolves it from an enum value:
''' the extension finds the member's field by name and returns the container from its first
''' HelpTextElementAttribute, otherwise an empty AdminGuide container.
''' </summary>
Public Class HelpTextElementContainer

    Public ExternalManual As ExternalManual
    Public ElementId As String
    Public Chapter As String
    Public ElementName As String

    ''' <summary>
    ''' Fallback for values without the attribute; Title then returns " : " because both parts are
    ''' empty.
    ''' </summary>
    Public Sub New()
        ExternalManual = Controls.ExternalManual.AdminGuide
        ElementId = String.Empty
        Chapter = String.Empty
        ElementName = String.Empty
    End Sub

    Public Sub New(ByVal rExternalManual As ExternalManual, ByVal rElementId As String, ByVal rChapter As String, ByVal rElementName As String)

        ExternalManual = rExternalManual
        ElementId = rElementId
        Chapter = rChapter
        ElementName = rElementName

    End Sub

    Public ReadOnly Property Title As String
        Get
            Return String.Format("{0} : {1}", Chapter, ElementName)
        End Get
    End Property

End Class

Module HelpTextElementExtension
    <System.Runtime.CompilerServices.Extension()>
    Public Function GetHelpTextElementContainer(ByVal value As HelpTextElement) As HelpTextElementContainer

        ' Undefined or combined enum values have no field by that name, so rField is Nothing.
        Dim rField = value.GetType().GetField(value.ToString)
        If rField IsNot Nothing Then
            Dim rAttributes() = rField.GetCustomAttributes(GetType(HelpTextElementAttribute), False)
            If rAttributes IsNot Nothing AndAlso rAttributes.Length > 0 Then
                Return CType(rAttributes(0), HelpTextElementAttribute).HelpTextElementContainer
            End If
        End If
        Return New HelpTextElementContainer()
    End Function
End Module
