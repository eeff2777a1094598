Imports ZalvaRen.Cimera.Common

''' <summary>
''' Items, their versions and links, item queries and the transaction log.
''' </summary>
Partial Public Class RequestProcessor

    Public Const FLD_CREATED As String = "FLD:A$CICREATED"
    Public Const FLD_UPDATED As String = "FLD:A$CIUPDATED"
    Private Const mcstrDateFormat As String = "yyyy-MM-dd HH:mm:ss"

    Private Function ProcessItemRequest(ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo) As Boolean
        Select Case True
            Case TypeOf rzRequest Is ServerRequest_GetNewCI : GetNewCI(CType(rzRequest, ServerRequest_GetNewCI), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetNewCIVersion : GetNewCIVersion(CType(rzRequest, ServerRequest_GetNewCIVersion), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetNewCopiedCI : GetNewCopiedCI(CType(rzRequest, ServerRequest_GetNewCopiedCI), rzErr)
            Case TypeOf rzRequest Is ServerRequest_CreateCI : CreateCI(CType(rzRequest, ServerRequest_CreateCI), rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateCI_Silent : UpdateCI(CType(rzRequest, ServerRequest_UpdateCI), True, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateCI : UpdateCI(CType(rzRequest, ServerRequest_UpdateCI), False, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DeleteCI : DeleteCI(CType(rzRequest, ServerRequest_DeleteCI), rzErr)
            Case TypeOf rzRequest Is ServerRequest_PromoteCI : PromoteCI(CType(rzRequest, ServerRequest_PromoteCI), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetCIForUpdate : GetCIForUpdate(CType(rzRequest, ServerRequest_GetCIForUpdate), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetReadOnlyCI : GetReadOnlyCI(CType(rzRequest, ServerRequest_GetReadOnlyCI), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetObjectSpec : GetObjectSpec(CType(rzRequest, ServerRequest_GetObjectSpec), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetCILink : GetCILink(CType(rzRequest, ServerRequest_GetCILink), rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetCILinkValidLinkKeys : GetCILinkValidLinkKeys(CType(rzRequest, ServerRequest_GetCILinkValidLinkKeys), rzErr)
            Case TypeOf rzRequest Is ServerRequest_Query : RunQuery(CType(rzRequest, ServerRequest_Query), rzErr)
            Case TypeOf rzRequest Is ServerRequest_TransactionQuery : RunTransactionQuery(CType(rzRequest, ServerRequest_TransactionQuery), rzErr)
            Case Else : Return False
        End Select
        Return True
    End Function

#Region " New items "
    ''' <summary>
    ''' An unsaved item of the type in the bucket: a stem when the type is versionable, in the
    ''' initial status of the type's lifecycle.
    ''' </summary>
    Private Sub GetNewCI(ByVal rzRequest As ServerRequest_GetNewCI, ByVal rzErr As ErrorInfo)
        Dim lzType As ItemType = TryCast(ServerStore.GetCacheObject(mzManager, rzRequest.TypeObjID), ItemType)
        If lzType Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rzRequest.TypeObjID))
            Return
        End If
        Dim lzCI As CIObject
        If lzType.IsVersionable Then
            lzCI = New CIStem("", lzType.ObjectID)
        Else
            lzCI = New NonVersionableCI("", lzType.ObjectID)
        End If
        lzCI.Fields.SetValue(CIObject.FLD_BUCKET, rzRequest.BucketObjID)
        lzCI.Fields.SetValue(CIObject.FLD_STATUS, InitialStatusOf(lzType))
        If Not CheckItemAccess(lzCI, ge_AccessLevel.eCreate, "create items of type " & lzType.Name, rzErr) Then Return
        rzRequest.NewCI = lzCI
    End Sub

    Private Function InitialStatusOf(ByVal rzType As ItemType) As String
        Dim lzLifeCycle As LifeCycle = TryCast(ServerStore.GetCacheObject(mzManager, If(rzType.LifeCycleObjectId, "")), LifeCycle)
        If lzLifeCycle Is Nothing Then Return ""
        Return lzLifeCycle.InitialStatusObjectId
    End Function

    ''' <summary>
    ''' An unsaved version copied from a version (or the current version of a stem), with its
    ''' stem's links when asked for.
    ''' </summary>
    Private Sub GetNewCIVersion(ByVal rzRequest As ServerRequest_GetNewCIVersion, ByVal rzErr As ErrorInfo)
        Dim lzFrom As CIObject = ReadableItem(rzRequest.FromCIObjID, rzErr)
        If lzFrom Is Nothing Then Return
        Dim lstrStem As String = If(TypeOf lzFrom Is CIVersion, CType(lzFrom, CIVersion).CIStem, lzFrom.ObjectID)
        Dim lzVersion As New CIVersion("", lzFrom.CIType, lstrStem, CopyFields(lzFrom))
        lzVersion.Fields.SetValue(CIObject.FLD_STEMID, lstrStem)
        lzVersion.CIVersionName = ""
        rzRequest.NewCIVersion = lzVersion
        If rzRequest.LinkedItemsRequired Then rzRequest.LinkedItems = LinkedItemsOf(lzFrom.ObjectID, Nothing, False)
    End Sub

    Private Sub GetNewCopiedCI(ByVal rzRequest As ServerRequest_GetNewCopiedCI, ByVal rzErr As ErrorInfo)
        Dim lzFrom As CIObject = rzRequest.CIObjectToCopy
        If lzFrom Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(""))
            Return
        End If
        If Not CanRead(lzFrom) Then
            rzErr.AddError(CimeraServerError.CIS050("read", lzFrom.ObjectID))
            Return
        End If
        Dim lzCopy As CIObject
        Select Case True
            Case TypeOf lzFrom Is CIVersion : lzCopy = New CIVersion("", lzFrom.CIType, CType(lzFrom, CIVersion).CIStem, CopyFields(lzFrom))
            Case TypeOf lzFrom Is CIStem : lzCopy = New CIStem("", lzFrom.CIType, CopyFields(lzFrom))
            Case Else : lzCopy = New NonVersionableCI("", lzFrom.CIType, CopyFields(lzFrom))
        End Select
        rzRequest.CopiedCI = lzCopy
    End Sub

    ''' <summary>
    ''' The fields of an item without its ID and dates, each as a new value to save.
    ''' </summary>
    Private Shared Function CopyFields(ByVal rzFrom As CIObject) As FieldDataCollection
        Dim lzFields As New FieldDataCollection
        For Each lzField As FieldData In rzFrom.Fields
            Select Case lzField.FieldObjectID.ToUpperInvariant
                Case CIObject.FLD_OBJID, FLD_CREATED, FLD_UPDATED
                Case Else
                    lzFields.Add(New FieldData(lzField.FieldObjectID, lzField.Value, lzField.Access, Nothing))
            End Select
        Next
        Return lzFields
    End Function
