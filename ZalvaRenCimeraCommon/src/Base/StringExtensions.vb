Imports System.Runtime.CompilerServices

''' <summary>
''' Object ID helpers called on strings: the type prefix before the colon names the type
''' (CI: CIS: CIV: TYP: FLD: USR: GRP: ROL: BKT: STA: LCY: LNK: VLK: OLK: PRO: QRY: DSH: EXT:
''' JOB: FIL:).
''' </summary>
Public Module StringExtensions

    Private ReadOnly mzPrefixes As New Dictionary(Of String, CimeraObjectType)(StringComparer.Ordinal) From {
        {"CI", CimeraObjectType.CI}, {"CIS", CimeraObjectType.CIStem}, {"CIV", CimeraObjectType.CIVersion},
        {"TYP", CimeraObjectType.ItemType}, {"FLD", CimeraObjectType.FieldDef}, {"USR", CimeraObjectType.User},
        {"GRP", CimeraObjectType.Group}, {"ROL", CimeraObjectType.Role}, {"BKT", CimeraObjectType.Bucket},
        {"STA", CimeraObjectType.Status}, {"LCY", CimeraObjectType.LifeCycle}, {"LNK", CimeraObjectType.Link},
        {"VLK", CimeraObjectType.ValidLink}, {"OLK", CimeraObjectType.CILink}, {"PRO", CimeraObjectType.SecurityProfile},
        {"QRY", CimeraObjectType.Query}, {"DSH", CimeraObjectType.Dashboard}, {"EXT", CimeraObjectType.ExternalDataSource},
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

    ''' <summary>
    ''' True when the ID is of that type; PublishableItem takes queries and dashboards.
    ''' </summary>
    <Extension()>
    Public Function IsCimeraObjectType(ByVal rstrObjectID As String, ByVal reType As CimeraObjectType) As Boolean
        Dim leType As CimeraObjectType = GetCimeraObjectTypeFromObjectId(rstrObjectID)
        If reType = CimeraObjectType.PublishableItem Then Return leType = CimeraObjectType.Query OrElse leType = CimeraObjectType.Dashboard
        Return leType = reType
    End Function

    ''' <summary>The text as a SQL table or column name: anything but letters, digits and "_" becomes "_".</summary>
    <Extension()>
    Public Function ToValidSqlObjectName(ByVal rstrName As String) As String
        Dim lzSB As New Text.StringBuilder
        For Each lchr As Char In If(rstrName, "")
            lzSB.Append(If(Char.IsLetterOrDigit(lchr) OrElse lchr = "_"c, lchr, "_"c))
        Next
        Return lzSB.ToString
    End Function

    ''' <summary>The text cut to at most rintMaxLength characters, the last three "..." when cut.</summary>
    <Extension()>
    Public Function TruncateWithEllipses(ByVal rstrText As String, ByVal rintMaxLength As Int32) As String
        If rstrText Is Nothing OrElse rstrText.Length <= rintMaxLength Then Return rstrText
        If rintMaxLength <= 3 Then Return rstrText.Substring(0, Math.Max(rintMaxLength, 0))
        Return rstrText.Substring(0, rintMaxLength - 3) & "..."
    End Function

    <Extension()>
    Public Function IsCimeraSystemObjectId(ByVal rstrObjectID As String) As Boolean
        Return CimeraObject.IsCimeraSystemObjectId(rstrObjectID)
    End Function

    ''' <summary>"Yes" for True, blank for False, as the admin lists show flags.</summary>
    <Extension()>
    Public Function ToStringYesBlank(ByVal rblnValue As Boolean) As String
        Return If(rblnValue, "Yes", "")
    End Function

    ''' <summary>The type's name for people (FieldDef.GetDescription).</summary>
    <Extension()>
    Public Function GetDescription(ByVal reType As FieldDef.FieldType) As String
        Return FieldDef.GetDescription(reType)
    End Function

    ''' <summary>The level as the access combos show it: its name without the "e" (eRead is "Read").</summary>
    <Extension()>
    Public Function GetDescription(ByVal reLevel As ge_AccessLevel) As String
        Return reLevel.ToString.Substring(1)
    End Function

    <Extension()>
    Public Function GetDescription(ByVal reType As QuerySymbolic.SymbolicType) As String
        Select Case reType
            Case QuerySymbolic.SymbolicType.Item : Return "Select Item"
            Case QuerySymbolic.SymbolicType.ItemVersion : Return "Select Item Version"
        End Select
        Return "Text"
    End Function

End Module
