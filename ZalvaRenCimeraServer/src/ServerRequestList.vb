Imports ZalvaRen.Cimera.Common

''' <summary>
''' List of requests sent as one unit. On read, each member is rebuilt from the class name
''' stored with it.
''' </summary>
Public Class ServerRequestList
    Inherits SerializableList(Of ServerRequest)
    ''' <summary>
    ''' Starts the list with no members. Because no base constructor is named, the base list's
    ''' parameterless constructor runs implicitly, and the single-request constructor builds on this
    ''' one.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Wraps exactly one request so it can be sent as a list. The argument is not checked here, so
    ''' a Nothing argument goes straight to Add, and the result then depends on the inherited list.
    ''' </summary>
    Public Sub New(ByVal rzServerRequest As ServerRequest)
        ' Visual Basic requires a chained Me.New call to be the constructor's first statement. It
        ' makes the list fully set up before the member is added.
        Me.New()
        ' The list is empty at this point, so the given request becomes its only member.
        Me.Add(rzServerRequest)
    End Sub

    ''' <summary>
    ''' Deserializing constructor for the stored list form.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        ' The member-by-member reading sits in the base class. This class contributes only the
        ' choice of concrete type for each stored member, through the NewMember override below.
        MyBase.New(rzSO)
    End Sub


    ''' <summary>
    ''' Matches on the short class name that each request writes with Me.GetType.Name, with no
    ''' namespace. A request class with no case here cannot arrive inside a list. Renaming a
    ''' class changes the stored name, so lists written under the old name stop loading. Cases
    ''' are tried top to bottom and the first equal name wins. Two request classes sharing one
    ''' short name would both be rebuilt as the first.
    ''' </summary>
    Protected Overrides Sub NewMember(ByVal rzSO As SerializedObject)
        ' The stored name must equal a case's name in full, not just start with it. For example, a
        ' stored "ServerRequest_CreateCI" does not match the CreateCacheObject case and falls
        ' through to the CreateCI case.
        Select Case rzSO.ClassName
            ' The cases use GetType(...).Name rather than string literals, so a rename in code
            ' changes the compared name along with the class. Visual Basic evaluates each Case
            ' expression in turn until one is equal, so a name near the end is compared against
            ' every earlier name first.
            Case GetType(ServerRequest_IndexQuery).Name : Add(New ServerRequest_IndexQuery(rzSO))
            Case GetType(ServerRequest_IndexQueryGetAttachmentPreview).Name : Add(New ServerRequest_IndexQueryGetAttachmentPreview(rzSO))
            Case GetType(ServerRequest_BandWidthTest).Name : Add(New ServerRequest_BandWidthTest(rzSO))
            ' GetCILink and GetCILinkValidLinkKeys do not overlap, because the longer stored name
            ' is not equal to the shorter class name.
            Case GetType(ServerRequest_GetCILink).Name : Add(New ServerRequest_GetCILink(rzSO))
            Case GetType(ServerRequest_GetCILinkValidLinkKeys).Name : Add(New ServerRequest_GetCILinkValidLinkKeys(rzSO))
            Case GetType(ServerRequest_GetExternalDataSource).Name : Add(New ServerRequest_GetExternalDataSource(rzSO))
            Case GetType(ServerRequest_GetExternalDataSources).Name : Add(New ServerRequest_GetExternalDataSources(rzSO))
            Case GetType(ServerRequest_GetObjectSpec).Name : Add(New ServerRequest_GetObjectSpec(rzSO))
            Case GetType(ServerRequest_GetPlugInFileList).Name : Add(New ServerRequest_GetPlugInFileList(rzSO))
            Case GetType(ServerRequest_GetReadOnlyCI).Name : Add(New ServerRequest_GetReadOnlyCI(rzSO))
            ' The singular and plural scheduled-job names are separate cases.
            ' "ServerRequest_GetScheduledJobs" fails the equality test here and matches only the
            ' next case.
            Case GetType(ServerRequest_GetScheduledJob).Name : Add(New ServerRequest_GetScheduledJob(rzSO))
            Case GetType(ServerRequest_GetScheduledJobs).Name : Add(New ServerRequest_GetScheduledJobs(rzSO))
            ' Each matched case passes the same SerializedObject to that class's own constructor,
            ' which reads that class's stored fields. Nothing here catches an exception from that
            ' constructor, so the exception leaves NewMember and aborts the read.
            Case GetType(ServerRequest_Query).Name : Add(New ServerRequest_Query(rzSO))
            Case GetType(ServerRequest_TransactionQuery).Name : Add(New ServerRequest_TransactionQuery(rzSO))

            ' Every case names a different identifier, and identifiers without generic parameters
            ' give different short names, so at most one case can be equal to a given name.
            ' Regrouping or reordering these lines therefore does not change which class is built.
            Case GetType(ServerRequest_ControlScheduler).Name : Add(New ServerRequest_ControlScheduler(rzSO))
            Case GetType(ServerRequest_CreateCacheObject).Name : Add(New ServerRequest_CreateCacheObject(rzSO))
            Case GetType(ServerRequest_CreateCI).Name : Add(New ServerRequest_CreateCI(rzSO))
            Case GetType(ServerRequest_CreateExternalDataSource).Name : Add(New ServerRequest_CreateExternalDataSource(rzSO))
            Case GetType(ServerRequest_CreateGroup).Name : Add(New ServerRequest_CreateGroup(rzSO))
            Case GetType(ServerRequest_CreateRole).Name : Add(New ServerRequest_CreateRole(rzSO))
            Case GetType(ServerRequest_CreateScheduledJob).Name : Add(New ServerRequest_CreateScheduledJob(rzSO))
            Case GetType(ServerRequest_CreateSecProfile).Name : Add(New ServerRequest_CreateSecProfile(rzSO))
            Case GetType(ServerRequest_CreateUser).Name : Add(New ServerRequest_CreateUser(rzSO))
            Case GetType(ServerRequest_DeleteCacheObject).Name : Add(New ServerRequest_DeleteCacheObject(rzSO))
            Case GetType(ServerRequest_DeleteCI).Name : Add(New ServerRequest_DeleteCI(rzSO))
            Case GetType(ServerRequest_DeleteExternalDataSource).Name : Add(New ServerRequest_DeleteExternalDataSource(rzSO))
            Case GetType(ServerRequest_DeleteScheduledJob).Name : Add(New ServerRequest_DeleteScheduledJob(rzSO))
            ' This case sits among the delete cases, but by the uniqueness above its position has
            ' no effect on matching.
            Case GetType(ServerRequest_RunScheduledJob).Name : Add(New ServerRequest_RunScheduledJob(rzSO))
            Case GetType(ServerRequest_DeleteSecProfile).Name : Add(New ServerRequest_DeleteSecProfile(rzSO))
            Case GetType(ServerRequest_DeleteSecurityCacheObject).Name : Add(New ServerRequest_DeleteSecurityCacheObject(rzSO))
            Case GetType(ServerRequest_DisableUser).Name : Add(New ServerRequest_DisableUser(rzSO))
            Case GetType(ServerRequest_EmailCustomRequest).Name : Add(New ServerRequest_EmailCustomRequest(rzSO))
            Case GetType(ServerRequest_EnableUser).Name : Add(New ServerRequest_EnableUser(rzSO))
            Case GetType(ServerRequest_GetCIForUpdate).Name : Add(New ServerRequest_GetCIForUpdate(rzSO))
            Case GetType(ServerRequest_GetGroupsAndUserMembers).Name : Add(New ServerRequest_GetGroupsAndUserMembers(rzSO))
            Case GetType(ServerRequest_GetGroupsMemberHasRoleOn).Name : Add(New ServerRequest_GetGroupsMemberHasRoleOn(rzSO))
            Case GetType(ServerRequest_GetItemsAssignedUsingARole).Name : Add(New ServerRequest_GetItemsAssignedUsingARole(rzSO))
            Case GetType(ServerRequest_GetMemberPrivileges).Name : Add(New ServerRequest_GetMemberPrivileges(rzSO))
            Case GetType(ServerRequest_GetMembersUsingARole).Name : Add(New ServerRequest_GetMembersUsingARole(rzSO))
            Case GetType(ServerRequest_GetMembersWithRoleOnGroup).Name : Add(New ServerRequest_GetMembersWithRoleOnGroup(rzSO))
            Case GetType(ServerRequest_GetNewCI).Name : Add(New ServerRequest_GetNewCI(rzSO))
            Case GetType(ServerRequest_GetNewCIVersion).Name : Add(New ServerRequest_GetNewCIVersion(rzSO))
            Case GetType(ServerRequest_GetNewCopiedCI).Name : Add(New ServerRequest_GetNewCopiedCI(rzSO))
            Case GetType(ServerRequest_GetNextAvailableNumber).Name : Add(New ServerRequest_GetNextAvailableNumber(rzSO))
            Case GetType(ServerRequest_GetScheduledJobLogData).Name : Add(New ServerRequest_GetScheduledJobLogData(rzSO))
            Case GetType(ServerRequest_GetScheduledJobLogsList).Name : Add(New ServerRequest_GetScheduledJobLogsList(rzSO))
            ' As with scheduled jobs, "ServerRequest_GetSecProfiles" is not equal to
            ' "ServerRequest_GetSecProfile" and is handled only by the following case.
            Case GetType(ServerRequest_GetSecProfile).Name : Add(New ServerRequest_GetSecProfile(rzSO))
            Case GetType(ServerRequest_GetSecProfiles).Name : Add(New ServerRequest_GetSecProfiles(rzSO))
            Case GetType(ServerRequest_GetUsersWithRoleOnGroup).Name : Add(New ServerRequest_GetUsersWithRoleOnGroup(rzSO))
            Case GetType(ServerRequest_ReconcileExternalDataSource).Name : Add(New ServerRequest_ReconcileExternalDataSource(rzSO))
            Case GetType(ServerRequest_SetPassword).Name : Add(New ServerRequest_SetPassword(rzSO))
            Case GetType(ServerRequest_TestExternalDataSource).Name : Add(New ServerRequest_TestExternalDataSource(rzSO))
            Case GetType(ServerRequest_TestExternalDataSourceConnection).Name : Add(New ServerRequest_TestExternalDataSourceConnection(rzSO))
            Case GetType(ServerRequest_UpdateCacheObject).Name : Add(New ServerRequest_UpdateCacheObject(rzSO))
            Case GetType(ServerRequest_UpdateCI).Name : Add(New ServerRequest_UpdateCI(rzSO))
            ' The case above it does not catch "ServerRequest_UpdateCI_Silent", because the name
            ' with the suffix is not equal to "ServerRequest_UpdateCI". Each of the two classes is
            ' rebuilt as itself.
            Case GetType(ServerRequest_UpdateCI_Silent).Name : Add(New ServerRequest_UpdateCI_Silent(rzSO))
            Case GetType(ServerRequest_UpdateExternalDataSource).Name : Add(New ServerRequest_UpdateExternalDataSource(rzSO))
            Case GetType(ServerRequest_UpdateGroup).Name : Add(New ServerRequest_UpdateGroup(rzSO))
            Case GetType(ServerRequest_UpdateObjectSpecForItemsOfItemType).Name : Add(New ServerRequest_UpdateObjectSpecForItemsOfItemType(rzSO))
            Case GetType(ServerRequest_UpdateRole).Name : Add(New ServerRequest_UpdateRole(rzSO))
            Case GetType(ServerRequest_UpdateScheduledJob).Name : Add(New ServerRequest_UpdateScheduledJob(rzSO))
            Case GetType(ServerRequest_UpdateSecProfile).Name : Add(New ServerRequest_UpdateSecProfile(rzSO))
            Case GetType(ServerRequest_UpdateUser).Name : Add(New ServerRequest_UpdateUser(rzSO))
            ' The create, update and delete publishable-item requests follow the same one-line
            ' pattern. The type built is the type named in the Case.
            Case GetType(ServerRequest_CreatePublishableItem).Name : Add(New ServerRequest_CreatePublishableItem(rzSO))
            Case GetType(ServerRequest_UpdatePublishableItem).Name : Add(New ServerRequest_UpdatePublishableItem(rzSO))
            Case GetType(ServerRequest_DeletePublishableItem).Name : Add(New ServerRequest_DeletePublishableItem(rzSO))
            ' These three publishable-item requests are rebuilt through their SerializedObject
            ' constructors. Each one reads slots in the same order its SerializeObject writes
            ' them.
            Case GetType(ServerRequest_GetVisiblePublishableItems).Name : Add(New ServerRequest_GetVisiblePublishableItems(rzSO))
            ' This case needs no special handling beyond matching its name, and the constructor it
            ' calls reads the stored fields.
            Case GetType(ServerRequest_GetOwnedPublishableItems).Name : Add(New ServerRequest_GetOwnedPublishableItems(rzSO))
            Case GetType(ServerRequest_GetPublishableItem).Name : Add(New ServerRequest_GetPublishableItem(rzSO))
            ' This is the last named case. A new request type needs a line of this same form
            ' before the Case Else, and its class needs a constructor that takes a
            ' SerializedObject.
            Case GetType(ServerRequest_CheckItemIntegrity).Name : Add(New ServerRequest_CheckItemIntegrity(rzSO))

            ' An unknown name is rejected rather than skipped. One unrecognised member
            ' therefore fails the whole list, and the message gives the name that failed.
            Case Else : Throw New ArgumentException("Invalid Type '" & rzSO.ClassName & "' found when deserializing collection", "rzSO")

        End Select
    End Sub

End Class
