Imports ZalvaRen.Cimera.Common

''' <summary>
''' One logon to one database. A logon by password starts as a pending challenge (Authenticated
''' False) and becomes a session when Security_AuthenticateLogon proves the caller holds the
''' session key. The challenge string is the session ID.
''' </summary>
Public Class ServerSession

    Public SessionID As String
    Public SessionKey As String
    Public DBID As String
    Public UserObjectID As String
    Public Userid As String
    Public IsAdministrator As Boolean
    Public Authenticated As Boolean
    Public Started As Date = Date.UtcNow

    ''' <summary>
    ''' A pending challenge is answered within this time or not at all.
    ''' </summary>
    Public Shared ReadOnly ChallengeLifetime As TimeSpan = TimeSpan.FromMinutes(2)

    Public ReadOnly Property IsChallengeExpired() As Boolean
        Get
            Return Not Authenticated AndAlso Date.UtcNow - Started > ChallengeLifetime
        End Get
    End Property

End Class
