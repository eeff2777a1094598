''' <summary>A status an item can be in (STA:...), with the flags that govern items in it.</summary>
<Serializable()>
Public Class Status
    Inherits CacheObject

    ''' <summary>
    ''' The four flags are set only by the constructors and have no setters. Their order here is the
    ''' order SerializeObject writes them and the SerializedObject constructor reads them back.
    ''' </summary>
    Private mblnIsStatic As Boolean
    Private mblnIsWorkFlow As Boolean
    Private mblnIsChange As Boolean
    Private mblnIsFinal As Boolean

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal rblnIsStatic As Boolean, ByVal rblnIsWorkFlow As Boolean, ByVal rblnIsChange As Boolean,
                   ByVal rblnIsFinal As Boolean, ByVal rintCacheUpdateLevel As Int32)
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
        mblnIsStatic = rblnIsStatic
        mblnIsWorkFlow = rblnIsWorkFlow
        mblnIsChange = rblnIsChange
        mblnIsFinal = rblnIsFinal
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        ' Positions 0 to 3 must match the order SerializeObject writes them: static, workflow,
        ' change, final. Reordering one side without the other would swap flags silently, because
        ' every value is a Boolean.
        mblnIsStatic = rzSO.GetBoolean(0)
        mblnIsWorkFlow = rzSO.GetBoolean(1)
        mblnIsChange = rzSO.GetBoolean(2)
        mblnIsFinal = rzSO.GetBoolean(3)
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        ' Runtime serialization goes through the same path as the cache's own format. It expects
        ' the serialized text under the key "BASE" and hands it to the SerializedObject
        ' constructor.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>Items in a static status cannot be updated.</summary>
    Public ReadOnly Property IsStatic() As Boolean
        Get
            Return mblnIsStatic
        End Get
    End Property

    Public ReadOnly Property IsWorkFlow() As Boolean
        Get
            Return mblnIsWorkFlow
        End Get
    End Property

    Public ReadOnly Property IsChange() As Boolean
        Get
            Return mblnIsChange
        End Get
    End Property

    ''' <summary>Items in a final status are finished with; lists may hide them.</summary>
    Public ReadOnly Property IsFinal() As Boolean
        Get
            Return mblnIsFinal
        End Get
    End Property

    ''' <summary>The flags in short form for lists, e.g. "S W C F" with "-" for a flag not set.</summary>
    Public Function ToFlags() As String
        ' Each flag takes one character, either its letter or "-", separated by spaces, so the
        ' result is always seven characters and lines up in columns. For example, a status that is
        ' only static and final gives "S - - F".
        Return If(mblnIsStatic, "S", "-") & " " & If(mblnIsWorkFlow, "W", "-") & " " & If(mblnIsChange, "C", "-") & " " & If(mblnIsFinal, "F", "-")
    End Function

    Public Overrides Function CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByRef rzErr As ErrorInfo) As Int32
        Dim lintRC As Int32 = MyBase.CacheValidation(rzCache, rzUser, rzErr)
        ' The return code is the larger of the base result and each added error's code, so the
        ' most severe result wins. The prefix test is ordinal and case-sensitive, so "sta:OPEN"
        ' fails.
        If Not mstrObjectID.StartsWith("STA:", StringComparison.Ordinal) Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("A status ID must start with 'STA:'.")))
        Return lintRC
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        ' The base object comes first, then the four flags at positions 0 to 3 of this object.
        ' Those positions are what the SerializedObject constructor reads.
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mblnIsStatic, mblnIsWorkFlow, mblnIsChange, mblnIsFinal)
    End Function

End Class

<Serializable()>
Public Class StatusCollection
    Inherits ModelCollection(Of Status)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    ''' <summary>
    ''' Keying by ObjectID makes Exists and Item look statuses up by their STA: ID.
    ''' </summary>
    Protected Overrides Function KeyOf(ByVal rzItem As Status) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As Status
        Return New Status(rzSO)
    End Function

    ''' <summary>The statuses held for the given IDs, in the order of the IDs; unknown IDs are skipped.</summary>
    Public Function GetStatusesFromStatusIDs(ByVal rzStatusIDs As KeyList) As StatusCollection
        Dim lzResult As New StatusCollection
        For Each lstrID As String In rzStatusIDs
            ' The result follows the order of rzStatusIDs, not the held order. IDs not held add
            ' nothing, so the result may be shorter than the input.
            If Exists(lstrID) Then lzResult.Add(Me.Item(lstrID))
        Next
        Return lzResult
    End Function

    Public Function GetStatusNames(ByVal rzStatusIDs As KeyList) As KeyList
        Dim lzNames As New KeyList
        ' Unknown IDs are skipped, so the names can be fewer than the IDs and no longer line up
        ' with them by position.
        For Each lzStatus As Status In GetStatusesFromStatusIDs(rzStatusIDs)
            lzNames.Add(lzStatus.Name)
        Next
        Return lzNames
    End Function

    ''' <summary>The IDs of the statuses that are final (True) or not final (False).</summary>
    Public Function GetAllStatuses_FinalState(ByVal rblnFinal As Boolean) As KeyList
        Dim lzIDs As New KeyList
        ' The result is in the held order. An empty collection gives an empty list for either
        ' value of rblnFinal.
        For Each lzStatus As Status In mzList
            If lzStatus.IsFinal = rblnFinal Then lzIDs.Add(lzStatus.ObjectID)
        Next
        Return lzIDs
    End Function