#End Region

#Region " Create, update, delete "
    ''' <summary>
    ''' Stores a new item under a new ID (CI:, CIS: or CIV: and a number), unless another item of
    ''' its type already has its name (CIS045) or the user may not create it.
    ''' </summary>
    Private Sub CreateCI(ByVal rzRequest As ServerRequest_CreateCI, ByVal rzErr As ErrorInfo)
        Dim lzCI As CIObject = rzRequest.CIToCreate
        If lzCI Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(""))
            Return
        End If
        If Not ServerStore.CacheObjectExists(mzManager, lzCI.CIType) Then
            rzErr.AddError(CimeraServerError.CIS060(lzCI.CIType))
            Return
        End If
        If Not CheckItemAccess(lzCI, ge_AccessLevel.eCreate, "create this item", rzErr) Then Return
        If IsDuplicateName(lzCI, rzErr) Then Return

        Dim lzNew As CIObject = lzCI.Clone
        Dim lstrPrefix As String = If(TypeOf lzNew Is CIVersion, "CIV", If(TypeOf lzNew Is CIStem, "CIS", "CI"))
        lzNew.SetObjectID(ServerStore.NewObjectID(mzManager, lstrPrefix))
        Dim lstrNow As String = Date.Now.ToString(mcstrDateFormat)
        lzNew.Fields.SetValue(FLD_CREATED, lstrNow)
        lzNew.Fields.SetValue(FLD_UPDATED, lstrNow)

        Dim lzActivity As New Activity(ServerStore.NewActivityID(mzManager), Date.Now, mzSession.SessionID, mzSession.UserObjectID, Activity.ActivityType.Create, lzNew.ObjectID, lzNew.ToString)
        Dim lzAction As New Action(lzActivity.ID, lzActivity.DateTime, Action.ActionType.Create, lzNew.ObjectID, lzNew.ToString, "", "", "", "")
        For Each lzField As FieldData In lzNew.Fields
            If Not String.IsNullOrEmpty(lzField.Value) Then lzAction.FieldActions.Add(New FieldAction(lzField.FieldObjectID, lzField.FieldObjectID, "", lzField.Value))
        Next
        lzActivity.Actions.Add(lzAction)
        If Not SaveLinkChanges(lzNew, lzActivity, rzErr) Then Return

        Settle(lzNew)
        ServerStore.SaveItem(mzManager, lzNew)
        If mzReason IsNot Nothing Then lzActivity.ReasonInfo = mzReason
        ServerStore.WriteActivity(mzManager, lzActivity)
        AttachLinkSets(lzNew)
        rzRequest.CICreated = lzNew
        mzObjectBucket.AddIfNotPresent(lzNew)
    End Sub

    ''' <summary>
    ''' Applies the changed fields of the item sent to the stored item and logs each change with
    ''' its old and new value. A silent update leaves the item's updated date as it was. The
    ''' session's hold on the item ends; an item another session holds is refused (CIS020).
    ''' </summary>
    Private Sub UpdateCI(ByVal rzRequest As ServerRequest_UpdateCI, ByVal rblnSilent As Boolean, ByVal rzErr As ErrorInfo)
        Dim lzChanged As CIObject = rzRequest.CIToUpdate
        If lzChanged Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(""))
            Return
        End If
        Dim lzStored As CIObject = ServerStore.GetItem(mzManager, lzChanged.ObjectID)
        If lzStored Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(lzChanged.ObjectID))
            Return
        End If
        If IsLockedByOther(lzStored.ObjectID, rzErr) Then Return
        If Not CheckItemAccess(lzStored, ge_AccessLevel.eUpdate, "update this item", rzErr) Then Return

        For Each lzField As FieldData In lzChanged.Fields
            Select Case lzField.FieldObjectID.ToUpperInvariant
                Case CIObject.FLD_OBJID, CIObject.FLD_TYPE, FLD_CREATED, FLD_UPDATED
                Case Else
                    If lzField.IsChanged Then lzStored.Fields.SetValue(lzField.FieldObjectID, lzField.Value)
            End Select
        Next
        If IsDuplicateName(lzStored, rzErr) Then Return
        If Not rblnSilent Then lzStored.Fields.SetValue(FLD_UPDATED, Date.Now.ToString(mcstrDateFormat))

        Dim lzActivity As Activity = Activity.FromCIUpdate(ServerStore.NewActivityID(mzManager), Date.Now, mzSession.SessionID, mzSession.UserObjectID, lzStored, lzStored.ToString, Nothing)
        If Not SaveLinkChanges(lzChanged, lzActivity, rzErr) Then Return
        Settle(lzStored)
        ServerStore.SaveItem(mzManager, lzStored)
        ServerStore.UnlockItem(mzManager, lzStored.ObjectID)
        If mzReason IsNot Nothing Then lzActivity.ReasonInfo = mzReason
        ServerStore.WriteActivity(mzManager, lzActivity)
        AttachLinkSets(lzStored)
        rzRequest.UpdatedCI = lzStored
        mzObjectBucket.AddIfNotPresent(lzStored)
    End Sub

    ''' <summary>
    ''' Deletes an item, with its links and, for a stem, its versions.
    ''' </summary>
    Private Sub DeleteCI(ByVal rzRequest As ServerRequest_DeleteCI, ByVal rzErr As ErrorInfo)
        Dim lzStored As CIObject = ServerStore.GetItem(mzManager, rzRequest.CIObjectID)
        If lzStored Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rzRequest.CIObjectID))
            Return
        End If
        If IsLockedByOther(lzStored.ObjectID, rzErr) Then Return
        If Not CheckItemAccess(lzStored, ge_AccessLevel.eDelete, "delete this item", rzErr) Then Return

        Dim lzIDs As New KeyList
        lzIDs.Add(lzStored.ObjectID)
        If TypeOf lzStored Is CIStem Then lzIDs.AddRange(ServerStore.GetVersionIDs(mzManager, lzStored.ObjectID))
        For Each lstrID As String In lzIDs
            For Each lzLink As CILink In ServerStore.GetLinks(mzManager, lstrID)
                ServerStore.DeleteLink(mzManager, lzLink.ObjectID)
            Next
            ServerStore.DeleteItem(mzManager, lstrID)
        Next
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Delete, lzStored.ObjectID, lzStored.ToString, mzReason)
    End Sub

    ''' <summary>
    ''' Moves an item from one status to the next, as its type's lifecycle allows.
    ''' </summary>
    Private Sub PromoteCI(ByVal rzRequest As ServerRequest_PromoteCI, ByVal rzErr As ErrorInfo)
        Dim lzStored As CIObject = ServerStore.GetItem(mzManager, rzRequest.CIObjectID)
        If lzStored Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rzRequest.CIObjectID))
            Return
        End If
        If IsLockedByOther(lzStored.ObjectID, rzErr) Then Return
        If Not CheckItemAccess(lzStored, ge_AccessLevel.eUpdate, "promote this item", rzErr) Then Return
        If Not String.Equals(lzStored.CIStatus, rzRequest.FromState, StringComparison.OrdinalIgnoreCase) Then
            rzErr.AddError(CimeraServerError.CIS061(lzStored.ObjectID, "it is no longer in status " & rzRequest.FromState))
            Return
        End If
        Dim lzType As ItemType = TryCast(ServerStore.GetCacheObject(mzManager, lzStored.CIType), ItemType)
        Dim lzLifeCycle As LifeCycle = If(lzType Is Nothing, Nothing, TryCast(ServerStore.GetCacheObject(mzManager, If(lzType.LifeCycleObjectId, "")), LifeCycle))
        If lzLifeCycle IsNot Nothing AndAlso Not lzLifeCycle.IsTransitionAllowed(rzRequest.FromState, rzRequest.ToState, mzSession.IsAdministrator) Then
            rzErr.AddError(CimeraServerError.CIS061(lzStored.ObjectID, "its lifecycle does not lead from " & rzRequest.FromState & " to " & rzRequest.ToState))
            Return
        End If
        lzStored.Fields.SetValue(CIObject.FLD_STATUS, rzRequest.ToState)
        lzStored.Fields.SetValue(FLD_UPDATED, Date.Now.ToString(mcstrDateFormat))
        Dim lzActivity As Activity = Activity.FromCIUpdate(ServerStore.NewActivityID(mzManager), Date.Now, mzSession.SessionID, mzSession.UserObjectID, lzStored, lzStored.ToString, Nothing)
        lzActivity.Type = Activity.ActivityType.PromoteCI
        Settle(lzStored)
        ServerStore.SaveItem(mzManager, lzStored)
        If mzReason IsNot Nothing Then lzActivity.ReasonInfo = mzReason
        ServerStore.WriteActivity(mzManager, lzActivity)
        rzRequest.PromotedCI = lzStored
        mzObjectBucket.AddIfNotPresent(lzStored)
    End Sub

    ''' <summary>
    ''' Marks every field's value as the stored one.
    ''' </summary>
    Private Shared Sub Settle(ByVal rzCI As CIObject)
        For Each lzField As FieldData In rzCI.Fields
            lzField.OriginalValue = lzField.Value
        Next
    End Sub

    ''' <summary>
    ''' True (with CIS045) when another item of the same type has the same name, or another
    ''' version of the same stem the same version name.
    ''' </summary>
    Private Function IsDuplicateName(ByVal rzCI As CIObject, ByVal rzErr As ErrorInfo) As Boolean
        Dim lblnVersion As Boolean = TypeOf rzCI Is CIVersion
        Dim lstrField As String = If(lblnVersion, CIObject.FLD_VERSIONNAME, CIObject.FLD_NAME)
        Dim lstrName As String = rzCI.Fields.GetValue(lstrField)
        If lstrName = "" Then Return False
        For Each lzOther As CIObject In ServerStore.GetItems(mzManager, New KeyList(rzCI.CIType))
            If lzOther.ObjectID <> rzCI.ObjectID AndAlso (TypeOf lzOther Is CIVersion) = lblnVersion _
            AndAlso String.Equals(lzOther.Fields.GetValue(lstrField), lstrName, StringComparison.OrdinalIgnoreCase) Then
                If Not lblnVersion OrElse CType(lzOther, CIVersion).CIStem = CType(rzCI, CIVersion).CIStem Then
                    rzErr.AddError(CimeraServerError.CIS045(lstrName))
                    Return True
                End If
            End If
        Next
        Return False
    End Function
