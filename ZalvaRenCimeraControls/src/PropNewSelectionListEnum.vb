''' <summary>
''' Wraps an enum-typed property as a drop-down list for the property grid. An enum member named
''' "Inherit" makes the property inheritable and is shown to the user as "#I". Values go to and from
''' text by member name, and SetValue parses the name back before asking the optional change
''' handler, which can veto it.
''' </summary>
Public Class PropNewSelectionListEnum(Of T As Structure) : Inherits PropSelectionList
    Enum BooleanEnum
        Yes
        No
    End Enum
    Delegate Function ChangedValueHandler(ByVal rProp As PropNewSelectionListEnum(Of T), ByVal rProposedValue As T) As String
    Private mChangeHandler As ChangedValueHandler
    Private mParentValue As T
    Private mValue As T
    Private mDefaultValue As T
    Private Const ENUM_INHERIT_STRING As String = "Inherit"
    Public Sub New(ByVal rTitle As String, ByVal rParentValue As T, ByVal rValue As T, ByVal rDefaultValue As T, ByVal rReadOnly As Boolean, _
                   ByVal rHelpTextElement As HelpTextElement, Optional ByVal rChangeHandler As ChangedValueHandler = Nothing)
        ' Inheritance is offered only when T has a member named "Inherit".
        MyBase.New(rTitle, EnumContainsInherit(GetType(T)), rReadOnly, rHelpTextElement)
        ' The Structure constraint cannot require an Enum, so this runtime check rejects any other
        ' value type.
        If Not TypeOf CObj(rValue) Is System.Enum Then Throw New System.NotSupportedException("Generic type PropSelectionListEnum must be of type System.Enum")
        mParentValue = rParentValue
        mValue = rValue
        mDefaultValue = rDefaultValue
        mChangeHandler = rChangeHandler
    End Sub

    Public Sub New(ByVal rTitle As String, ByVal rValue As T, ByVal rDefaultValue As T, ByVal rReadOnly As Boolean, _
                   ByVal rHelpTextElement As HelpTextElement, Optional ByVal rChangeHandler As ChangedValueHandler = Nothing)
        MyBase.New(rTitle, False, rReadOnly, rHelpTextElement)
        If Not TypeOf CObj(rValue) Is System.Enum Then Throw New System.NotSupportedException("Generic type PropSelectionListEnum must be of type System.Enum")
        mValue = rValue
        mDefaultValue = rDefaultValue
        mChangeHandler = rChangeHandler
    End Sub

    Private Shared Function EnumContainsInherit(ByVal rType As Type) As Boolean
        ' Enum.GetNames would throw ArgumentException for Boolean. Returning early lets the
        ' constructor reach its own NotSupportedException instead.
        If rType Is GetType(Boolean) Then Return False

        For Each zValue As String In System.Enum.GetNames(GetType(T))
            If zValue = ENUM_INHERIT_STRING Then Return True
        Next
        Return False
    End Function

    Public Overrides Function GetParentDisplayValue() As String
        Dim zValue As String = mParentValue.ToString
        If zValue = ENUM_INHERIT_STRING Then Return "#I"
        Return zValue
    End Function

    Public Overrides Function GetDisplayValue() As String
        Dim zValue As String = mValue.ToString
        If zValue = ENUM_INHERIT_STRING Then Return "#I"
        Return zValue
    End Function

    Public Overrides Sub SetValue(ByVal rValue As String)
        ' "#I" is mapped back to the Inherit member's name before parsing. Enum.Parse is
        ' case-sensitive here, and any name it rejects becomes an InvalidPropValueException.
        If rValue = "#I" Then rValue = ENUM_INHERIT_STRING
        Dim zValue As T
        Try
            zValue = CType([Enum].Parse(GetType(T), rValue), T)
        Catch ex As Exception
            Throw New InvalidPropValueException("Not a valid value")
        End Try

        If Not mChangeHandler Is Nothing Then
            Dim zErrorMessage As String = mChangeHandler(Me, zValue)
            If zErrorMessage <> "" Then
                Throw New InvalidPropValueException(zErrorMessage)
            End If
        End If

        mValue = zValue
    End Sub

    Public Overrides Function IsDefault() As Boolean
        ' Values are compared by member name, which avoids equality on the generic T.
        Return mValue.ToString = mDefaultValue.ToString
    End Function

    Public Overrides Function GetDropDownItemList() As List(Of String)
        Dim zList As New Generic.List(Of String)
        For Each zValue As String In [Enum].GetNames(GetType(T))
            ' The Inherit member is left out of the drop-down.
            If zValue <> ENUM_INHERIT_STRING Then zList.Add(zValue)
        Next
        Return zList
    End Function

    Public Overrides Function GetDefaultValue() As String
        Return mDefaultValue.ToString
    End Function

End Class
