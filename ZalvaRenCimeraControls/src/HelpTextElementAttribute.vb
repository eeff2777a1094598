''' <summary>
''' Carries help metadata for a declaration, packing manual, element id, chapter and name into one
''' container that GetHelpTextElementContainer reads back.
''' </summary>
Public Class HelpTextElementAttribute
    Inherits Attribute

    Public HelpTextElementContainer As HelpTextElementContainer

    Public Sub New(ByVal rExternalManual As ExternalManual, ByVal rElementId As String, ByVal rChapter As String, ByVal rElementName As String)
        HelpTextElementContainer = New HelpTextElementContainer(rExternalManual, rElementId, rChapter, rElementName)
    End Sub

End Class
