Imports ZalvaRen.Cimera.Common

''' <summary>
''' Processes the requests of one batch for one session's user. The update server calls it inside
''' its transaction; the query server calls it for read-only batches; customer exits call it
''' again, through the args they are given, for requests of their own. Each request is checked
''' against the user's privileges and profiles; a request that fails adds its error to rzErr and
''' the batch goes on, so the caller sees every failure and rolls the batch back.
''' </summary>
Partial Public Class RequestProcessor
    Implements IProcessUpdateServerRequests, IProcessQueryServerRequests

#Region " Declarations "
    Private mzSession As ServerSession
    Private mzManager As CimeraDBManager
    Private mzReason As ReasonInfo
    Private mzObjectBucket As LiveObjects
    Private mzReadPermitted As ReadPermittedBucketsAndItemTypes
    Private mblnUpdateServer As Boolean
    Private mzItemTypes As ItemTypes
#End Region

    Public Sub New(ByVal rzSession As ServerSession)
        mzSession = rzSession
    End Sub

    Friend Shared Function CredentialsOf(ByVal rzManager As CimeraDBManager, ByVal rzSession As ServerSession) As UserCredentials
        Return New UserCredentials(rzSession.UserObjectID, rzSession.Userid)
    End Function

#Region " Entry points "
    ''' <summary>
    ''' A batch sent to the update server (or run by an update-server exit).
    ''' </summary>
    Public Function ProcessRequests(ByVal rzUserCreds As UserCredentials, ByVal rstrSessionID As String, ByVal rzDataManager As ICimeraDataManager, ByVal rzServerRequests As ServerRequests, ByVal rzNotifications As NotificationList, ByVal rzReason As ReasonInfo, ByVal rzObjectBucket As LiveObjects, ByVal rzExitData As ExitData, ByVal rzErr As ErrorInfo) As Integer Implements IProcessUpdateServerRequests.ProcessRequests
        mblnUpdateServer = True
        mzReason = rzReason
        Return Run(rzDataManager, rzServerRequests, Nothing, rzObjectBucket, rzErr)
    End Function

    ''' <summary>
    ''' A batch sent to the query server (or run by a query-server exit); updates are refused.
    ''' </summary>
    Public Function ProcessRequests(ByVal riDataManager As ICimeraDataManager, ByVal rzServerRequests As ServerRequests, ByVal rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes, ByVal rzObjectBucket As LiveObjects, ByVal rzExitData As ExitData, ByVal rzErr As ErrorInfo) As Integer Implements IProcessQueryServerRequests.ProcessRequests
        mblnUpdateServer = False
        Return Run(riDataManager, rzServerRequests, rzReadPermittedBucketsAndItemTypes, rzObjectBucket, rzErr)
    End Function

    ''' <summary>
    ''' What the user may do to a resource of a class (BUCKETS, ITEMS, ...): the profiles of that class
    ''' that name the resource decide; with none, every access is granted.
    ''' </summary>
    Public Function CheckAccess(ByVal rzUserCreds As UserCredentials, ByVal rstrClass As String, ByVal rstrResource As String, ByRef reDesiredAccess As ge_AccessLevel, ByRef reUserAccessGranted As ge_AccessLevel, ByRef rzMatchingProfile As ResourceAccessProfile, ByRef rstrAccessMsg As String, ByVal rzErr As ErrorInfo) As Integer Implements IProcessUpdateServerRequests.CheckAccess
        Return CheckAccess(rzUserCreds, rstrClass, rstrResource, reDesiredAccess, reUserAccessGranted, rzMatchingProfile, rstrAccessMsg, rzErr, Nothing)
    End Function

    ''' <summary>As above; rzFieldUsers (field ID to the IDs that field of the item names) serves the access-list entries by field.</summary>
    Private Function CheckAccess(ByVal rzUserCreds As UserCredentials, ByVal rstrClass As String, ByVal rstrResource As String, ByRef reDesiredAccess As ge_AccessLevel, ByRef reUserAccessGranted As ge_AccessLevel, ByRef rzMatchingProfile As ResourceAccessProfile, ByRef rstrAccessMsg As String, ByVal rzErr As ErrorInfo, ByVal rzFieldUsers As IDictionary(Of String, KeyList)) As Integer
        Dim lzPrivileges As MemberPrivileges = ServerStore.GetMemberPrivileges(mzManager, rzUserCreds.UserObjectID)
        reUserAccessGranted = SecurityRules.AccessGranted(ServerStore.GetProfiles(mzManager), rstrClass, rstrResource, rzUserCreds.UserObjectID, lzPrivileges, rzMatchingProfile, rzFieldUsers)
        If reUserAccessGranted >= reDesiredAccess Then
            rstrAccessMsg = ""
            Return RC_OK
        End If
        rstrAccessMsg = "Access to " & rstrClass & " " & rstrResource & " is limited by profile " & If(rzMatchingProfile Is Nothing, "", rzMatchingProfile.ObjectID)
        Return rzErr.AddError(CimeraServerError.CIS050("use " & rstrResource, rstrResource))
    End Function
#End Region