End Class

''' <summary>One allowed move from one status to another. A normal transition is the usual next step.</summary>
<Serializable()>
Public Class LifeCycleTransition
    Implements ICimeraSerializable

    Private mstrFromStatusObjectID As String
    Private mstrToStatusObjectID As String
    Private mblnIsNormal As Boolean

    Public Sub New(ByVal rstrFromStatusObjectID As String, ByVal rstrToStatusObjectID As String, ByVal rblnIsNormal As Boolean)
        ' Nothing becomes "", so Key is always built from two strings. A transition with an empty
        ' from status is the kind GetValidTransitions makes for an item that has no status yet,
        ' keyed ">" plus the to status.
        mstrFromStatusObjectID = If(rstrFromStatusObjectID, "")
        mstrToStatusObjectID = If(rstrToStatusObjectID, "")
        mblnIsNormal = rblnIsNormal
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Positions 0, 1 and 2 must match the order SerializeObject writes: from, to, normal.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetBoolean(2))
    End Sub

    Public ReadOnly Property FromStatusObjectID() As String
        Get
            Return mstrFromStatusObjectID
        End Get
    End Property

    Public ReadOnly Property ToStatusObjectID() As String
        Get
            Return mstrToStatusObjectID
        End Get
    End Property

    Public ReadOnly Property IsNormal() As Boolean
        Get
            Return mblnIsNormal
        End Get
    End Property

    ''' <summary>Transitions are keyed by their two statuses: "from>to".</summary>
    Public ReadOnly Property Key() As String
        Get
            ' For example, a move from STA:OPEN to STA:DONE has the key "STA:OPEN>STA:DONE". Two
            ' transitions between the same pair of statuses share a key even if their IsNormal
            ' flags differ.
            Return mstrFromStatusObjectID & ">" & mstrToStatusObjectID
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' Nothing is passed as the base because this class does not inherit a serializable base;
        ' it only implements ICimeraSerializable.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrFromStatusObjectID, mstrToStatusObjectID, mblnIsNormal)
    End Function

End Class

