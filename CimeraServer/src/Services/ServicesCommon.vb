Imports System.IO
Imports System.Configuration
Imports System.Security.Cryptography
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Settings of the background services: the SMTP server mail goes out through (host or
''' host:port), the address it comes from, how often the indexing and reporting servers and the
''' scheduler look for work, and the attachment extensions indexed as text. Each comes from the
''' application setting of the same name; a caller may set it before use.
''' </summary>
Public NotInheritable Class ServerServicesSettings

    Private Sub New()
    End Sub

    Public Shared Property SMTPServer As String = Setting("SMTPServer", "")
    Public Shared Property EmailAddressFrom As String = Setting("EmailAddressFrom", "")
    Public Shared Property PollPeriodMs As Integer = CInt(Setting("ServicesPollPeriodMs", "30000"))
    Public Shared Property TextExtensions As String = Setting("IndexTextExtensions", ".txt,.csv,.xml,.htm,.html,.log,.ini,.sql")

    Private Shared Function Setting(ByVal rstrName As String, ByVal rstrDefault As String) As String
        Dim lstrValue As String = ConfigurationManager.AppSettings(rstrName)
        Return If(String.IsNullOrEmpty(lstrValue), rstrDefault, lstrValue)
    End Function

    Public Shared ReadOnly Property LogDir() As String
        Get
            Return Path.Combine(CimeraServerSettings.ServerDir, "Logs")
        End Get
    End Property

End Class

''' <summary>
''' The log of one background service: a file in the server's Logs folder and the most recent
''' lines, which the System Information screen shows.
''' </summary>
Public Class ServiceLog

    Private Const cintRecentLines As Integer = 50
    Private ReadOnly mstrName As String
    Private ReadOnly mzRecent As New Queue(Of String)

    Public Sub New(ByVal rstrName As String)
        mstrName = rstrName
    End Sub

    Public ReadOnly Property FilePath() As String
        Get
            Return Path.Combine(ServerServicesSettings.LogDir, mstrName & ".log")
        End Get
    End Property

    Public Sub Write(ByVal rstrText As String)
        Dim lstrLine As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & rstrText
        SyncLock mzRecent
            mzRecent.Enqueue(lstrLine)
            While mzRecent.Count > cintRecentLines
                mzRecent.Dequeue()
            End While
            Try
                Directory.CreateDirectory(ServerServicesSettings.LogDir)
                File.AppendAllText(FilePath, lstrLine & Environment.NewLine)
            Catch ex As IOException
            End Try
        End SyncLock
    End Sub

    Public Function RecentHistory() As String
        SyncLock mzRecent
            Return String.Join(Environment.NewLine, mzRecent.ToArray)
        End SyncLock
    End Function

End Class

''' <summary>
''' Helpers the services share. Callers hold the manager's SyncRoot.
''' </summary>
Friend NotInheritable Class ServiceHelpers

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The database's metadata and security objects in a cache, so that item types come built
    ''' (with what they inherit).
    ''' </summary>
    Public Shared Function LoadCache(ByVal rzManager As CimeraDBManager) As CacheBase
        Dim lzCache As New CacheBase(rzManager.CimeraDb)
        For Each lzObject As CacheObject In ServerStore.GetCacheObjects(rzManager, -1)
            lzCache.AddCacheObject(lzObject, True)
        Next
        Return lzCache
    End Function

    ''' <summary>A short fingerprint of a text, to see whether stored data changed.</summary>
    Public Shared Function Stamp(ByVal rstrText As String) As String
        Using lzSha As SHA1 = SHA1.Create()
            Return Convert.ToBase64String(lzSha.ComputeHash(Text.Encoding.UTF8.GetBytes(If(rstrText, ""))))
        End Using
    End Function

    ''' <summary>
    ''' A session for work the server does by itself (scheduled jobs): the database's scheduler
    ''' user, or else its first enabled administrator.
    ''' </summary>
    Public Shared Function ServiceSession(ByVal rzManager As CimeraDBManager, ByVal rstrSessionID As String) As ServerSession
        Dim lzUser As UserSecurityRecord = Nothing
        If Not String.IsNullOrEmpty(rzManager.CimeraDb.SchedulerUserID) Then
            lzUser = ServerStore.FindUserSecurity(rzManager, rzManager.CimeraDb.SchedulerUserID.ToUpper)
        End If
        If lzUser Is Nothing Then
            Dim lzRows As List(Of Object()) = rzManager.ReadRows("SELECT Userid FROM UserSecurity WHERE IsAdministrator = 1 AND IsEnabled = 1 ORDER BY Userid")
            If lzRows.Count > 0 Then lzUser = ServerStore.FindUserSecurity(rzManager, CStr(lzRows(0)(0)))
        End If
        If lzUser Is Nothing Then Return Nothing
        Return New ServerSession With {.SessionID = rstrSessionID, .DBID = rzManager.CimeraDb.DBID, .UserObjectID = lzUser.UserObjectID,
                                       .Userid = lzUser.Userid, .IsAdministrator = lzUser.IsAdministrator, .Authenticated = True}
    End Function

End Class

''' <summary>
''' Errors raised by the background services (full-text index, reporting database, scheduler,
''' external data sources, mail).
''' </summary>
Public NotInheritable Class CimeraServicesError

    Private Sub New()
    End Sub

    Private Shared Function Make(ByVal rstrID As String, ByVal rstrText As String, ByVal rstrDiagnostics As String, ByVal rintRC As Integer) As CimeraError
        Return New CimeraError(rstrID, rstrText, rstrDiagnostics, rintRC, 0)
    End Function

    Public Shared Function CIS101(ByVal rstrDBID As String) As CimeraError
        Return Make("CIS101E", "Database '" & rstrDBID & "' has no full-text index, or the indexing server is not running", "", RC_ERROR)
    End Function

    Public Shared Function CIS102(ByVal rstrDBID As String) As CimeraError
        Return Make("CIS102E", "Database '" & rstrDBID & "' has no reporting database enabled", "", RC_ERROR)
    End Function

    Public Shared Function CIS103(ByVal rstrAction As String, ByVal rzEx As Exception) As CimeraError
        Return Make("CIS103E", "Reporting database " & rstrAction & " failed", rzEx.ToString, RC_ERROR)
    End Function

    Public Shared Function CIS110(ByVal rstrType As String, ByVal rstrReason As String) As CimeraError
        Return Make("CIS110E", "External data sources of type " & rstrType & " cannot be reached on this server", rstrReason, RC_ERROR)
    End Function

    Public Shared Function CIS111(ByVal rstrWhat As String, ByVal rzEx As Exception) As CimeraError
        Return Make("CIS111E", "External data source: " & rstrWhat & " failed: " & rzEx.Message, rzEx.ToString, RC_ERROR)
    End Function

    Public Shared Function CIS112(ByVal rstrRow As String, ByVal rstrReason As String) As CimeraError
        Return Make("CIS112W", "External data source row " & rstrRow & " was not reconciled: " & rstrReason, "", RC_WARNING)
    End Function

    Public Shared Function CIS120() As CimeraError
        Return Make("CIS120E", "No SMTP server is set on the Cimera server (setting SMTPServer), so mail cannot be sent", "", RC_ERROR)
    End Function

    Public Shared Function CIS121(ByVal rzEx As Exception) As CimeraError
        Return Make("CIS121E", "Mail could not be sent: " & rzEx.Message, rzEx.ToString, RC_ERROR)
    End Function

    Public Shared Function CIS130(ByVal rstrJobClass As String) As CimeraError
        Return Make("CIS130E", "Scheduled jobs of class '" & rstrJobClass & "' are not known to this server", "", RC_ERROR)
    End Function

    Public Shared Function CIS131(ByVal rstrLogFile As String) As CimeraError
        Return Make("CIS131E", "Job log '" & rstrLogFile & "' does not exist", "", RC_ERROR)
    End Function

    Public Shared Function CIS132() As CimeraError
        Return Make("CIS132E", "The database has no user the scheduler can run jobs as", "", RC_ERROR)
    End Function

End Class
