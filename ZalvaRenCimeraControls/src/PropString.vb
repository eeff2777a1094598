''' <summary>
''' Holds a free-text property for the property grid. Any parent value makes it inheritable.
''' SetValue passes the proposed text unchanged to an optional change handler, which can veto it by
''' returning a message, and stores the text only if the handler returns an empty string. The
''' maximum length and the custom editor are stored here for other code to use, with 0 as the
''' default length.
''' </summary>
Public Class PropString : Inherits Prop
    Delegate Function ChangedValueHandler(ByVal rProp As PropString, ByVal rProposedValue As String) As String
    Private mChangeHandler As ChangedValueHandler
    Private mParentValue As String
    Private mValue As String
    Private mDefaultValue As String
    Public MaxStringLength As Integer
    Public Editor As IEditProperty

    Public Sub New(ByVal rTitle As String, ByVal rParentValue As String, ByVal rValue As String, ByVal rDefaultValue As String, _
                   ByVal rReadOnly As Boolean, ByVal rHelpText As HelpTextElement, Optional ByVal rChangeHandler As ChangedValueHandler = Nothing, Optional ByVal rMaxLength As Integer = 0, Optional rEditor As IEditProperty = Nothing)
        ' The property counts as inheritable whenever a parent value is given, even an empty
        ' string.
        MyBase.New(rTitle, (rParentValue IsNot Nothing), rReadOnly, rHelpText)
        mParentValue = rParentValue
        mValue = rValue
        mDefaultValue = rDefaultValue
        mChangeHandler = rChangeHandler
        MaxStringLength = rMaxLength
        Editor = rEditor
    End Sub

    Public Sub New(ByVal rTitle As String, ByVal rValue As String, ByVal rDefaultValue As String, _
                   ByVal rReadOnly As Boolean, ByVal rHelpText As HelpTextElement, Optional ByVal rChangeHandler As ChangedValueHandler = Nothing, Optional ByVal rMaxLength As Integer = 0, Optional ByVal rEditor As IEditProperty = Nothing)
        ' This overload passes Nothing as the parent, so the property never inherits.
        Me.New(rTitle, Nothing, rValue, rDefaultValue, rReadOnly, rHelpText, rChangeHandler, rMaxLength, rEditor)
    End Sub

    Public Overrides Function GetParentDisplayValue() As String
        Return mParentValue
    End Function

    Public Overrides Function GetDisplayValue() As String
        Return mValue
    End Function

    Public Overrides Sub SetValue(ByVal rValue As String)
        If Not mChangeHandler Is Nothing Then
            Dim zErrorMessage As String = mChangeHandler(Me, rValue)
            If zErrorMessage <> "" Then
                Throw New InvalidPropValueException(zErrorMessage)
            End If
        End If

        ' The stored text is exactly what was passed in. Anything the handler changes on its own
        ' copy does not reach mValue.
        mValue = rValue
    End Sub

    Public Overrides Function IsDefault() As Boolean
        ' The comparison uses VB string equality, so Nothing and "" count as equal.
        Return mValue = mDefaultValue
    End Function
End Class