<Serializable()>
Public Class LifeCycleTransitionCollection
    Inherits ModelCollection(Of LifeCycleTransition)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As LifeCycleTransition) As String
        ' Keying by "from>to" lets callers test for a move with Exists(from & ">" & to), which is
        ' how GetValidTransitions and IsTransitionAllowed use it.
        Return rzItem.Key
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As LifeCycleTransition
        Return New LifeCycleTransition(rzSO)
    End Function

    Public Overloads Sub Remove(ByVal rzTransition As LifeCycleTransition)
        ' The removal goes by key, so a transition between the same two statuses is removed
        ' whatever its IsNormal flag.
        RemoveIfExists(rzTransition.Key)
    End Sub

    Public Function GetTransitionsAll() As LifeCycleTransitionCollection
        Dim lzAll As New LifeCycleTransitionCollection
        ' The result is a separate collection in the held order, so adding to it or removing from
        ' it leaves this collection unchanged.
        For Each lzTransition As LifeCycleTransition In mzList
            lzAll.Add(lzTransition)
        Next
        Return lzAll
    End Function

    Public Function GetTransitionsForFromStatus(ByVal rstrFromStatusID As String) As LifeCycleTransitionCollection
        Dim lzResult As New LifeCycleTransitionCollection
        For Each lzTransition As LifeCycleTransition In mzList
            ' Only the from status is compared. Matches keep the held order, which
            ' GetValidTransitions passes on to its result.
            If lzTransition.FromStatusObjectID = rstrFromStatusID Then lzResult.Add(lzTransition)
        Next
        Return lzResult
    End Function

    Public Function GetTransitionsForToStatus(ByVal rstrToStatusID As String) As LifeCycleTransitionCollection
        Dim lzResult As New LifeCycleTransitionCollection
        For Each lzTransition As LifeCycleTransition In mzList
            If lzTransition.ToStatusObjectID = rstrToStatusID Then lzResult.Add(lzTransition)
        Next
        Return lzResult
    End Function

End Class