#End Region

#Region " Reading items "
    ''' <summary>
    ''' The item, held for this session's update; refused when another session holds it.
    ''' </summary>
    Private Sub GetCIForUpdate(ByVal rzRequest As ServerRequest_GetCIForUpdate, ByVal rzErr As ErrorInfo)
        Dim lzCI As CIObject = ReadableItem(rzRequest.CIObjectID, rzErr)
        If lzCI Is Nothing Then Return
        If IsLockedByOther(lzCI.ObjectID, rzErr) Then Return
        If Not CheckItemAccess(lzCI, ge_AccessLevel.eUpdate, "update this item", rzErr) Then Return
        ServerStore.LockItem(mzManager, lzCI.ObjectID, mzSession)
        AttachLinkSets(lzCI)
        rzRequest.CI = lzCI
        If rzRequest.LinkedItemsRequired Then rzRequest.LinkedItems = LinkedItemsOf(lzCI.ObjectID, Nothing, rzRequest.IgnoreLinkedItemsInFinalState)
    End Sub

    Private Sub GetReadOnlyCI(ByVal rzRequest As ServerRequest_GetReadOnlyCI, ByVal rzErr As ErrorInfo)
        Dim lzCI As CIObject = ReadableItem(rzRequest.ID, rzErr)
        If lzCI Is Nothing Then Return
        AttachLinkSets(lzCI)
        rzRequest.CI = lzCI
        If rzRequest.LinkedItemsRequired Then
            rzRequest.LinkedItems = LinkedItemsOf(lzCI.ObjectID, rzRequest.TYP_VLK_DisplayLinkedItemsTrue, rzRequest.IgnoreLinkedItemsInFinalState)
        End If
    End Sub

    ''' <summary>
    ''' The stored item when the user may read it; otherwise Nothing, with CIS060 or CIS050.
    ''' </summary>
    Private Function ReadableItem(ByVal rstrObjectID As String, ByVal rzErr As ErrorInfo) As CIObject
        Dim lzCI As CIObject = ServerStore.GetItem(mzManager, rstrObjectID)
        If lzCI Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rstrObjectID))
        ElseIf Not CanRead(lzCI) Then
            rzErr.AddError(CimeraServerError.CIS050("read", rstrObjectID))
            Return Nothing
        End If
        Return lzCI
    End Function

    Private Function IsLockedByOther(ByVal rstrObjectID As String, ByVal rzErr As ErrorInfo) As Boolean
        Dim lstrUser As String = Nothing
        Dim lstrHolder As String = ServerStore.GetLockHolder(mzManager, rstrObjectID, lstrUser)
        If lstrHolder Is Nothing OrElse lstrHolder = mzSession.SessionID OrElse Not UpdateServer.IsSessionOpen(lstrHolder) Then Return False
        rzErr.AddError(CimeraServerError.CIS020(rstrObjectID, lstrUser))
        Return True
    End Function

    ''' <summary>
    ''' The links of an item and the readable items at their other ends; only links of the given
    ''' valid link keys when some are given, and no items in a final status when asked.
    ''' </summary>
    Private Function LinkedItemsOf(ByVal rstrObjectID As String, ByVal rzValidLinkKeys As KeyList, ByVal rblnIgnoreFinal As Boolean) As LiveObjects
        Dim lzLinked As New LiveObjects
        Dim lzFinal As KeyList = FinalStatusIDs()
        For Each lzLink As CILink In ServerStore.GetLinks(mzManager, rstrObjectID)
            If rzValidLinkKeys Is Nothing OrElse rzValidLinkKeys.Count = 0 OrElse rzValidLinkKeys.Contains(lzLink.ValidLinkKey) Then
                Dim lstrOther As String = If(lzLink.SourceObjectID = rstrObjectID, lzLink.TargetObjectID, lzLink.SourceObjectID)
                Dim lzOther As CIObject = ServerStore.GetItem(mzManager, lstrOther)
                If lzOther IsNot Nothing AndAlso CanRead(lzOther) AndAlso Not (rblnIgnoreFinal AndAlso lzFinal.Contains(lzOther.CIStatus)) Then
                    lzLinked.AddIfNotPresent(lzLink)
                    lzLinked.AddIfNotPresent(lzOther)
                End If
            End If
        Next
        Return lzLinked
    End Function

    ''' <summary>
    ''' What a client keeps of an item in its cache: ID, type, kind, status and name.
    ''' </summary>
    Private Sub GetObjectSpec(ByVal rzRequest As ServerRequest_GetObjectSpec, ByVal rzErr As ErrorInfo)
        Dim lzCI As CIObject = ReadableItem(rzRequest.ObjectID, rzErr)
        If lzCI Is Nothing Then Return
        rzRequest.ObjectSpec = New ObjectSpec(lzCI.ObjectID, lzCI.CIType, lzCI.ObjType, lzCI.CIStatus, lzCI.ToString)
    End Sub

    Private Sub GetCILink(ByVal rzRequest As ServerRequest_GetCILink, ByVal rzErr As ErrorInfo)
        Dim lzLink As CILink = ServerStore.GetLink(mzManager, rzRequest.CILinkObjID)
        If lzLink Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rzRequest.CILinkObjID))
            Return
        End If
        rzRequest.CILink = lzLink
    End Sub

    ''' <summary>
    ''' The valid link keys of the links an item has.
    ''' </summary>
    Private Sub GetCILinkValidLinkKeys(ByVal rzRequest As ServerRequest_GetCILinkValidLinkKeys, ByVal rzErr As ErrorInfo)
        If ReadableItem(rzRequest.CIObjID, rzErr) Is Nothing Then Return
        Dim lzKeys As New KeyList
        For Each lzLink As CILink In ServerStore.GetLinks(mzManager, rzRequest.CIObjID)
            lzKeys.AddIfNotPresent(lzLink.ValidLinkKey)
        Next
        rzRequest.ValidLinkKeys = lzKeys
    End Sub
