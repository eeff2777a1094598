''' <summary>
''' One field value of an item or link, with the value it had when loaded (OriginalValue), so that
''' a change can be seen and logged. Slots: 0 FieldObjectID, 1 Value, 2 Access, 3 OriginalValue.
''' </summary>
<Serializable()>
Public Class FieldData
    Implements ICimeraSerializable

    Public Property FieldObjectID As String
    Public Property Value As String
    Public Property Access As ge_AccessLevel
    Public Property OriginalValue As String

    Public Sub New(ByVal rstrFieldObjectID As String, ByVal rstrValue As String, ByVal reAccess As ge_AccessLevel, ByVal rstrOriginalValue As String)
        FieldObjectID = rstrFieldObjectID
        Value = rstrValue
        Access = reAccess
        OriginalValue = rstrOriginalValue
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1), CType(rzSO.GetInt(2), ge_AccessLevel), rzSO.GetString(3))
    End Sub

    ''' <summary>
    ''' Nothing and "" count as the same value.
    ''' </summary>
    Public Function IsChanged() As Boolean
        Return If(Value, "") <> If(OriginalValue, "")
    End Function

    ''' <summary>
    ''' The value when it was changed since loading, else "".
    ''' </summary>
    Public ReadOnly Property NewValue As String
        Get
            Return If(IsChanged(), Value, "")
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, FieldObjectID, Value, Access, OriginalValue)
    End Function

End Class

