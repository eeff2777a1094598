Imports ZalvaRen.Cimera.Common

''' <summary>
''' Items, their versions and links, item queries and the transaction log.
''' </summary>
Partial Public Class RequestProcessor

    Public Const FLD_CREATED As String = "FLD:A$CICREATED"
    Public Const FLD_UPDATED As String = "FLD:A$CIUPDATED"
    Public Const FLD_OWNER As String = "FLD:O$CIOWNER"
    Private Const mcstrDateFormat As String = "yyyy-MM-dd HH:mm:ss"
    Public Const HISTORY_VALIDLINK As String = "VLK:$HISTORY"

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
        Dim lzType As ItemType = ItemTypeOf(rzRequest.TypeObjID)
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
        GrantFields(lzCI, ge_AccessLevel.eCreate)
        rzRequest.NewCI = lzCI
    End Sub

    ''' <summary>
    ''' Every field of the item's type, there with the access given (the item form shows a field
    ''' the item lacks, or one of read access, as read-only); the IDs the server sets stay read.
    ''' </summary>
    Private Sub GrantFields(ByVal rzCI As CIObject, ByVal reAccess As ge_AccessLevel)
        Dim lzType As ItemType = ItemTypeOf(rzCI.CIType)
        If lzType Is Nothing Then Return
        For Each lzDef As FieldDef In If(TypeOf rzCI Is CIVersion, lzType.CIVFields, lzType.CIFields)
            If Not rzCI.Fields.Exists(lzDef.ID) Then rzCI.Fields.Add(New FieldData(lzDef.ID, "", reAccess, Nothing))
            rzCI.Fields(lzDef.ID).Access = If(lzDef.ID = CIObject.FLD_OBJID OrElse lzDef.ID = CIObject.FLD_TYPE OrElse lzDef.ID = CIObject.FLD_STEMID, ge_AccessLevel.eRead, reAccess)
        Next
        rzCI.Fields.SetUnconditionalReadOnlyFields(Nothing, If(TypeOf rzCI Is CIVersion, lzType.CIVFieldRules, lzType.CIFieldRules))
        ' And a link set, open for links to be added and removed, for each valid link the item may take part in.
        If rzCI.LinkSets Is Nothing Then rzCI.LinkSets = New LinkSetCollection
        For Each lzValidLink As ValidLink In ServerStore.GetCacheObjectsOfClass(Of ValidLink)(mzManager)
            For Each leDirection As ValidLink.Direction In {ValidLink.Direction.Forward, ValidLink.Direction.Backward}
                Dim lzKey As New ValidLinkKey(lzValidLink.ObjectID, leDirection)
                Dim lzPart As ValidLinkPart = lzValidLink.SourcePart(leDirection)
                If lzPart.MatchesItem(rzCI.CIType, rzCI.ObjType, rzCI.CIStatus, mzItemTypes) AndAlso Not rzCI.LinkSets.Exists(lzKey) Then
                    rzCI.LinkSets.Add(New LinkSet(lzKey, ge_AccessLevel.eDelete, False))
                End If
            Next
        Next
    End Sub

    Private Function InitialStatusOf(ByVal rzType As ItemType) As String
        Dim lzLifeCycle As LifeCycle = TryCast(ServerStore.GetCacheObject(mzManager, If(rzType.LifeCycleObjectId, "")), LifeCycle)
        If lzLifeCycle Is Nothing Then Return ""
        Return lzLifeCycle.InitialStatusObjectId
    End Function

    ''' <summary>
    ''' An unsaved version copied from a version (or from a stem), in the initial status of its
    ''' type's lifecycle, with the links of the item it was copied from when asked for.
    ''' </summary>
    Private Sub GetNewCIVersion(ByVal rzRequest As ServerRequest_GetNewCIVersion, ByVal rzErr As ErrorInfo)
        Dim lzFrom As CIObject = ReadableItem(rzRequest.FromCIObjID, rzErr)
        If lzFrom Is Nothing Then Return
        Dim lstrStem As String = If(TypeOf lzFrom Is CIVersion, CType(lzFrom, CIVersion).CIStem, lzFrom.ObjectID)
        Dim lzVersion As New CIVersion("", lzFrom.CIType, lstrStem, CopyFields(lzFrom))
        lzVersion.Fields.SetValue(CIObject.FLD_STEMID, lstrStem)
        lzVersion.CIVersionName = ""
        Dim lzType As ItemType = ItemTypeOf(lzFrom.CIType)
        If lzType IsNot Nothing Then lzVersion.Fields.SetValue(CIObject.FLD_STATUS, InitialStatusOf(lzType))
        GrantFields(lzVersion, ge_AccessLevel.eCreate)
        ' A version made from a version is created with its history link to it (VLK:$HISTORY:F, to the predecessor).
        Dim lzHistory As New ValidLinkKey(HISTORY_VALIDLINK, ValidLink.Direction.Forward)
        If TypeOf lzFrom Is CIVersion AndAlso lzVersion.LinkSets.Exists(lzHistory) Then lzVersion.LinkSets(lzHistory).CILinks.Add(New CILink("", ge_CILinkDetail.Editable, lzHistory, "", lzFrom.ObjectID, Nothing, Nothing))
        rzRequest.NewCIVersion = lzVersion
        If rzRequest.LinkedItemsRequired Then rzRequest.LinkedItems = LinkedItemsOf(lzFrom, Nothing, False, Nothing)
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
        ' A field whose definition says not to copy it on clone (history and attachment fields say so) starts empty; system fields have no such setting.
        Dim lzType As ItemType = ItemTypeOf(lzFrom.CIType)
        For Each lzDef As FieldDef In If(lzType Is Nothing, New FieldDefCollection, If(TypeOf lzCopy Is CIVersion, lzType.CIVFields, lzType.CIFields))
            If Not lzDef.CopyOnClone AndAlso Not FieldDef.IsSystemField(lzDef.ID) Then lzCopy.Fields.SetValue(lzDef.ID, "")
        Next
        GrantFields(lzCopy, ge_AccessLevel.eCreate)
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
    ''' Stores a new item under a new ID (CI:, CIS: or CIV: and a number), a version in its stem's
    ''' bucket, unless another item of its type already has its name (CIS045) or the user may not create it.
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
        If TypeOf lzCI Is CIVersion AndAlso Not TypeOf ServerStore.GetItem(mzManager, CType(lzCI, CIVersion).CIStem) Is CIStem Then
            rzErr.AddError(CimeraServerError.CIS060(CType(lzCI, CIVersion).CIStem))
            Return
        End If
        If TypeOf lzCI Is CIVersion Then lzCI.Fields.SetValue(CIObject.FLD_BUCKET, ServerStore.GetItem(mzManager, CType(lzCI, CIVersion).CIStem).CIBucket)
        If Not CheckItemAccess(lzCI, ge_AccessLevel.eCreate, "create this item", rzErr) Then Return
        If IsDuplicateName(lzCI, rzErr) Then Return

        Dim lzNew As CIObject = lzCI.Clone
        Dim lstrPrefix As String = If(TypeOf lzNew Is CIVersion, "CIV", If(TypeOf lzNew Is CIStem, "CIS", "CI"))
        lzNew.SetObjectID(ServerStore.NewObjectID(mzManager, lstrPrefix))
        ' A type's auto-name prefix, its own or inherited, names the item (not a version): the prefix
        ' and its next number, zero padded to as many digits as the $ signs that end it (PR$$$$: PR0001).
        Dim lstrAutoName As String = ItemTypeOf(lzNew.CIType).AutoGeneratedIDPrefix
        If lstrAutoName <> "" AndAlso Not TypeOf lzNew Is CIVersion Then
            Dim lstrStem As String = lstrAutoName.TrimEnd("$"c)
            lzNew.Fields.SetValue(CIObject.FLD_NAME, lstrStem & mzManager.NextNumber("NAME:" & lstrStem).ToString(New String("0"c, lstrAutoName.Length - lstrStem.Length)))
        End If
        Dim lstrNow As String = Date.Now.ToString(mcstrDateFormat)
        If lzNew.Fields.GetValue(FLD_OWNER) = "" Then lzNew.Fields.SetValue(FLD_OWNER, DefaultOwner())
        lzNew.Fields.SetValue(FLD_CREATED, lstrNow)
        lzNew.Fields.SetValue(FLD_UPDATED, lstrNow)
        SetObjectSpec(lzNew)

        Dim lzActivity As New Activity(ServerStore.NewActivityID(mzManager), Date.Now, mzSession.SessionID, mzSession.UserObjectID, Activity.ActivityType.Create, lzNew.ObjectID, lzNew.ToString)
        Dim lzAction As New Action(lzActivity.ID, lzActivity.DateTime, Action.ActionType.Create, lzNew.ObjectID, lzNew.ToString, "", "", "", "")
        For Each lzField As FieldData In lzNew.Fields
            lzField.Value = ValueToStore(lzField.FieldObjectID, "", lzField.Value)
            If Not String.IsNullOrEmpty(lzField.Value) Then lzAction.FieldActions.Add(New FieldAction(lzField.FieldObjectID, FieldNameOf(lzNew, lzField.FieldObjectID), "", lzField.Value))
        Next
        lzActivity.Actions.Add(lzAction)
        Settle(lzNew)
        If Not SaveLinkChanges(lzNew, lzActivity, rzErr) Then Return

        ServerStore.SaveItem(mzManager, lzNew)
        If mzReason IsNot Nothing Then lzActivity.ReasonInfo = mzReason
        ServerStore.WriteActivity(mzManager, lzActivity)
        AttachLinkSets(lzNew)
        rzRequest.CICreated = lzNew
        mzObjectBucket.AddIfNotPresent(lzNew)
    End Sub

    ''' <summary>
    ''' The session's user as owner in the group/user form that the client's owner queries match
    ''' ("GRP:x/USR:y"), in the user's first workflow group (the client's home group when none is
    ''' chosen); none when in no workflow group, as the client's [ME] of a group/user field.
    ''' </summary>
    Private Function DefaultOwner() As String
        For Each lzMembership As GroupMembership In ServerStore.GetMemberPrivileges(mzManager, mzSession.UserObjectID).GroupMemberships
            Dim lzGroup As Group = TryCast(ServerStore.GetCacheObject(mzManager, lzMembership.GroupObjectID), Group)
            If lzGroup IsNot Nothing AndAlso lzGroup.IsWorkflow Then Return lzGroup.ObjectID & "/" & mzSession.UserObjectID
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Applies the changed fields of the item sent to the stored item and logs each change with
    ''' its old and new value. A silent update leaves the item's updated date as it was. The
    ''' session's hold on the item ends; an item another user holds is refused (CIS020).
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

        Dim lstrFromStatus As String = lzStored.CIStatus
        Dim lstrFromBucket As String = lzStored.CIBucket
        For Each lzField As FieldData In lzChanged.Fields
            Select Case lzField.FieldObjectID.ToUpperInvariant
                Case CIObject.FLD_OBJID, CIObject.FLD_TYPE, FLD_CREATED, FLD_UPDATED
                Case Else
                    If lzField.IsChanged Then lzStored.Fields.SetValue(lzField.FieldObjectID, ValueToStore(lzField.FieldObjectID, lzStored.Fields.GetValue(lzField.FieldObjectID), lzField.Value))
            End Select
        Next
        If lzStored.CIStatus <> lstrFromStatus AndAlso Not IsTransitionAllowed(lzStored, lstrFromStatus, lzStored.CIStatus, rzErr) Then Return
        If lzStored.CIBucket <> lstrFromBucket AndAlso Not CheckItemAccess(lzStored, ge_AccessLevel.eUpdate, "update this item", rzErr) Then Return
        If IsDuplicateName(lzStored, rzErr) Then Return
        If Not rblnSilent Then lzStored.Fields.SetValue(FLD_UPDATED, Date.Now.ToString(mcstrDateFormat))
        SetObjectSpec(lzStored)

        Dim lzActivity As Activity = Activity.FromCIUpdate(ServerStore.NewActivityID(mzManager), Date.Now, mzSession.SessionID, mzSession.UserObjectID, lzStored, lzStored.ToString, Function(rstrFieldID) FieldNameOf(lzStored, rstrFieldID))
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
    ''' The value a field is stored with: for a history field, the stored entries and after them the
    ''' ones sent (the entries typed in this edit, or a copied item's), those not yet written stamped
    ''' with the session's user and the time.
    ''' </summary>
    Private Function ValueToStore(ByVal rstrFieldID As String, ByVal rstrStored As String, ByVal rstrSent As String) As String
        If FieldDef.GetFieldFormat(rstrFieldID) <> FieldDef.FieldFormat.hHistory Then Return rstrSent
        Dim lzUser As User = TryCast(ServerStore.GetCacheObject(mzManager, mzSession.UserObjectID), User)
        Return HistoryEntryList.MergeChanges(rstrStored, rstrSent, If(lzUser Is Nothing, mzSession.Userid, lzUser.DisplayName), Date.UtcNow)
    End Function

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
        If Not IsTransitionAllowed(lzStored, rzRequest.FromState, rzRequest.ToState, rzErr) Then Return
        lzStored.Fields.SetValue(CIObject.FLD_STATUS, rzRequest.ToState)
        lzStored.Fields.SetValue(FLD_UPDATED, Date.Now.ToString(mcstrDateFormat))
        Dim lzActivity As Activity = Activity.FromCIUpdate(ServerStore.NewActivityID(mzManager), Date.Now, mzSession.SessionID, mzSession.UserObjectID, lzStored, lzStored.ToString, Function(rstrFieldID) FieldNameOf(lzStored, rstrFieldID))
        lzActivity.Type = Activity.ActivityType.PromoteCI
        Settle(lzStored)
        ServerStore.SaveItem(mzManager, lzStored)
        If mzReason IsNot Nothing Then lzActivity.ReasonInfo = mzReason
        ServerStore.WriteActivity(mzManager, lzActivity)
        rzRequest.PromotedCI = lzStored
        mzObjectBucket.AddIfNotPresent(lzStored)
    End Sub

    ''' <summary>
    ''' True when the lifecycle of the item's type leads from one status to the other (an
    ''' administrator may take any transition the lifecycle knows); otherwise CIS061.
    ''' </summary>
    Private Function IsTransitionAllowed(ByVal rzCI As CIObject, ByVal rstrFrom As String, ByVal rstrTo As String, ByVal rzErr As ErrorInfo) As Boolean
        Dim lzType As ItemType = ItemTypeOf(rzCI.CIType)
        Dim lzLifeCycle As LifeCycle = If(lzType Is Nothing, Nothing, TryCast(ServerStore.GetCacheObject(mzManager, If(lzType.LifeCycleObjectId, "")), LifeCycle))
        If lzLifeCycle Is Nothing OrElse lzLifeCycle.IsTransitionAllowed(rstrFrom, rstrTo, mzSession.IsAdministrator) Then Return True
        rzErr.AddError(CimeraServerError.CIS061(rzCI.ObjectID, "its lifecycle does not lead from " & rstrFrom & " to " & rstrTo))
        Return False
    End Function

    ''' <summary>
    ''' The item type as built with all it inherits; Nothing for an unknown type. The types are
    ''' read once a batch, and again after the batch changes a cache object.
    ''' </summary>
    Private Function ItemTypeOf(ByVal rstrTypeID As String) As ItemType
        If mzItemTypes Is Nothing Then
            mzItemTypes = New ItemTypes
            For Each lzType As ItemType In ServerStore.GetCacheObjectsOfClass(Of ItemType)(mzManager)
                mzItemTypes.Add(lzType)
            Next
        End If
        If Not mzItemTypes.Exists(If(rstrTypeID, "")) Then Return Nothing
        Return mzItemTypes(rstrTypeID)
    End Function

    ''' <summary>
    ''' The name the item's type gives a field (a version's fields are those of the versions);
    ''' the field's ID when the type does not define it.
    ''' </summary>
    Private Function FieldNameOf(ByVal rzCI As CIObject, ByVal rstrFieldID As String) As String
        Dim lzType As ItemType = ItemTypeOf(rzCI.CIType)
        If lzType Is Nothing Then Return rstrFieldID
        Dim lzField As FieldDef = If(TypeOf rzCI Is CIVersion, lzType.CIVFields, lzType.CIFields)(rstrFieldID)
        If lzField Is Nothing AndAlso TypeOf rzCI Is CIVersion Then lzField = lzType.CIFields(rstrFieldID)
        Return If(lzField Is Nothing, rstrFieldID, lzField.Name)
    End Function

    ''' <summary>
    ''' Gives the item its object spec from its type's format; a version's follows its stem's.
    ''' </summary>
    Private Sub SetObjectSpec(ByVal rzCI As CIObject)
        Dim lzType As ItemType = ItemTypeOf(rzCI.CIType)
        If lzType Is Nothing Then Return
        Dim lstrStemSpec As String = ""
        If TypeOf rzCI Is CIVersion Then
            Dim lzStem As CIObject = ServerStore.GetItem(mzManager, CType(rzCI, CIVersion).CIStem)
            If lzStem IsNot Nothing Then lstrStemSpec = lzStem.ToString
        End If
        rzCI.SetObjectSpec(lzType, lstrStemSpec)
    End Sub

    ''' <summary>
    ''' Makes the item ready to store: its object spec, and every field's value marked as the
    ''' stored one.
    ''' </summary>
    Private Sub Settle(ByVal rzCI As CIObject)
        SetObjectSpec(rzCI)
        For Each lzField As FieldData In rzCI.Fields
            lzField.OriginalValue = lzField.Value
        Next
    End Sub

    ''' <summary>
    ''' True (with CIS045) when another item of the same type has the same name, or another
    ''' version of the same stem the same version name, an empty one too.
    ''' </summary>
    Private Function IsDuplicateName(ByVal rzCI As CIObject, ByVal rzErr As ErrorInfo) As Boolean
        Dim lblnVersion As Boolean = TypeOf rzCI Is CIVersion
        Dim lstrField As String = If(lblnVersion, CIObject.FLD_VERSIONNAME, CIObject.FLD_NAME)
        Dim lstrName As String = rzCI.Fields.GetValue(lstrField)
        If lstrName = "" AndAlso Not lblnVersion Then Return False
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
    ''' The item, held for this session's update; refused when another user holds it.
    ''' </summary>
    Private Sub GetCIForUpdate(ByVal rzRequest As ServerRequest_GetCIForUpdate, ByVal rzErr As ErrorInfo)
        Dim lzCI As CIObject = ReadableItem(rzRequest.CIObjectID, rzErr)
        If lzCI Is Nothing Then Return
        If IsLockedByOther(lzCI.ObjectID, rzErr) Then Return
        If Not CheckItemAccess(lzCI, ge_AccessLevel.eUpdate, "update this item", rzErr) Then Return
        ServerStore.LockItem(mzManager, lzCI.ObjectID, mzSession)
        AttachLinkSets(lzCI)
        GrantFields(lzCI, ge_AccessLevel.eUpdate)
        ' The item to update carries every field of its type, those never set being empty.
        Dim lzType As ItemType = ItemTypeOf(lzCI.CIType)
        If lzType IsNot Nothing Then
            For Each lzDef As FieldDef In If(TypeOf lzCI Is CIVersion, lzType.CIVFields, lzType.CIFields)
                If Not lzCI.Fields.Exists(lzDef.ID) Then lzCI.Fields.Add(New FieldData(lzDef.ID, "", Nothing, ""))
            Next
        End If
        rzRequest.CI = lzCI
        If rzRequest.LinkedItemsRequired Then rzRequest.LinkedItems = LinkedItemsOf(lzCI, Nothing, rzRequest.IgnoreLinkedItemsInFinalState, Nothing)
    End Sub

    Private Sub GetReadOnlyCI(ByVal rzRequest As ServerRequest_GetReadOnlyCI, ByVal rzErr As ErrorInfo)
        Dim lzCI As CIObject = ReadableItem(rzRequest.ID, rzErr)
        If lzCI Is Nothing Then Return
        AttachLinkSets(lzCI)
        rzRequest.CI = lzCI
        If rzRequest.LinkedItemsRequired Then
            rzRequest.LinkedItems = LinkedItemsOf(lzCI, rzRequest.TYP_VLK_DisplayLinkedItemsTrue, rzRequest.IgnoreLinkedItemsInFinalState, rzRequest.TYP_VLK_IgnoreLinkedItemsInFinalState)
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
        If lstrHolder Is Nothing OrElse lstrUser = mzSession.UserObjectID OrElse Not UpdateServer.IsSessionOpen(lstrHolder) Then Return False
        rzErr.AddError(CimeraServerError.CIS020(rstrObjectID, lstrUser))
        Return True
    End Function

    ''' <summary>
    ''' The links of an item and the readable items at their other ends. A link counts by its
    ''' valid link key as seen from the item, paired with the item's type ("TYP:x/VLK:y:F"): when
    ''' display pairs are given, only links of those pairs; when items in a final status are to
    ''' be left out, those at the end of the given pairs (or of every link when none are given).
    ''' </summary>
    Private Function LinkedItemsOf(ByVal rzCI As CIObject, ByVal rzDisplayPairs As KeyList, ByVal rblnIgnoreFinal As Boolean, ByVal rzIgnorePairs As KeyList) As LiveObjects
        Dim lzLinked As New LiveObjects
        Dim lzFinal As KeyList = FinalStatusIDs()
        For Each lzLink As CILink In ServerStore.GetLinks(mzManager, rzCI.ObjectID)
            Dim lzKey As New ValidLinkKey(lzLink.ValidLinkKey)
            If lzLink.SourceObjectID <> rzCI.ObjectID Then lzKey = lzKey.ToReverseKey
            Dim lstrPair As String = rzCI.CIType & "/" & lzKey.ToString
            If rzDisplayPairs Is Nothing OrElse rzDisplayPairs.Count = 0 OrElse rzDisplayPairs.Contains(lstrPair) Then
                Dim lzOther As CIObject = ServerStore.GetItem(mzManager, If(lzLink.SourceObjectID = rzCI.ObjectID, lzLink.TargetObjectID, lzLink.SourceObjectID))
                Dim lblnHide As Boolean = rblnIgnoreFinal AndAlso (rzIgnorePairs Is Nothing OrElse rzIgnorePairs.Count = 0 OrElse rzIgnorePairs.Contains(lstrPair))
                If lzOther IsNot Nothing AndAlso CanRead(lzOther) AndAlso Not (lblnHide AndAlso lzFinal.Contains(lzOther.CIStatus)) Then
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
        rzRequest.ObjectSpec = lzCI.ToObjectSpec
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
    ''' The valid link keys of the links an item has, as seen from the item.
    ''' </summary>
    Private Sub GetCILinkValidLinkKeys(ByVal rzRequest As ServerRequest_GetCILinkValidLinkKeys, ByVal rzErr As ErrorInfo)
        If ReadableItem(rzRequest.CIObjID, rzErr) Is Nothing Then Return
        Dim lzKeys As New KeyList
        For Each lzLink As CILink In ServerStore.GetLinks(mzManager, rzRequest.CIObjID)
            Dim lzKey As New ValidLinkKey(lzLink.ValidLinkKey)
            If lzLink.SourceObjectID <> rzRequest.CIObjID Then lzKey = lzKey.ToReverseKey
            lzKeys.AddIfNotPresent(lzKey.ToString)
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
                    If If(TypeOf lzResult Is CIVersion, lzQuery.RequiredCIVDetail, lzQuery.RequiredCIDetail) >= ge_CIDetail.WithLinks Then AttachLinkSets(CType(lzResult, CIObject))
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

    Private Function ObjectNameOf(ByVal rstrObjectID As String, Optional ByVal rzUnstored As CIObject = Nothing) As String
        Dim lzObject As CacheObject = ServerStore.GetCacheObject(mzManager, rstrObjectID)
        If lzObject IsNot Nothing Then Return lzObject.Name
        Dim lzCI As CIObject = ServerStore.GetItem(mzManager, rstrObjectID)
        If lzCI IsNot Nothing Then Return lzCI.ToString
        If rzUnstored IsNot Nothing AndAlso rzUnstored.ObjectID = rstrObjectID Then Return rzUnstored.ToString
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
