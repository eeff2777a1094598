' Carries a read-level query for one item library member, keyed by an upper-cased ID, with a field
' that holds the returned read-only remote file.
Imports ZalvaRen.Cimera.Common
Imports System

<Serializable()> Public Class ServerRequest_GetItemLibraryMember
    Inherits ZalvaRen.Cimera.Server.QueryServerRequest

    Public MemberID As String

    Public ItemLibraryMember As IReadOnlyRemoteFile

    Public Sub New(ByVal rstrMemberID As String)
        ' A Nothing argument throws NullReferenceException on ToUpper.
        MemberID = rstrMemberID.ToUpper()
    End Sub

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        DBAccessRequired = DBAccessLevel.Read
    End Function

End Class
