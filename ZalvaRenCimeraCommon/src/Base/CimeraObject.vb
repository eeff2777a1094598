''' <summary>
''' Any object the system stores under an object ID. The ID starts with a type prefix and a
''' colon (TYP:, CIS:, USR:, ...), which gives its CimeraObjectType.
''' </summary>
<Serializable()>
Public MustInherit Class CimeraObject

    ''' <summary>
    ''' Longest object ID accepted.
    ''' </summary>
    Public Const MaxObjectIdLength As Integer = 50

    Public MustOverride ReadOnly Property ObjectID() As String

    Public Overridable ReadOnly Property CimeraObjectType() As CimeraObjectType
        Get
            Return StringExtensions.GetCimeraObjectTypeFromObjectId(ObjectID)
        End Get
    End Property

    ''' <summary>
    ''' A well-formed ID: a prefix of 2 to 4 capital letters, a colon, then at least one
    ''' character with no white space or comma, and no longer than MaxObjectIdLength.
    ''' </summary>
    Public Shared Function IsValidCimeraObjectId(ByVal rstrObjectID As String) As Boolean
        If String.IsNullOrEmpty(rstrObjectID) OrElse rstrObjectID.Length > MaxObjectIdLength Then Return False
        Dim lintColon As Integer = rstrObjectID.IndexOf(":"c)
        If lintColon < 2 OrElse lintColon > 4 OrElse lintColon = rstrObjectID.Length - 1 Then Return False
        For i As Integer = 0 To lintColon - 1
            If rstrObjectID(i) < "A"c OrElse rstrObjectID(i) > "Z"c Then Return False
        Next
        For Each lchr As Char In rstrObjectID
            If Char.IsWhiteSpace(lchr) OrElse lchr = ","c Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' System objects carry a $ as the first or second character after the prefix, as in
    ''' STA:$EXISTS or FLD:A$CIOBJID ($ in position 6).
    ''' </summary>
    Public Shared Function IsCimeraSystemObjectId(ByVal rstrObjectID As String) As Boolean
        If rstrObjectID Is Nothing Then Return False
        Dim lintColon As Integer = rstrObjectID.IndexOf(":"c)
        If lintColon < 0 Then Return False
        Dim lintDollar As Integer = rstrObjectID.IndexOf("$"c, lintColon + 1)
        Return lintDollar = lintColon + 1 OrElse lintDollar = lintColon + 2
    End Function

End Class