''' <summary>
''' The fields of an item or link, by field ID (case ignored) or by 1-based position.
''' </summary>
<Serializable()>
Public Class FieldDataCollection
    Implements ICimeraSerializable, IEnumerable

    Private ReadOnly mzList As New List(Of FieldData)
    Private ReadOnly mzByID As New Dictionary(Of String, FieldData)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        For lintSlot As Integer = 0 To rzSO.Count - 1
            Add(New FieldData(rzSO.GetSO(lintSlot)))
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal rstrFieldObjectID As String) As FieldData
        Get
            Dim lzField As FieldData = Nothing
            If Not mzByID.TryGetValue(rstrFieldObjectID, lzField) Then Throw New KeyNotFoundException("Field " & rstrFieldObjectID & " not present")
            Return lzField
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As FieldData
        Get
            Return mzList(rintIndex - 1)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return mzList.Count
        End Get
    End Property

    Public Function Exists(ByVal rstrFieldObjectID As String) As Boolean
        Return rstrFieldObjectID IsNot Nothing AndAlso mzByID.ContainsKey(rstrFieldObjectID)
    End Function

    Public Sub Add(ByVal rzField As FieldData)
        If mzByID.ContainsKey(rzField.FieldObjectID) Then Throw New ArgumentException("Field " & rzField.FieldObjectID & " already present")
        mzList.Add(rzField)
        mzByID.Add(rzField.FieldObjectID, rzField)
    End Sub

    ''' <summary>
    ''' The value of the field, or "" when the collection does not hold it.
    ''' </summary>
    Public Function GetValue(ByVal rstrFieldObjectID As String) As String
        If Not Exists(rstrFieldObjectID) Then Return ""
        Return If(Item(rstrFieldObjectID).Value, "")
    End Function

    ''' <summary>
    ''' Sets the value of a field, adding the field (with no original value) when absent.
    ''' </summary>
    Public Sub SetValue(ByVal rstrFieldObjectID As String, ByVal rstrValue As String)
        If Exists(rstrFieldObjectID) Then
            Item(rstrFieldObjectID).Value = rstrValue
        Else
            Add(New FieldData(rstrFieldObjectID, rstrValue, Nothing, Nothing))
        End If
    End Sub

    ''' <summary>
    ''' Takes the current values as the loaded ones, as after a load or a save: nothing is then changed.
    ''' </summary>
    Public Sub AcceptChanges()
        For Each lzField As FieldData In mzList
            lzField.OriginalValue = lzField.Value
        Next
    End Sub

    ''' <summary>
    ''' Gives each empty field that has a rule with a default value that default. References in it
    ''' are filled in: [FLD:x] with another field's value, date symbolics ([NOW], [TODAY+5]),
    ''' [$$MYUSERID$$] with rstrUserObjectID and attributes ([$MODE$]) from rzAttributes. A default
    ''' with a reference to nothing known throws FieldDataDefaultValueException.
    ''' </summary>
    Public Sub SetFieldDefaults(ByVal rzFieldDefs As FieldDefCollection, ByVal rzFieldRules As FieldRuleCollection, ByVal rzAttributes As StringCollection,
                                ByVal rstrUserObjectID As String, ByVal rzCalendar As WorkingCalendar)
        Dim lzAttributes As New StringCollection
        If rzAttributes IsNot Nothing Then
            For Each lstrKey As String In rzAttributes.Keys
                lzAttributes.Add(rzAttributes(lstrKey), lstrKey)
            Next
        End If
        lzAttributes.Add(If(rstrUserObjectID, ""), "$$MYUSERID$$")
        Using lzEvaluator As New ExpressionEvaluator(rzCalendar, Nothing, lzAttributes)
            For Each lzRule As FieldRule In rzFieldRules
                If lzRule.DefaultValue = "" OrElse lzRule.DefaultValue = FieldRule.INHERIT OrElse Not Exists(lzRule.FieldID) OrElse GetValue(lzRule.FieldID) <> "" Then Continue For
                Dim lstrDefault As String = mzReference.Replace(lzRule.DefaultValue,
                    Function(lzMatch As System.Text.RegularExpressions.Match)
                        Dim lstrReference As String = lzMatch.Groups(1).Value.Trim
                        If rzFieldDefs IsNot Nothing AndAlso rzFieldDefs(lstrReference) IsNot Nothing Then Return GetValue(lstrReference)
                        If CQLDates.IsSymbolic(lstrReference) OrElse lzAttributes.Exists(lstrReference) Then Return lzEvaluator.Evaluate(lzMatch.Value, Me)
                        Throw New FieldDataDefaultValueException(lzRule.FieldID, lzRule.DefaultValue, "Unknown reference " & lzMatch.Value)
                    End Function)
                Item(lzRule.FieldID).Value = lstrDefault
            Next
        End Using
    End Sub

    Private Shared ReadOnly mzReference As New System.Text.RegularExpressions.Regex("\[([^\[\]]+)\]")

    ''' <summary>
    ''' Makes view-only the fields whose rule makes them read-only whatever the item holds (a
    ''' read-only expression of True).
    ''' </summary>
    Public Sub SetUnconditionalReadOnlyFields(ByVal rzFieldDefs As FieldDefCollection, ByVal rzFieldRules As FieldRuleCollection)
        For Each lzRule As FieldRule In rzFieldRules
            If Exists(lzRule.FieldID) AndAlso String.Equals(lzRule.ReadOnlyExpressionString.Trim, "True", StringComparison.OrdinalIgnoreCase) Then
                Item(lzRule.FieldID).Access = ge_AccessLevel.eRead
            End If
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mzList.GetEnumerator
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing)
        For Each lzField As FieldData In mzList
            lzSO.Add(lzField)
        Next
        Return lzSO
    End Function

End Class

''' <summary>
''' A field's default value that cannot be worked out.
''' </summary>
<Serializable()>
Public Class FieldDataDefaultValueException
    Inherits Exception

    Public ReadOnly Property FieldID As String
    Public ReadOnly Property DefaultValue As String

    Public Sub New(ByVal rstrFieldID As String, ByVal rstrDefaultValue As String, ByVal rstrMessage As String)
        MyBase.New("Default value '" & rstrDefaultValue & "' of field " & rstrFieldID & ": " & rstrMessage)
        FieldID = rstrFieldID
        DefaultValue = rstrDefaultValue
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
