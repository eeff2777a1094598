''' <summary>
''' Prop contains the information that is required for an item to be rendered into a property grid.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class Prop

    Public Title As String
    ''' <summary>
    ''' Set once at construction; subclasses use it to decide whether "#I" means inherit.
    ''' </summary>
    Public HasParentValue As Boolean
    Public [ReadOnly] As Boolean
    Public HelpTextElement As HelpTextElement

    Public MustOverride Function GetParentDisplayValue() As String
    Public MustOverride Function GetDisplayValue() As String
    ''' <summary>
    ''' The subclasses here throw InvalidPropValueException on rejected text and leave the value
    ''' unchanged.
    ''' </summary>
    Public MustOverride Sub SetValue(ByVal rValue As String)
    Public MustOverride Function IsDefault() As Boolean

    Protected Sub New(rTitle As String, rHasParentValue As Boolean, rReadOnly As Boolean, rHelpTextElement As HelpTextElement)
        Title = rTitle
        HasParentValue = rHasParentValue
        [ReadOnly] = rReadOnly
        HelpTextElement = rHelpTextElement
    End Sub

End Class
