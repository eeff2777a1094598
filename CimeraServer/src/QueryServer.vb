Imports ZalvaRen.Cimera.Common

''' <summary>
''' The query server: runs read-only request batches (items, links, queries, the transaction
''' log, metadata look-ups) against the databases the update server started. Each call names
''' the database and carries the session's security token and read permissions.
''' </summary>
Public Class QueryServer
    Implements IQueryServer

    Public Function Test() As String Implements IQueryServer.Test
        Return "Cimera Query Server " & GetType(QueryServer).Assembly.GetName.Version.ToString
    End Function

    Public Function ProcessRequests(ByVal rzSecurityToken As SecurityToken, ByVal rzCimeraDb As CimeraDb, ByRef rzServerRequests As ServerRequests, ByVal rzReadPermittedBucketsAndItemTypes As ReadPermittedBucketsAndItemTypes, ByRef rzObjectBucket As LiveObjects, ByRef rzStatus As CimeraStatus, ByRef rzErr As ErrorInfo) As Integer Implements IQueryServer.ProcessRequests
        If rzErr Is Nothing Then rzErr = New ErrorInfo
        Try
            If rzCimeraDb Is Nothing Then Return rzErr.AddError(CimeraServerError.CIS011(""))
            Dim lzManager As CimeraDBManager = UpdateServer.GetDBManager(rzCimeraDb.DBID, rzErr)
            If lzManager Is Nothing Then Return rzErr.RC
            Dim lzSession As ServerSession = UpdateServer.GetSession(rzSecurityToken, lzManager.CimeraDb.DBID, rzErr)
            If lzSession Is Nothing Then Return rzErr.RC

            rzObjectBucket = New LiveObjects
            Dim lzProcessor As New RequestProcessor(lzSession)
            Dim lzExitData As New ExitData
            SyncLock lzManager.SyncRoot
                ' The permissions are worked out here from the session's user; the ones the
                ' caller sends are only its own copy of them.
                Dim lzReadPermitted As ReadPermittedBucketsAndItemTypes = ServerStore.GetReadPermitted(lzManager, lzSession.UserObjectID, lzSession.IsAdministrator, ServerStore.GetMemberPrivileges(lzManager, lzSession.UserObjectID))
                Dim lzArgs As New QueryServerPreProcExitArgs(lzProcessor, lzManager, rzServerRequests, rzObjectBucket, lzExitData)
                If CustomerExits.QueryServerPreProc(lzArgs, rzErr) <= RC_WARNING Then
                    lzProcessor.ProcessRequests(lzManager, rzServerRequests, lzReadPermitted, rzObjectBucket, lzExitData, rzErr)
                End If
                rzStatus = ServerStore.StatusOf(lzManager, lzReadPermitted)
            End SyncLock
            Return rzErr.RC
        Catch ex As Exception
            Return rzErr.AddError(CimeraServerError.CIS001(ex))
        End Try
    End Function

End Class