#End Region

#Region " Queries "
    ''' <summary>
    ''' Runs an item query (or a link query) over the items the user may read. The stems of the
    ''' versions found come back in CIStems.
    ''' </summary>
    Private Sub RunQuery(ByVal rzRequest As ServerRequest_Query, ByVal rzErr As ErrorInfo)
        Dim lzItems As New List(Of CIObject)
        For Each lzCI As CIObject In ServerStore.GetItems(mzManager, Nothing)
            If CanRead(lzCI) Then lzItems.Add(lzCI)
        Next
        Dim lzLinks As List(Of CILink) = ServerStore.GetLinks(mzManager, Nothing)
        Dim lzResolver As New LiveObjectsQueryResolver(lzItems, lzLinks, AddressOf ObjectNameOf, FinalStatusIDs())

        Select Case True
            Case TypeOf rzRequest.Query Is CIQuery
                Dim lzQuery As CIQuery = CType(rzRequest.Query, CIQuery)
                rzRequest.Results = lzQuery.Run(lzItems, lzResolver)
                Dim lzStems As New LiveObjects
                For Each lzResult As LiveObject In rzRequest.Results
                    If TypeOf lzResult Is CIVersion Then
                        Dim lzStem As CIObject = lzItems.Find(Function(rzCI) rzCI.ObjectID = CType(lzResult, CIVersion).CIStem)
                        If lzStem IsNot Nothing Then lzStems.AddIfNotPresent(lzStem)
                    End If
                Next
                rzRequest.CIStems = lzStems
            Case TypeOf rzRequest.Query Is CILinkQuery
                Dim lzQuery As CILinkQuery = CType(rzRequest.Query, CILinkQuery)
                Dim lzResults As New LiveObjects
                For Each lzLink As CILink In lzLinks
                    If lzResolver.GetItem(lzLink.SourceObjectID) IsNot Nothing AndAlso lzResolver.GetItem(lzLink.TargetObjectID) IsNot Nothing _
                    AndAlso lzQuery.IsMatch(lzLink, lzResolver) Then lzResults.Add(lzLink)
                Next
                rzRequest.Results = lzResults
            Case Else
                rzErr.AddError(CimeraServerError.CIS070(If(rzRequest.Query Is Nothing, "an empty query", rzRequest.Query.GetType.Name), "item query"))
        End Select
    End Sub

    ''' <summary>
    ''' The activities of the transaction log that the query selects; their actions only when the
    ''' query asks for them.
    ''' </summary>
    Private Sub RunTransactionQuery(ByVal rzRequest As ServerRequest_TransactionQuery, ByVal rzErr As ErrorInfo)
        rzRequest.Results = rzRequest.Query.Run(ServerStore.GetActivities(mzManager))
    End Sub

    Private Function ObjectNameOf(ByVal rstrObjectID As String) As String
        Dim lzObject As CacheObject = ServerStore.GetCacheObject(mzManager, rstrObjectID)
        If lzObject IsNot Nothing Then Return lzObject.Name
        Dim lzCI As CIObject = ServerStore.GetItem(mzManager, rstrObjectID)
        If lzCI IsNot Nothing Then Return lzCI.ToString
        Return rstrObjectID
    End Function

    Private Function FinalStatusIDs() As KeyList
        Dim lzIDs As New KeyList
        For Each lzStatus As Status In ServerStore.GetCacheObjectsOfClass(Of Status)(mzManager)
            If lzStatus.IsFinal Then lzIDs.Add(lzStatus.ObjectID)
        Next
        Return lzIDs
    End Function
#End Region

End Class
