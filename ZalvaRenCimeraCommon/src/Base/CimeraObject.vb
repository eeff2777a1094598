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
    ''' A well-formed ID: a known 2-4 letter prefix, a colon, then at least one character with no
    ''' white space or comma, and no longer than MaxObjectIdLength.
    ''' </summary>
    Public Shared Function IsValidCimeraObjectId(ByVal rstrObjectID As String) As Boolean
        If String.IsNullOrEmpty(rstrObjectID) OrElse rstrObjectID.Length > MaxObjectIdLength Then Return False
        Dim lintColon As Integer = rstrObjectID.IndexOf(":"c)
        If lintColon < 2 OrElse lintColon > 4 OrElse lintColon = rstrObjectID.Length - 1 Then Return False
        If StringExtensions.GetCimeraObjectTypeFromObjectId(rstrObjectID) = CimeraObjectType.Unknown Then Return False
        For Each lchr As Char In rstrObjectID
            If Char.IsWhiteSpace(lchr) OrElse lchr = ","c Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' System objects carry a $ in position 6 (just after a 4-character prefix, or as the second
    ''' character after a 3-character prefix and colon), as in FLD:$NAME or STA:$EXISTS.
    ''' </summary>
    Public Shared Function IsCimeraSystemObjectId(ByVal rstrObjectID As String) As Boolean
        If rstrObjectID Is Nothing OrElse rstrObjectID.Length < 5 Then Return False
        Return rstrObjectID.IndexOf("$"c) = rstrObjectID.IndexOf(":"c) + 1
    End Function

End Class