''' <summary>
''' The statuses an item type's items pass through (LCY:...): a new item starts in the initial
''' status and may only move along the transitions.
''' </summary>
<Serializable()>
Public Class LifeCycle
    Inherits CacheObject

    ''' <summary>
    ''' This is the status a new item receives. GetValidTransitions offers it as the only move for
    ''' an item with no status, and CacheValidation reports it when it is empty.
    ''' </summary>
    Private mstrInitialStatusObjectId As String
    ''' <summary>
    ''' The transitions are keyed by "from&gt;to" (see LifeCycleTransition.Key). Together with the
    ''' initial status they are the only source of the lifecycle's statuses.
    ''' </summary>
    Private mzTransitionSets As New LifeCycleTransitionCollection

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrInitialStatusObjectId As String,
                   ByVal rstrDescription As String, ByVal rintCacheUpdateLevel As Int32)
        MyBase.New(rstrObjectID, rstrName, rstrDescription, rintCacheUpdateLevel)
        ' Nothing becomes "", so the `<> ""` checks in GetAllStatusIDs and GetValidTransitions see
        ' no initial status.
        mstrInitialStatusObjectId = If(rstrInitialStatusObjectId, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        mstrInitialStatusObjectId = rzSO.GetString(0)
        ' Positions 0 and 1 must match the order SerializeObject writes: the initial status, then
        ' the transitions.
        mzTransitionSets = New LifeCycleTransitionCollection(rzSO.GetSO(1))
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Property InitialStatusObjectId() As String
        Get
            Return mstrInitialStatusObjectId
        End Get
        Set(ByVal value As String)
            mstrInitialStatusObjectId = value
        End Set
    End Property

    Public ReadOnly Property TransitionSets() As LifeCycleTransitionCollection
        Get
            Return mzTransitionSets
        End Get
    End Property

    ''' <summary>The initial status first, then every other status a transition names, in order.</summary>
    Public Function GetAllStatusIDs() As KeyList
        Dim lzIDs As New KeyList
        If mstrInitialStatusObjectId <> "" Then lzIDs.Add(mstrInitialStatusObjectId)
        For Each lzTransition As LifeCycleTransition In mzTransitionSets
            ' AddIfNotPresent keeps each status at its first appearance. For example, an initial
            ' status A with transitions A>B, B>A and B>C gives A, B, C.
            lzIDs.AddIfNotPresent(lzTransition.FromStatusObjectID)
            lzIDs.AddIfNotPresent(lzTransition.ToStatusObjectID)
        Next
        Return lzIDs
    End Function

    Public Function GetAllStatuses(ByVal rzCache As CacheBase) As StatusCollection
        ' Statuses the cache does not hold are dropped, so the result can be shorter than
        ' GetAllStatusIDs. CacheValidation reports those missing statuses.
        Return rzCache.Statuses.GetStatusesFromStatusIDs(GetAllStatusIDs)
    End Function

    ''' <summary>
    ''' The moves open to an item in the given status. An item with no status yet may only take the
    ''' initial status. In elevated administrator mode every other status of the lifecycle is
    ''' offered, the defined transitions keeping their own Normal flag.
    ''' </summary>
    Public Function GetValidTransitions(ByVal rstrFromStatusID As String, ByVal rblnElevatedAdmin As Boolean) As LifeCycleTransitionCollection
        Dim lzResult As New LifeCycleTransitionCollection
        ' Nothing and "" both mean the item has no status yet. With no initial status set, the
        ' result is empty and IsTransitionAllowed returns False for every target.
        If rstrFromStatusID Is Nothing OrElse rstrFromStatusID = "" Then
            If mstrInitialStatusObjectId <> "" Then lzResult.Add(New LifeCycleTransition("", mstrInitialStatusObjectId, True))
            Return lzResult
        End If
        ' The defined transitions go in first so that they keep their own IsNormal flag. The
        ' elevated loop below then finds their keys and does not add them a second time.
        For Each lzTransition As LifeCycleTransition In mzTransitionSets.GetTransitionsForFromStatus(rstrFromStatusID)
            lzResult.Add(lzTransition)
        Next
        If rblnElevatedAdmin Then
            For Each lstrStatusID As String In GetAllStatusIDs()
                ' The key is built the same way as LifeCycleTransition.Key. For example, from B,
                ' with statuses A, B and C and a defined B>C marked normal, the result is B>C
                ' (normal) followed by B>A (not normal). B>B is never added.
                If lstrStatusID <> rstrFromStatusID AndAlso Not lzResult.Exists(rstrFromStatusID & ">" & lstrStatusID) Then
                    lzResult.Add(New LifeCycleTransition(rstrFromStatusID, lstrStatusID, False))
                End If
            Next
        End If
        Return lzResult
    End Function

    Public Function IsTransitionAllowed(ByVal rstrFromStatusID As String, ByVal rstrToStatusID As String, ByVal rblnElevatedAdmin As Boolean) As Boolean
        ' Passing Nothing for the from status gives the key ">" plus the target, which matches the
        ' transition made for an item with no status. For example, Nothing and STA:NEW gives
        ' ">STA:NEW".
        Return GetValidTransitions(rstrFromStatusID, rblnElevatedAdmin).Exists(If(rstrFromStatusID, "") & ">" & rstrToStatusID)
    End Function

    ''' <summary>A text report of the lifecycle: its statuses with their flags and the transitions.</summary>
    Public Function LifeCycleReport(ByVal rzCache As CacheBase) As String
        Dim lzSB As New Text.StringBuilder
        lzSB.AppendLine("Lifecycle: " & mstrName & " (" & mstrObjectID & ")")
        lzSB.AppendLine("Description: " & mstrDescription)
        lzSB.AppendLine("Initial status: " & rzCache.ToString(mstrInitialStatusObjectId))
        lzSB.AppendLine("Statuses:")
        ' Only statuses the cache holds are listed. The transitions section lists every defined
        ' transition, including any whose statuses are missing.
        For Each lzStatus As Status In GetAllStatuses(rzCache)
            lzSB.AppendLine("  " & lzStatus.ToFlags & "  " & lzStatus.Name & " (" & lzStatus.ObjectID & ")")
        Next
        lzSB.AppendLine("Transitions:")
        For Each lzTransition As LifeCycleTransition In mzTransitionSets
            lzSB.AppendLine("  " & rzCache.ToString(lzTransition.FromStatusObjectID) & " -> " & rzCache.ToString(lzTransition.ToStatusObjectID) & If(lzTransition.IsNormal, "  (normal)", ""))
        Next
        Return lzSB.ToString
    End Function

    Public Function IsNameUnique(ByVal rzCache As CacheBase) As Boolean
        ' The lifecycle's own ID goes along so that it does not count as a clash with itself.
        Return IsNameUnique(mstrName, mstrObjectID, rzCache)
    End Function

    ''' <summary>True when no other held lifecycle (another ID) has the name.</summary>
    Public Shared Function IsNameUnique(ByVal rstrName As String, ByVal rstrObjectID As String, ByVal rzCache As CacheBase) As Boolean
        Return IsNameUniqueAmong(rstrName, rstrObjectID, rzCache.LifeCycles)
    End Function

    Public Overloads Shared Function ValidateObjectId(ByVal rstrObjectID As String) As String
        Return CacheObject.ValidateObjectId(rstrObjectID, "LCY:")
    End Function

    ''' <summary>Adds to the base checks: the initial and every transition status must exist.</summary>
    Public Overrides Function CacheValidation(ByVal rzCache As CacheBase, ByVal rzUser As User, ByRef rzErr As ErrorInfo) As Int32
        Dim lintRC As Int32 = MyBase.CacheValidation(rzCache, rzUser, rzErr)
        ' Each check raises lintRC to the larger of its current value and the added error's code,
        ' so the most severe result is returned.
        If mstrInitialStatusObjectId = "" Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("Lifecycle '" & mstrName & "' has no initial status.")))
        ' Without a cache, only the initial-status check runs.
        If rzCache IsNot Nothing Then
            ' GetAllStatusIDs includes the initial status when it is set, so a missing initial
            ' status is reported here. An empty initial status is not in the list and is reported
            ' only by the check above.
            For Each lstrID As String In GetAllStatusIDs()
                If Not rzCache.Statuses.Exists(lstrID) Then lintRC = Math.Max(lintRC, rzErr.AddError(ValidationError("Lifecycle '" & mstrName & "' uses status " & lstrID & ", which does not exist.")))
            Next
        End If
        Return lintRC
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        ' The initial status is at position 0 and the transitions at position 1, matching the
        ' SerializedObject constructor.
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mstrInitialStatusObjectId, mzTransitionSets)
    End Function

End Class

<Serializable()>
Public Class LifeCycleCollection
    Inherits ModelCollection(Of LifeCycle)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As LifeCycle) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As LifeCycle
        Return New LifeCycle(rzSO)
    End Function


    Public Function GetLifeCyclesFromLifeCycleIDs(ByVal rzLifeCycleIDs As KeyList) As LifeCycleCollection
        Return AddMembersTo(New LifeCycleCollection, rzLifeCycleIDs)
    End Function

    Public Function FindByName(ByVal rstrName As String) As LifeCycle
        Return FindFirstNamed(rstrName, Function(lzLifeCycle) lzLifeCycle.Name)
    End Function

    Public Function GetAllLifeCyclesUsingStatus(ByVal rstrStatusObjectID As String) As LifeCycleCollection
        Dim lzResult As New LifeCycleCollection
        For Each lzLifeCycle As LifeCycle In mzList
            ' GetAllStatusIDs includes the initial status, so a lifecycle that uses the status
            ' only as its initial status is also returned.
            If lzLifeCycle.GetAllStatusIDs.Contains(rstrStatusObjectID) Then lzResult.Add(lzLifeCycle)
        Next
        Return lzResult
    End Function

End Class
