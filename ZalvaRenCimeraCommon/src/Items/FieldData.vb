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

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, FieldObjectID, Value, Access, OriginalValue)
    End Function

End Class

''' <summary>
''' The fields of an item or link, by field ID (case ignored) or by 0-based position.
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
            Return mzList(rintIndex)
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