#Region " Dispatch "
    Private Function Run(ByVal riDataManager As ICimeraDataManager, ByVal rzServerRequests As ServerRequests, ByVal rzReadPermitted As ReadPermittedBucketsAndItemTypes, ByVal rzObjectBucket As LiveObjects, ByVal rzErr As ErrorInfo) As Integer
        mzManager = CType(riDataManager, CimeraDBManager)
        mzObjectBucket = If(rzObjectBucket, New LiveObjects)
        mzReadPermitted = If(rzReadPermitted, ServerStore.GetReadPermitted(mzManager, mzSession.UserObjectID, mzSession.IsAdministrator, ServerStore.GetMemberPrivileges(mzManager, mzSession.UserObjectID)))
        If rzServerRequests Is Nothing Then Return rzErr.RC
        For Each lzRequest As ServerRequest In rzServerRequests.List
            Try
                If Not mblnUpdateServer AndAlso IsUpdate(lzRequest) Then
                    rzErr.AddError(CimeraServerError.CIS070(lzRequest.GetType.Name, "Query Server"))
                ElseIf Not ProcessItemRequest(lzRequest, rzErr) _
                AndAlso Not ProcessCacheRequest(lzRequest, rzErr) _
                AndAlso Not ProcessStoredObjectRequest(lzRequest, rzErr) _
                AndAlso Not ProcessOtherRequest(lzRequest, rzErr) _
                AndAlso Not ProcessServiceRequest(lzRequest, rzErr) Then
                    rzErr.AddError(CimeraServerError.CIS070(lzRequest.GetType.Name, If(mblnUpdateServer, "Update Server", "Query Server")))
                End If
            Catch ex As Exception
                rzErr.AddError(CimeraServerError.CIS001(ex))
            End Try
        Next
        Return rzErr.RC
    End Function

    Private Shared Function IsUpdate(ByVal rzRequest As ServerRequest) As Boolean
        Select Case rzRequest.DBAccessRequired
            Case ServerRequest.DBAccessLevel.None, ServerRequest.DBAccessLevel.Read
                Return False
        End Select
        Return True
    End Function
#End Region

#Region " Checks "
    ''' <summary>
    ''' Metadata, security objects and profiles are changed by administrators only.
    ''' </summary>
    Private Function CheckAdministrator(ByVal rstrAction As String, ByVal rstrObjID As String, ByVal rzErr As ErrorInfo) As Boolean
        If mzSession.IsAdministrator Then Return True
        rzErr.AddError(CimeraServerError.CIS050(rstrAction, rstrObjID))
        Return False
    End Function

    ''' <summary>
    ''' An item may be read when the user may read its bucket and item type.
    ''' </summary>
    Private Function CanRead(ByVal rzCI As CIObject) As Boolean
        If mzSession.IsAdministrator Then Return True
        Return mzReadPermitted.IsUserAllowedToViewItemType(rzCI.CIType) _
            AndAlso (String.IsNullOrEmpty(rzCI.CIBucket) OrElse mzReadPermitted.IsUserAllowedToViewBucket(rzCI.CIBucket))
    End Function

    ''' <summary>
    ''' An item may be changed when the user's access level allows changes, the item may be read,
    ''' and the profiles of its item type and bucket grant the access. The item is the ITEMS resource
    ''' "item type.CI, CIS or CIV.*.status"; entries by field see the IDs its fields name
    ''' ("GRP:g/USR:x" names GRP:g and USR:x).
    ''' </summary>
    Private Function CheckItemAccess(ByVal rzCI As CIObject, ByVal reAccess As ge_AccessLevel, ByVal rstrAction As String, ByVal rzErr As ErrorInfo) As Boolean
        If mzSession.IsAdministrator Then Return True
        Dim lzUser As User = ServerStore.GetUser(mzManager, mzSession.UserObjectID)
        If lzUser Is Nothing OrElse Not lzUser.CanUpdate OrElse Not CanRead(rzCI) Then
            rzErr.AddError(CimeraServerError.CIS050(rstrAction, rzCI.ObjectID))
            Return False
        End If
        Dim lzCreds As UserCredentials = CredentialsOf(mzManager, mzSession)
        Dim leGranted As ge_AccessLevel
        Dim lzProfile As ResourceAccessProfile = Nothing
        Dim lstrMsg As String = Nothing
        Dim lzFieldUsers As New Dictionary(Of String, KeyList)
        For Each lzField As FieldData In rzCI.Fields
            lzFieldUsers(lzField.FieldObjectID) = New KeyList(If(lzField.Value, "").Split("/"c))
        Next
        Dim lstrResource As String = rzCI.CIType & "." & If(TypeOf rzCI Is CIVersion, "CIV", If(TypeOf rzCI Is CIStem, "CIS", "CI")) & ".*." & rzCI.CIStatus
        If CheckAccess(lzCreds, ResourceAccessProfile.ITEMS, lstrResource, reAccess, leGranted, lzProfile, lstrMsg, rzErr, lzFieldUsers) > RC_WARNING Then Return False
        If Not String.IsNullOrEmpty(rzCI.CIBucket) Then
            If CheckAccess(lzCreds, "BUCKETS", rzCI.CIBucket, reAccess, leGranted, lzProfile, lstrMsg, rzErr) > RC_WARNING Then Return False
        End If
        Return True
    End Function
#End Region

End Class
