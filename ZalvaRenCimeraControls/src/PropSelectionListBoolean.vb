''' <summary>
''' Yes/no property that is never inheritable, so it has no parent value.
''' </summary>
Public Class PropSelectionListBoolean : Inherits PropSelectionList
    ''' <summary>
    ''' The handler gets the property and the proposed value and returns an error message, where
    ''' Nothing or an empty string accepts the value.
    ''' </summary>
    Delegate Function ChangedValueHandler(ByVal rProp As PropSelectionListBoolean, ByVal rProposedValue As Boolean) As String
    Private mChangeHandler As ChangedValueHandler
    Private mValue As Boolean
    Private mDefaultValue As Boolean
    Public Sub New(rTitle As String, rValue As Boolean, rDefaultValue As Boolean, rReadOnly As Boolean, rHelpTextElement As HelpTextElement, Optional rChangeHandler As ChangedValueHandler = Nothing)
        MyBase.New(rTitle, False, rReadOnly, rHelpTextElement)
        mValue = rValue
        mDefaultValue = rDefaultValue
        mChangeHandler = rChangeHandler
    End Sub

    Public Overrides Function GetParentDisplayValue() As String
        Return Nothing
    End Function

    Public Overrides Function GetDisplayValue() As String
        Return If(mValue, "Yes", "No")
    End Function

    Public Overrides Sub SetValue(rValue As String)
        Dim zValue As Boolean = False
        ' Only the exact string "Yes" gives True; any other text, including "yes", gives False.
        If rValue = "Yes" Then zValue = True
        ' A non-empty message from the handler throws InvalidPropValueException before mValue is
        ' assigned, so a rejected value leaves the previous one in place.
        If Not mChangeHandler Is Nothing Then
            Dim zErrorMessage As String = mChangeHandler(Me, zValue)
            If zErrorMessage <> "" Then
                Throw New InvalidPropValueException(zErrorMessage)
            End If
        End If
        mValue = zValue
    End Sub

    Public Overrides Function IsDefault() As Boolean
        ' Comparing the two Booleans as strings gives True exactly when the value equals the
        ' default.
        Return mValue.ToString = mDefaultValue.ToString
    End Function

    Public Overrides Function GetDropDownItemList() As List(Of String)
        Dim zList As New System.Collections.Generic.List(Of String)
        ' These strings match the text GetDisplayValue returns and the "Yes" that SetValue checks
        ' for.
        zList.Add("Yes")
        zList.Add("No")
        Return zList
    End Function

    Public Overrides Function GetDefaultValue() As String
        ' Uses the same Yes/No text as GetDisplayValue, so the default reads like a drop-down
        ' entry.
        Return If(mDefaultValue, "Yes", "No")
    End Function

End Class
