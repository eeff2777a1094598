''' <summary>
''' Base for properties edited through a drop-down, where each subclass supplies the choices and the
''' default value as text.
''' </summary>
Public MustInherit Class PropSelectionList : Inherits Prop
    Public MustOverride Function GetDropDownItemList() As Generic.List(Of String)
    Public MustOverride Function GetDefaultValue() As String

    Protected Sub New(rTitle As String, rCanInherit As Boolean, rReadOnly As Boolean, rHelpTextElement As HelpTextElement)
        MyBase.New(rTitle, rCanInherit, rReadOnly, rHelpTextElement)
    End Sub
End Class
