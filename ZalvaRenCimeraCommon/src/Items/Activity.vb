''' <summary>
''' One transaction-log record: who did what, when, in which session, to which object, with the
''' actions it was made of. A query of the log (TransactionLogQuery) tests the activity fields
''' FLD:A$ACV... and, over its actions, FLD:A$ACT....
''' Slots: 0 ID, 1 DateTime, 2 SessionID, 3 UserObjectID, 4 Type, 5 PrimaryObjectID,
''' 6 PrimaryObjectSpec, 7 actions, 8 ReasonInfo.
''' </summary>
<Serializable()>
Public Class Activity
    Implements ICimeraSerializable, IQueryTarget

    Public Enum ActivityType
        LoggedOn = 1
        LoggedOff = 2
        Create = 3
        Update = 4
        Delete = 5
        PromoteCI = 6
    End Enum

    Public Const FLD_ID As String = "FLD:A$ACVID"
    Public Const FLD_USER As String = "FLD:A$ACVUSER"
    Public Const FLD_DATETIME As String = "FLD:A$ACVDATETIME"
    Public Const FLD_TYPE As String = "FLD:I$ACVTYPE"
    Public Const FLD_SESSION As String = "FLD:A$ACVSESSION"
    Public Const FLD_PRIMARYOBJID As String = "FLD:A$ACTPRIMARYOBJID"
    Public Const FLD_SECONDARYOBJID1 As String = "FLD:A$ACTSECONDARYOBJID1"
    Public Const FLD_SECONDARYOBJID2 As String = "FLD:A$ACTSECONDARYOBJID2"

    Public Property ID As String
    Public Property DateTime As DateTime
    Public Property SessionID As String
    Public Property UserObjectID As String
    Public Property Type As ActivityType
    Public Property PrimaryObjectID As String
    Public Property PrimaryObjectSpec As String
    Public Property ReasonInfo As New ReasonInfo
    Public ReadOnly Actions As New List(Of Action)

    Public Sub New(ByVal rstrID As String, ByVal rdtmDateTime As DateTime, ByVal rstrSessionID As String, ByVal rstrUserObjectID As String,
                   ByVal reType As ActivityType, ByVal rstrPrimaryObjectID As String, ByVal rstrPrimaryObjectSpec As String)
        ID = rstrID
        DateTime = rdtmDateTime
        SessionID = rstrSessionID
        UserObjectID = rstrUserObjectID
        Type = reType
        PrimaryObjectID = If(rstrPrimaryObjectID, "")
        PrimaryObjectSpec = If(rstrPrimaryObjectSpec, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetDate(1), rzSO.GetString(2), rzSO.GetString(3), CType(rzSO.GetInt(4), ActivityType), rzSO.GetString(5), rzSO.GetString(6))
        Dim lzActions As SerializedObject = rzSO.GetSO(7)
        For lintSlot As Integer = 0 To lzActions.Count - 1
            Actions.Add(New Action(lzActions.GetSO(lintSlot)))
        Next
        If Not rzSO.IsNull(8) Then ReasonInfo = New ReasonInfo(rzSO.GetSO(8))
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzActions As New SerializedObject("Actions", Nothing)
        For Each lzAction As Action In Actions
            lzActions.Add(lzAction)
        Next
        Return New SerializedObject(Me.GetType.Name, Nothing, ID, DateTime, SessionID, UserObjectID, Type, PrimaryObjectID, PrimaryObjectSpec, lzActions, ReasonInfo)
    End Function

    ''' <summary>
    ''' The log record of an update of an item: one Update action on the item, with a field
    ''' action for every field whose value differs from the value it was loaded with. Field names
    ''' come from rzFieldName (the field ID when it gives nothing).
    ''' </summary>
    Public Shared Function FromCIUpdate(ByVal rstrID As String, ByVal rdtmDateTime As DateTime, ByVal rstrSessionID As String, ByVal rstrUserObjectID As String,
                                        ByVal rzCI As CIObject, ByVal rstrObjectSpec As String, ByVal rzFieldName As Func(Of String, String)) As Activity
        Dim lzActivity As New Activity(rstrID, rdtmDateTime, rstrSessionID, rstrUserObjectID, ActivityType.Update, rzCI.ObjectID, rstrObjectSpec)
        Dim lzAction As New Action(rstrID, rdtmDateTime, Action.ActionType.Update, rzCI.ObjectID, rstrObjectSpec, "", "", "", "")
        For Each lzField As FieldData In rzCI.Fields
            If lzField.IsChanged Then
                Dim lstrName As String = If(rzFieldName Is Nothing, Nothing, rzFieldName(lzField.FieldObjectID))
                lzAction.FieldActions.Add(New FieldAction(lzField.FieldObjectID, If(String.IsNullOrEmpty(lstrName), lzField.FieldObjectID, lstrName), lzField.OriginalValue, lzField.Value))
            End If
        Next
        lzActivity.Actions.Add(lzAction)
        Return lzActivity
    End Function

    ''' <summary>
    ''' The same activity without its actions, as a log query that does not ask for them returns.
    ''' </summary>
    Public Function WithoutActions() As Activity
        Return New Activity(ID, DateTime, SessionID, UserObjectID, Type, PrimaryObjectID, PrimaryObjectSpec) With {.ReasonInfo = ReasonInfo}
    End Function

    Public Overloads Shared Function ToString(ByVal reType As ActivityType) As String
        Select Case reType
            Case ActivityType.LoggedOn : Return "Logged on"
            Case ActivityType.LoggedOff : Return "Logged off"
            Case ActivityType.PromoteCI : Return "Promote"
        End Select
        Return reType.ToString
    End Function

    Public Shared Function ActivityTypeToInteger(ByVal reType As ActivityType) As Integer
        Return CInt(reType)
    End Function

    Public ReadOnly Property QueryObjectID As String Implements IQueryTarget.QueryObjectID
        Get
            Return ID
        End Get
    End Property

    Public Function GetQueryValues(ByVal rstrFieldID As String) As IList(Of String) Implements IQueryTarget.GetQueryValues
        Dim lzValues As New List(Of String)
        Select Case rstrFieldID.ToUpperInvariant
            Case FLD_ID : lzValues.Add(ID)
            Case FLD_USER : lzValues.Add(UserObjectID)
            Case FLD_DATETIME : lzValues.Add(DateTime.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
            Case FLD_TYPE : lzValues.Add(ActivityTypeToInteger(Type).ToString)
            Case FLD_SESSION : lzValues.Add(SessionID)
            Case FLD_PRIMARYOBJID
                lzValues.Add(PrimaryObjectID)
                For Each lzAction As Action In Actions
                    lzValues.Add(lzAction.PrimaryObjectID)
                Next
            Case FLD_SECONDARYOBJID1
                For Each lzAction As Action In Actions
                    lzValues.Add(lzAction.SecondaryObjectID1)
                Next
            Case FLD_SECONDARYOBJID2
                For Each lzAction As Action In Actions
                    lzValues.Add(lzAction.SecondaryObjectID2)
                Next
        End Select
        Return lzValues
    End Function

End Class

''' <summary>
''' One step of an activity: an object created, updated or deleted, or a link between two items
''' (the link is the primary object, its two ends the secondary objects).
''' Slots: 0 ActivityID, 1 DateTime, 2 Type, 3-8 object IDs and specs, 9 field actions.
''' </summary>
<Serializable()>
Public Class Action
    Implements ICimeraSerializable

    Public Enum ActionType
        Create = 1
        Update = 2
        Delete = 3
        CreateLink = 4
        UpdateLink = 5
        DeleteLink = 6
        Promote = 7
        LogOn = 8
    End Enum

    Public Property ActivityID As String
    Public Property DateTime As DateTime
    Public Property Type As ActionType
    Public Property PrimaryObjectID As String
    Public Property PrimaryObjectSpec As String
    Public Property SecondaryObjectID1 As String
    Public Property SecondaryObjectSpec1 As String
    Public Property SecondaryObjectID2 As String
    Public Property SecondaryObjectSpec2 As String
    Public ReadOnly FieldActions As New FieldActionCollection

    Public Sub New(ByVal rstrActivityID As String, ByVal rdtmDateTime As DateTime, ByVal reType As ActionType, ByVal rstrPrimaryObjectID As String, ByVal rstrPrimaryObjectSpec As String,
                   ByVal rstrSecondaryObjectID1 As String, ByVal rstrSecondaryObjectSpec1 As String, ByVal rstrSecondaryObjectID2 As String, ByVal rstrSecondaryObjectSpec2 As String)
        ActivityID = rstrActivityID
        DateTime = rdtmDateTime
        Type = reType
        PrimaryObjectID = If(rstrPrimaryObjectID, "")
        PrimaryObjectSpec = If(rstrPrimaryObjectSpec, "")
        SecondaryObjectID1 = If(rstrSecondaryObjectID1, "")
        SecondaryObjectSpec1 = If(rstrSecondaryObjectSpec1, "")
        SecondaryObjectID2 = If(rstrSecondaryObjectID2, "")
        SecondaryObjectSpec2 = If(rstrSecondaryObjectSpec2, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetDate(1), CType(rzSO.GetInt(2), ActionType), rzSO.GetString(3), rzSO.GetString(4), rzSO.GetString(5), rzSO.GetString(6), rzSO.GetString(7), rzSO.GetString(8))
        Dim lzFieldActions As SerializedObject = rzSO.GetSO(9)
        For lintSlot As Integer = 0 To lzFieldActions.Count - 1
            FieldActions.Add(New FieldAction(lzFieldActions.GetSO(lintSlot)))
        Next
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Dim lzFieldActions As New SerializedObject("FieldActions", Nothing)
        For Each lzFieldAction As FieldAction In FieldActions
            lzFieldActions.Add(lzFieldAction)
        Next
        Return New SerializedObject(Me.GetType.Name, Nothing, ActivityID, DateTime, Type, PrimaryObjectID, PrimaryObjectSpec,
                                    SecondaryObjectID1, SecondaryObjectSpec1, SecondaryObjectID2, SecondaryObjectSpec2, lzFieldActions)
    End Function

    Public Overloads Shared Function ToString(ByVal reType As ActionType) As String
        Select Case reType
            Case ActionType.CreateLink : Return "Create link"
            Case ActionType.UpdateLink : Return "Update link"
            Case ActionType.DeleteLink : Return "Delete link"
            Case ActionType.LogOn : Return "Log on"
        End Select
        Return reType.ToString
    End Function

    ''' <summary>
    ''' The text of the action as seen from the object whose history is shown: "Update spec" for
    ''' the object itself; for a link seen from one end, the link and the item at its other end.
    ''' </summary>
    Public Function GetActionText(ByVal rstrContextObjID As String) As String
        Dim lstrText As String = ToString(Type) & " " & PrimaryObjectSpec
        If rstrContextObjID <> "" AndAlso rstrContextObjID = SecondaryObjectID1 Then
            lstrText &= " to " & SecondaryObjectSpec2
        ElseIf rstrContextObjID <> "" AndAlso rstrContextObjID = SecondaryObjectID2 Then
            lstrText &= " from " & SecondaryObjectSpec1
        ElseIf SecondaryObjectID1 <> "" Then
            lstrText &= " between " & SecondaryObjectSpec1 & " and " & SecondaryObjectSpec2
        End If
        Return lstrText
    End Function

