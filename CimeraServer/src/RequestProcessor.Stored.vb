Imports ZalvaRen.Cimera.Common

''' <summary>
''' Publishable items (queries, dashboards), scheduled jobs and security profiles.
''' </summary>
Partial Public Class RequestProcessor

    ''' <summary>
    ''' Returns True when the request is one of the stored-object kinds handled here, whether or not
    ''' it succeeded, because a failure only adds to rzErr. Returning False lets Run try the next
    ''' processor. Select Case True tests each TypeOf in order, so the first matching request type
    ''' wins.
    ''' </summary>
    Private Function ProcessStoredObjectRequest(ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo) As Boolean
        Select Case True
            Case TypeOf rzRequest Is ServerRequest_CreatePublishableItem
                ' Create and update share SavePublishableItem. The Boolean decides whether a fresh
                ' object ID is drawn (create) or the stored owner is looked up and checked
                ' (update).
                SavePublishableItem(CType(rzRequest, ServerRequest_CreatePublishableItem).PublishableItem, True, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdatePublishableItem
                SavePublishableItem(CType(rzRequest, ServerRequest_UpdatePublishableItem).PublishableItem, False, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DeletePublishableItem
                DeletePublishableItem(CType(rzRequest, ServerRequest_DeletePublishableItem).ObjectID, rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetPublishableItem
                Dim lzRequest As ServerRequest_GetPublishableItem = CType(rzRequest, ServerRequest_GetPublishableItem)
                ' QueryId names the item whether it is a query or a dashboard. When no row is
                ' stored, GetStoredObject returns Nothing, and this is reported as CIS060 rather
                ' than thrown.
                Dim lzSO As SerializedObject = ServerStore.GetStoredObject(mzManager, ServerStore.KIND_PUBLISHABLEITEM, lzRequest.QueryId)
                If lzSO Is Nothing Then
                    rzErr.AddError(CimeraServerError.CIS060(lzRequest.QueryId))
                Else
                    Dim lzItem As PublishableItem = PublishableItem.GetPublishableItem(lzSO)
                    ' The item is attached to the request only when CanSee allows it. Otherwise
                    ' PublishableItem stays as the client sent it and CIS050 is added with the ID.
                    If CanSee(lzItem) Then lzRequest.PublishableItem = lzItem Else rzErr.AddError(CimeraServerError.CIS050("read", lzRequest.QueryId))
                End If
            Case TypeOf rzRequest Is ServerRequest_GetVisiblePublishableItems
                Dim lzRequest As ServerRequest_GetVisiblePublishableItems = CType(rzRequest, ServerRequest_GetVisiblePublishableItems)
                ' Only an administrator may look with another user's eyes; others are members of
                ' the groups they name only when the server knows them as members.
                If Not mzSession.IsAdministrator Then
                    ' For a non-administrator, any UserObjId the client sent is overwritten with
                    ' the session's own user, so the visibility test below always runs as the
                    ' caller.
                    lzRequest.UserObjId = mzSession.UserObjectID
                    Dim lzMemberOf As KeyList = ServerStore.GetMemberPrivileges(mzManager, mzSession.UserObjectID).GroupMemberships.GetGroups
                    ' The requested groups are intersected with the caller's stored memberships.
                    ' With memberships {GRP:a, GRP:b} and requested {GRP:b, GRP:c}, GroupIds
                    ' becomes {GRP:b}. A Nothing list counts as empty, so a non-administrator
                    ' always ends with a KeyList, never Nothing.
                    lzRequest.GroupIds = New KeyList(If(lzRequest.GroupIds, New KeyList).Where(Function(rstrGroup) lzMemberOf.Contains(rstrGroup)))
                End If
                ' A fresh collection replaces anything the client sent, so the reply carries only
                ' items found here.
                lzRequest.PublishableItems = New PublishableItemCollection
                For Each lzItem As PublishableItem In PublishableItemsOf(lzRequest.Types)
                    ' For an administrator, GroupIds may still be Nothing, and an empty KeyList is
                    ' passed in its place.
                    If lzItem.IsVisibleToUser(lzRequest.UserObjId, If(lzRequest.GroupIds, New KeyList)) Then lzRequest.PublishableItems.Add(lzItem)
                Next
            Case TypeOf rzRequest Is ServerRequest_GetOwnedPublishableItems
                Dim lzRequest As ServerRequest_GetOwnedPublishableItems = CType(rzRequest, ServerRequest_GetOwnedPublishableItems)
                lzRequest.PublishableItems = New PublishableItemCollection
                For Each lzItem As PublishableItem In PublishableItemsOf(lzRequest.Types)
                    ' A Nothing or empty OwnerIds matches every owner. Each item must also pass
                    ' CanSee, so filtering by owner never returns an item the caller could not
                    ' read on its own.
                    If (lzRequest.OwnerIds Is Nothing OrElse lzRequest.OwnerIds.Count = 0 OrElse lzRequest.OwnerIds.Contains(lzItem.PublishingOptions.Owner)) AndAlso CanSee(lzItem) Then lzRequest.PublishableItems.Add(lzItem)
                Next

            Case TypeOf rzRequest Is ServerRequest_CreateScheduledJob
                SaveScheduledJob(CType(rzRequest, ServerRequest_CreateScheduledJob).ScheduledJob, True, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateScheduledJob
                SaveScheduledJob(CType(rzRequest, ServerRequest_UpdateScheduledJob).ScheduledJob, False, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DeleteScheduledJob
                ' Deletion goes straight to DeleteStored, which performs the administrator check
                ' for this kind itself.
                DeleteStored(ServerStore.KIND_SCHEDULEDJOB, CType(rzRequest, ServerRequest_DeleteScheduledJob).ObjectID, rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetScheduledJob
                Dim lzRequest As ServerRequest_GetScheduledJob = CType(rzRequest, ServerRequest_GetScheduledJob)
                Dim lzSO As SerializedObject = ServerStore.GetStoredObject(mzManager, ServerStore.KIND_SCHEDULEDJOB, lzRequest.ObjectID)
                If lzSO Is Nothing Then rzErr.AddError(CimeraServerError.CIS060(lzRequest.ObjectID)) Else lzRequest.ScheduledJob = New ScheduledJob(lzSO)
            Case TypeOf rzRequest Is ServerRequest_GetScheduledJobs
                Dim lzRequest As ServerRequest_GetScheduledJobs = CType(rzRequest, ServerRequest_GetScheduledJobs)
                lzRequest.ScheduledJobs = New ScheduledJobCollection
                ' Every stored job is returned, in the ObjectID order that GetStoredObjects reads
                ' them.
                For Each lzSO As SerializedObject In ServerStore.GetStoredObjects(mzManager, ServerStore.KIND_SCHEDULEDJOB)
                    lzRequest.ScheduledJobs.Add(New ScheduledJob(lzSO))
                Next
                ' Queued and running jobs come from the JobScheduler for this database's DBID, not
                ' from the store.
                lzRequest.QueuedJobs = JobScheduler.Get(mzManager.CimeraDb.DBID).QueuedJobs
                lzRequest.RunningJobs = JobScheduler.Get(mzManager.CimeraDb.DBID).RunningJobs

            Case TypeOf rzRequest Is ServerRequest_CreateSecProfile
                Dim lzRequest As ServerRequest_CreateSecProfile = CType(rzRequest, ServerRequest_CreateSecProfile)
                SaveProfile(lzRequest.NewProfile, True, rzErr)
            Case TypeOf rzRequest Is ServerRequest_UpdateSecProfile
                SaveProfile(CType(rzRequest, ServerRequest_UpdateSecProfile).UpdatedProfile, False, rzErr)
            Case TypeOf rzRequest Is ServerRequest_DeleteSecProfile
                Dim lzRequest As ServerRequest_DeleteSecProfile = CType(rzRequest, ServerRequest_DeleteSecProfile)
                ' When CheckAdministrator returns False it has already added CIS050, so nothing
                ' more is reported here.
                If CheckAdministrator("delete security profiles", lzRequest.ProfileObjectID, rzErr) Then DeleteStored(ServerStore.KIND_SECPROFILE, lzRequest.ProfileObjectID, rzErr)
            Case TypeOf rzRequest Is ServerRequest_GetSecProfile
                Dim lzRequest As ServerRequest_GetSecProfile = CType(rzRequest, ServerRequest_GetSecProfile)
                Dim lzSO As SerializedObject = ServerStore.GetStoredObject(mzManager, ServerStore.KIND_SECPROFILE, lzRequest.ProfileID)
                If lzSO Is Nothing Then rzErr.AddError(CimeraServerError.CIS060(lzRequest.ProfileID)) Else lzRequest.Profile = New ResourceAccessProfile(lzSO)
            Case TypeOf rzRequest Is ServerRequest_GetSecProfiles
                Dim lzRequest As ServerRequest_GetSecProfiles = CType(rzRequest, ServerRequest_GetSecProfiles)
                lzRequest.Profiles = New ResourceAccessProfileCollection
                ' GetProfiles deserializes every stored profile, and all of them are returned
                ' without filtering for the caller.
                For Each lzProfile As ResourceAccessProfile In ServerStore.GetProfiles(mzManager)
                    lzRequest.Profiles.Add(lzProfile)
                Next
            Case Else
                ' False tells Run that no request type above matched, so it goes on to the
                ' remaining processors.
                Return False
        End Select
        Return True
    End Function

#Region " Publishable items "
    ''' <summary>
    ''' Deserializes every stored publishable item and keeps those whose ItemType shares a flag bit
    ''' with reTypes. If reTypes has no bits set, the list is empty. Every stored item is read
    ''' before filtering, so the cost grows with the whole store.
    ''' </summary>
    Private Function PublishableItemsOf(ByVal reTypes As PublishableItemTypeFlags) As List(Of PublishableItem)
        Dim lzItems As New List(Of PublishableItem)
        For Each lzSO As SerializedObject In ServerStore.GetStoredObjects(mzManager, ServerStore.KIND_PUBLISHABLEITEM)
            Dim lzItem As PublishableItem = PublishableItem.GetPublishableItem(lzSO)
            If (lzItem.ItemType And reTypes) <> 0 Then lzItems.Add(lzItem)
        Next
        Return lzItems
    End Function

    ''' <summary>
    ''' Administrators and those who may save a publishable item see it; others see those
    ''' published to them.
    ''' </summary>
    Private Function CanSee(ByVal rzItem As PublishableItem) As Boolean
        ' Anyone who may save as the owner sees the item, whatever its visibility settings.
        If CanPublishAs(rzItem.PublishingOptions.Owner) Then Return True
        ' Otherwise visibility is judged against the session user and the groups held in that
        ' user's stored privileges, never groups named by the client.
        Return rzItem.IsVisibleToUser(mzSession.UserObjectID, ServerStore.GetMemberPrivileges(mzManager, mzSession.UserObjectID).GroupMemberships.GetGroups)
    End Function

    ''' <summary>
    ''' Saves a publishable item. Its owner is a user (a private item) or a group (a public
    ''' one); the user may save it for themselves, or for a group in which they hold the
    ''' publisher role, and an administrator for anyone. An item the user may not save keeps its
    ''' stored form, and the user must save it as a new one (CIS003).
    ''' </summary>
    Private Sub SavePublishableItem(ByVal rzItem As PublishableItem, ByVal rblnNew As Boolean, ByVal rzErr As ErrorInfo)
        ' The owner comes from the item as sent and is written as the row's OwnerObjectID. That
        ' stored owner is what later updates and deletes are checked against.
        Dim lstrOwner As String = rzItem.PublishingOptions.Owner
        If rblnNew Then
            If Not CanPublishAs(lstrOwner) Then
                rzErr.AddError(CimeraServerError.CIS050("publish for " & lstrOwner, lstrOwner))
                Return
            End If
            ' A new item always receives a fresh ID, replacing any the client supplied. Dashboards
            ' draw from the DSH sequence and every other item from QRY, giving IDs such as
            ' "DSH:7".
            rzItem.SetObjectID(ServerStore.NewObjectID(mzManager, If(TypeOf rzItem Is Dashboard, "DSH", "QRY")))
        Else
            Dim lstrStoredOwner As String = ServerStore.GetStoredObjectOwner(mzManager, ServerStore.KIND_PUBLISHABLEITEM, rzItem.ObjectID)
            ' A Nothing owner means no row is stored under this ID, so an update cannot create an
            ' item.
            If lstrStoredOwner Is Nothing Then
                rzErr.AddError(CimeraServerError.CIS060(rzItem.ObjectID))
                Return
            End If
            ' The caller must be able to publish as both the stored owner and the new owner. A
            ' user with the publisher role in GRP:g may move their own item to GRP:g. They may not
            ' move a GRP:g item to GRP:h without the role there, nor take over another user's
            ' item.
            If Not CanPublishAs(lstrStoredOwner) OrElse Not CanPublishAs(lstrOwner) Then
                rzErr.AddError(CimeraServerError.CIS003(rzItem.ObjectID))
                Return
            End If
        End If
        ' INSERT OR REPLACE writes the whole serialized item under its ID, so an update replaces
        ' every field at once.
        ServerStore.SaveStoredObject(mzManager, ServerStore.KIND_PUBLISHABLEITEM, rzItem.ObjectID, lstrOwner, rzItem)
        ' The activity is logged only after the write succeeds, with the item's published name as
        ' its object spec.
        ServerStore.LogActivity(mzManager, mzSession, If(rblnNew, Activity.ActivityType.Create, Activity.ActivityType.Update), rzItem.ObjectID, rzItem.PublishingOptions.Name, mzReason)
    End Sub

    ''' <summary>
    ''' The answer is True for an administrator, or for the owner itself. Otherwise it is True only
    ''' when the caller's stored memberships give them the role "ROL:$PUBLISHER" in the group
    ''' rstrOwner.
    ''' </summary>
    Private Function CanPublishAs(ByVal rstrOwner As String) As Boolean
        If mzSession.IsAdministrator OrElse rstrOwner = mzSession.UserObjectID Then Return True
        Return ServerStore.GetMemberPrivileges(mzManager, mzSession.UserObjectID).GroupMemberships.HasRole(rstrOwner, "ROL:$PUBLISHER")
    End Function

    Private Sub DeletePublishableItem(ByVal rstrObjectID As String, ByVal rzErr As ErrorInfo)
        ' The owner is read from the store, not from the client, so the permission check cannot be
        ' steered by the request.
        Dim lstrOwner As String = ServerStore.GetStoredObjectOwner(mzManager, ServerStore.KIND_PUBLISHABLEITEM, rstrObjectID)
        If lstrOwner Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rstrObjectID))
        ElseIf Not CanPublishAs(lstrOwner) Then
            rzErr.AddError(CimeraServerError.CIS050("delete another user's item", rstrObjectID))
        Else
            ' DeleteStored still reports CIS060 if no row is removed.
            DeleteStored(ServerStore.KIND_PUBLISHABLEITEM, rstrObjectID, rzErr)
        End If
    End Sub
#End Region

#Region " Scheduled jobs and profiles "
    Private Sub SaveScheduledJob(ByVal rzJob As ScheduledJob, ByVal rblnNew As Boolean, ByVal rzErr As ErrorInfo)
        ' The administrator check runs first, so a refused request draws no ID and writes nothing.
        If Not CheckAdministrator("change scheduled jobs", rzJob.ObjectID, rzErr) Then Return
        If rblnNew Then
            ' Any ID sent with a new job is replaced by "JOB:" and the next number of that
            ' sequence.
            rzJob.SetObjectID(ServerStore.NewObjectID(mzManager, "JOB"))
        ElseIf ServerStore.GetStoredObject(mzManager, ServerStore.KIND_SCHEDULEDJOB, rzJob.ObjectID) Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rzJob.ObjectID))
            Return
        End If
        ' The saving session's user is written as owner on every save, so after an update the
        ' owner is the administrator who saved last.
        ServerStore.SaveStoredObject(mzManager, ServerStore.KIND_SCHEDULEDJOB, rzJob.ObjectID, mzSession.UserObjectID, rzJob)
        ServerStore.LogActivity(mzManager, mzSession, If(rblnNew, Activity.ActivityType.Create, Activity.ActivityType.Update), rzJob.ObjectID, rzJob.Name, mzReason)
    End Sub

    Private Sub SaveProfile(ByVal rzProfile As ResourceAccessProfile, ByVal rblnNew As Boolean, ByVal rzErr As ErrorInfo)
        If Not CheckAdministrator("change security profiles", rzProfile.ObjectID, rzErr) Then Return
        ' Unlike items and jobs, a new profile keeps an ID the client supplies. Only an empty or
        ' Nothing ID is replaced with "PRO:" and a number.
        If rblnNew AndAlso String.IsNullOrEmpty(rzProfile.ObjectID) Then rzProfile.SetObjectID(ServerStore.NewObjectID(mzManager, "PRO"))
        ' This can only be reached by an update without an ID, which cannot name a stored profile,
        ' so CIS060 is reported with an empty ID.
        If String.IsNullOrEmpty(rzProfile.ObjectID) Then
            rzErr.AddError(CimeraServerError.CIS060(""))
            Return
        End If
        If rblnNew Then
            ' A new profile whose supplied ID is already in use is refused with CIS047 instead of
            ' overwriting the stored one.
            If ServerStore.GetStoredObject(mzManager, ServerStore.KIND_SECPROFILE, rzProfile.ObjectID) IsNot Nothing Then
                rzErr.AddError(CimeraServerError.CIS047(rzProfile.ObjectID))
                Return
            End If
        ElseIf ServerStore.GetStoredObject(mzManager, ServerStore.KIND_SECPROFILE, rzProfile.ObjectID) Is Nothing Then
            rzErr.AddError(CimeraServerError.CIS060(rzProfile.ObjectID))
            Return
        End If
        ' Profiles are stored with Nothing as their owner.
        ServerStore.SaveStoredObject(mzManager, ServerStore.KIND_SECPROFILE, rzProfile.ObjectID, Nothing, rzProfile)
        ServerStore.LogActivity(mzManager, mzSession, If(rblnNew, Activity.ActivityType.Create, Activity.ActivityType.Update), rzProfile.ObjectID, rzProfile.ProfileName, mzReason)
    End Sub

    Private Sub DeleteStored(ByVal rstrKind As String, ByVal rstrObjectID As String, ByVal rzErr As ErrorInfo)
        ' Only scheduled jobs are checked for administrator rights here. Publishable items arrive
        ' after DeletePublishableItem's owner check, and profiles after the check in
        ' ProcessStoredObjectRequest.
        If rstrKind = ServerStore.KIND_SCHEDULEDJOB AndAlso Not CheckAdministrator("delete scheduled jobs", rstrObjectID, rzErr) Then Return
        ' DeleteStoredObject reports whether a row was removed. If none was, CIS060 is added and
        ' nothing is logged.
        If Not ServerStore.DeleteStoredObject(mzManager, rstrKind, rstrObjectID) Then
            rzErr.AddError(CimeraServerError.CIS060(rstrObjectID))
            Return
        End If
        ' The ID serves as both object ID and object spec, since the deleted object is not loaded
        ' here.
        ServerStore.LogActivity(mzManager, mzSession, Activity.ActivityType.Delete, rstrObjectID, rstrObjectID, mzReason)
    End Sub
#End Region

End Class
