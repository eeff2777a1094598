''' <summary>
''' Holds an integer property for the property grid, with an optional parent value used for
''' inheritance. On display, -1 on an inheritable property shows as "#I", a value equal to the
''' default shows as "Default", and anything else as its number. SetValue reverses that mapping,
''' passes the proposed integer to the optional change handler, which can veto it by returning a
''' message, and stores the value only after it passes.
''' </summary>
Public Class PropInteger : Inherits Prop
    Private mParentValue As Integer
    Private mValue As Integer
    Private mDefaultValue As Integer
    Delegate Function ChangedValueHandler(ByVal rProp As PropInteger, ByVal rProposedValue As Integer) As String
    Private mChangeHandler As ChangedValueHandler

    Private Const DEFAULT_KEYWORD As String = "Default"

    Public Sub New(ByVal rTitle As String, ByVal rParentValue As Integer, ByVal rValue As Integer, ByVal rDefaultValue As Integer, _
                   ByVal rReadOnly As Boolean, ByVal rHelpText As HelpTextElement, Optional ByVal rChangeHandler As ChangedValueHandler = Nothing)
        MyBase.New(rTitle, True, rReadOnly, rHelpText)
        mParentValue = rParentValue
        mValue = rValue
        mDefaultValue = rDefaultValue
        mChangeHandler = rChangeHandler
    End Sub

    ''' <summary>
    ''' This constructor makes a property that cannot inherit, and mParentValue stays 0.
    ''' </summary>
    Public Sub New(ByVal rTitle As String, ByVal rValue As Integer, ByVal rDefaultValue As Integer, ByVal rReadOnly As Boolean, ByVal rHelpText As HelpTextElement, Optional ByVal rChangeHandler As ChangedValueHandler = Nothing)
        MyBase.New(rTitle, False, rReadOnly, rHelpText)
        mValue = rValue
        mDefaultValue = rDefaultValue
        mChangeHandler = rChangeHandler
    End Sub

    Public Overrides Function GetParentDisplayValue() As String
        If mParentValue = mDefaultValue Then
            Return DEFAULT_KEYWORD
        Else
            Return mParentValue.ToString
        End If
    End Function

    Public Overrides Function GetDisplayValue() As String
        ' The -1 check comes before the default check, so if the default is -1 on an inheritable
        ' property, "#I" wins.
        If mValue = -1 AndAlso HasParentValue = True Then 'Only inheritable props can inherit.
            Return "#I"
        ElseIf mValue = mDefaultValue Then
            Return DEFAULT_KEYWORD
        Else
            Return mValue.ToString
        End If
    End Function

    Public Overrides Sub SetValue(ByVal rValue As String)
        ' zValue starts at -1, so "#I" on an inheritable property stores -1 without being parsed.
        ' For example, "#I" gives -1, which is shown again as "#I".
        Dim zValue As Integer = -1
        ' The keyword is matched ignoring case and surrounding spaces. "default" becomes the
        ' default's digits and is then parsed like any other number.
        If rValue.Trim.ToUpper = DEFAULT_KEYWORD.ToUpper Then rValue = mDefaultValue.ToString
        If rValue <> "#I" OrElse HasParentValue <> True Then
            Try
                ' Any conversion failure, such as non-numeric text, surfaces as an
                ' InvalidPropValueException.
                zValue = CType(rValue, Integer)
            Catch ex As Exception
                Throw New InvalidPropValueException("Not a valid integer value")
            End Try
        End If

        If Not mChangeHandler Is Nothing Then
            Dim zErrorMessage As String = mChangeHandler(Me, zValue)

            If zErrorMessage <> "" Then
                Throw New InvalidPropValueException(zErrorMessage)
            End If
        End If

        ' The value is stored only after the handler accepts it, so a vetoed value leaves the old
        ' one in place.
        mValue = zValue
    End Sub

    Public Overrides Function IsDefault() As Boolean
        Return (mValue = mDefaultValue)
    End Function

End Class