End Class

''' <summary>
''' A field's value before and after an action. Slots: 0 FieldObjectID, 1 FieldName, 2 OldValue, 3 NewValue.
''' </summary>
<Serializable()>
Public Class FieldAction
    Implements ICimeraSerializable

    Public Property FieldObjectID As String
    Public Property FieldName As String
    Public Property OldValue As String
    Public Property NewValue As String

    Public Sub New(ByVal rstrFieldObjectID As String, ByVal rstrFieldName As String, ByVal rstrOldValue As String, ByVal rstrNewValue As String)
        FieldObjectID = rstrFieldObjectID
        FieldName = rstrFieldName
        OldValue = If(rstrOldValue, "")
        NewValue = If(rstrNewValue, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), rzSO.GetString(3))
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, FieldObjectID, FieldName, OldValue, NewValue)
    End Function

    ''' <summary>
    ''' As the history lists it: Name: 'old' -> 'new'; an attachments field's files by their names,
    ''' a history field's entries by their writer, time and text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return FieldName & ": '" & ShownValue(FieldObjectID, OldValue) & "' -> '" & ShownValue(FieldObjectID, NewValue) & "'"
    End Function

    ''' <summary>
    ''' A field's stored value as the history and the lists show it: an attachments field's files by
    ''' their names, a history field's entries by their writer, time and text; any other as stored.
    ''' </summary>
    Public Shared Function ShownValue(ByVal rstrFieldID As String, ByVal rstrValue As String) As String
        If rstrValue = "" Then Return rstrValue
        Select Case FieldDef.GetFieldFormat(rstrFieldID)
            Case FieldDef.FieldFormat.aAttachments : Return FileAttachmentCollection.NamesOf(rstrValue, ", ")
            Case FieldDef.FieldFormat.hHistory : Return HistoryEntryList.TextOf(rstrValue, ", ")
            Case Else : Return rstrValue
        End Select
    End Function

End Class

<Serializable()>
Public Class FieldActionCollection
    Inherits List(Of FieldAction)

    Public Overrides Function ToString() As String
        Return String.Join("; ", Me.Select(Function(lzFieldAction) lzFieldAction.ToString))
    End Function

End Class

''' <summary>
''' Activities as a log query returns them, read by 1-based position or by activity ID.
''' Slots: one per activity.
''' </summary>
<Serializable()>
Public Class ActivityCollection
    Inherits ListCollection(Of Activity)
    Implements ICimeraSerializable

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadSlots(rzSO, Function(lzSO) New Activity(lzSO))
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As Activity
        Get
            Return mzList(rintIndex - 1)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal rstrActivityID As String) As Activity
        Get
            Return mzList.First(Function(lzActivity) lzActivity.ID = rstrActivityID)
        End Get
    End Property

    Public Sub Add(ByVal rzActivity As Activity)
        mzList.Add(rzActivity)
    End Sub

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return SerializeSlots()
    End Function

End Class
