Imports System.Runtime.CompilerServices

''' <summary>
''' Object ID helpers called on strings: the type prefix before the colon names the type.
''' </summary>
Public Module StringExtensions

    Private ReadOnly mzPrefixes As New Dictionary(Of String, CimeraObjectType)(StringComparer.Ordinal) From {
        {"CI", CimeraObjectType.CI}, {"CIS", CimeraObjectType.CIStem}, {"CIV", CimeraObjectType.CIVersion},
        {"TYP", CimeraObjectType.ItemType}, {"FLD", CimeraObjectType.FieldDef}, {"USR", CimeraObjectType.User},
        {"GRP", CimeraObjectType.Group}, {"ROL", CimeraObjectType.Role}, {"BKT", CimeraObjectType.Bucket},
        {"STA", CimeraObjectType.Status}, {"LCY", CimeraObjectType.LifeCycle}, {"LNK", CimeraObjectType.Link},
        {"VLK", CimeraObjectType.ValidLink}, {"OLK", CimeraObjectType.CILink}, {"PRO", CimeraObjectType.SecurityProfile},
        {"QRY", CimeraObjectType.PublishableItem}, {"EXT", CimeraObjectType.ExternalDataSource},
        {"JOB", CimeraObjectType.ScheduledJob}, {"FIL", CimeraObjectType.FileAttachment}}

    <Extension()>
    Public Function GetCimeraObjectTypeFromObjectId(ByVal rstrObjectID As String) As CimeraObjectType
        If rstrObjectID Is Nothing Then Return CimeraObjectType.Unknown
        Dim lintColon As Integer = rstrObjectID.IndexOf(":"c)
        If lintColon <= 0 Then Return CimeraObjectType.Unknown
        Dim leType As CimeraObjectType
        If mzPrefixes.TryGetValue(rstrObjectID.Substring(0, lintColon), leType) Then Return leType
        Return CimeraObjectType.Unknown
    End Function

    <Extension()>
    Public Function IsCimeraObjectType(ByVal rstrObjectID As String, ByVal reType As CimeraObjectType) As Boolean
        Return GetCimeraObjectTypeFromObjectId(rstrObjectID) = reType
    End Function

End Module
