''' <summary>
''' A CQL text that cannot be turned into a query. The message says what is wrong and where.
''' </summary>
<Serializable()>
Public Class CQLParserException
    Inherits Exception

    ''' <summary>
    ''' Zero-based character index into the CQL text where the problem was found; the message text
    ''' shows the same place counted from one.
    ''' </summary>
    Public ReadOnly Property Position As Integer

    Public Sub New(ByVal rstrMessage As String, ByVal rintPosition As Integer)
        MyBase.New(rstrMessage)
        Position = rintPosition
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class

''' <summary>
''' Turns CQL into a CIQuery:
'''   FIND item-type [VERSION] [WHERE [NOT] condition [AND|OR [NOT] condition ...]]
''' A condition is field operator [value | (value, ...)], a link linkname(FIND ...), or a
''' condition list in parentheses; AND binds before OR. Names with spaces go in square brackets,
''' strings in quotes, comments between /* and */; keywords ignore case. Item types, fields and
''' links are looked up in the cache (names, labels or IDs).
''' </summary>
Partial Public Class CQLParser

    ''' <summary>
    ''' Returns the built query together with the item type named after FIND, so callers get the
    ''' resolved type without looking it up again.
    ''' </summary>
    Public Class CiQueryAndItemType
        Public Property Query As CIQuery
        Public Property ItemType As ItemType

        Public Sub New(ByVal rzQuery As CIQuery, ByVal rzItemType As ItemType)
            Query = rzQuery
            ItemType = rzItemType
        End Sub
    End Class

    ''' <summary>
    ''' Word and Bracketed tokens both count as names (IsName), but only a Word can be a keyword or
    ''' an operator; a Quoted token is only ever a value.
    ''' </summary>
    Private Enum TokenKind
        Word
        Bracketed
        Quoted
        Symbol
        EndOfText
    End Enum

    Private Structure Token
        Public Kind As TokenKind
        Public Text As String
        Public Position As Integer
        ''' <summary>
        ''' Gives the phrases used in error messages, e.g. "the string 'abc'" or "the end of the
        ''' query", so a message shows what kind of token was found.
        ''' </summary>
        Public Overrides Function ToString() As String
            Select Case Kind
                Case TokenKind.EndOfText : Return "the end of the query"
                Case TokenKind.Bracketed : Return "'[" & Text & "]'"
                Case TokenKind.Quoted : Return "the string '" & Text & "'"
            End Select
            Return "'" & Text & "'"
        End Function
    End Structure

    ''' <summary>
    ''' Filled once by Tokenise and always ends with exactly one EndOfText token; Peek and TakeToken
    ''' rely on that token so they never index past the list. mintNext is the index of the next
    ''' unconsumed token.
    ''' </summary>
    Private ReadOnly mzTokens As New List(Of Token)
    Private mintNext As Integer
    Private ReadOnly mzCache As CacheBase
    ''' <summary>
    ''' Fixed for the whole parse, so every date symbolic in one query, including those in link
    ''' sub-queries, is resolved against the same instant.
    ''' </summary>
    Private ReadOnly mdtmNow As DateTime

    Private Sub New(ByVal rstrCQL As String, ByVal rzCache As CacheBase, ByVal rdtmNow As DateTime)
        mzCache = rzCache
        mdtmNow = rdtmNow
        ' A Nothing text is treated as empty, which yields only the EndOfText token, so ParseFind
        ' then fails with "A query starts with FIND".
        Tokenise(If(rstrCQL, ""))
    End Sub

    Public Shared Function Parse(ByVal rstrCQL As String, ByVal rzCache As CacheBase) As CiQueryAndItemType
        Return Parse(rstrCQL, rzCache, DateTime.Now)
    End Function

    ''' <summary>
    ''' As Parse, with date symbolics such as SOWEEK worked out from rdtmNow.
    ''' </summary>
    Public Shared Function Parse(ByVal rstrCQL As String, ByVal rzCache As CacheBase, ByVal rdtmNow As DateTime) As CiQueryAndItemType
        Dim lzParser As New CQLParser(rstrCQL, rzCache, rdtmNow)
        Dim lzResult As CiQueryAndItemType = lzParser.ParseFind()
        ' Everything must be consumed: for "FIND X WHERE a = 1 )" ParseFind stops at the stray
        ' ')', which is reported here instead of being silently ignored.
        If lzParser.Peek.Kind <> TokenKind.EndOfText Then Throw lzParser.Fail("Unexpected " & lzParser.Peek.ToString & " after the end of the query")
        Return lzResult
    End Function

#Region "Tokens"
    ''' <summary>
    ''' One left-to-right pass. Token positions are zero-based, and the exceptions thrown here
    ''' report the position plus one in their message.
    ''' </summary>
    Private Sub Tokenise(ByVal rstrText As String)
        Dim i As Integer = 0
        While i < rstrText.Length
            Dim lchr As Char = rstrText(i)
            If Char.IsWhiteSpace(lchr) Then
                i += 1
            ElseIf lchr = "/"c AndAlso i + 1 < rstrText.Length AndAlso rstrText(i + 1) = "*"c Then
                Dim lintEnd As Integer = rstrText.IndexOf("*/", i + 2, StringComparison.Ordinal)
                If lintEnd < 0 Then Throw New CQLParserException("Comment starting at position " & (i + 1) & " has no closing */", i)
                i = lintEnd + 2
            ElseIf lchr = "'"c OrElse lchr = """"c Then
                Dim lzText As New System.Text.StringBuilder
                Dim lintStart As Integer = i
                i += 1
                Do
                    If i >= rstrText.Length Then Throw New CQLParserException("String starting at position " & (lintStart + 1) & " has no closing quote", lintStart)
                    If rstrText(i) = lchr Then
                        ' A doubled closing character is a literal one: 'it''s' becomes the value
                        ' it's.
                        If i + 1 < rstrText.Length AndAlso rstrText(i + 1) = lchr Then
                            lzText.Append(lchr) : i += 2
                        Else
                            i += 1 : Exit Do
                        End If
                    Else
                        lzText.Append(rstrText(i)) : i += 1
                    End If
                Loop
                AddToken(TokenKind.Quoted, lzText.ToString, lintStart)
            ElseIf lchr = "["c Then
                ' Bracketed names have no escape, so they cannot contain ']'; the inner text is
                ' trimmed, so "[ Due Date ]" gives the name Due Date.
                Dim lintEnd As Integer = rstrText.IndexOf("]"c, i + 1)
                If lintEnd < 0 Then Throw New CQLParserException("'[' at position " & (i + 1) & " has no closing ']'", i)
                AddToken(TokenKind.Bracketed, rstrText.Substring(i + 1, lintEnd - i - 1).Trim, i)
                i = lintEnd + 1
            ElseIf "(),".IndexOf(lchr) >= 0 Then
                AddToken(TokenKind.Symbol, lchr, i) : i += 1
            ElseIf "=<>!".IndexOf(lchr) >= 0 Then
                Dim lstrOp As String = lchr
                ' Two-character operators are matched first. "=>" is not among them, so it becomes
                ' '=' followed by '>', and "==" becomes two '=' tokens, which the grammar then
                ' rejects.
                If i + 1 < rstrText.Length AndAlso (rstrText.Substring(i, 2) = "<>" OrElse rstrText.Substring(i, 2) = ">=" OrElse rstrText.Substring(i, 2) = "<=" OrElse rstrText.Substring(i, 2) = "!=") Then lstrOp = rstrText.Substring(i, 2)
                ' A lone '!' is only valid as part of "!=".
                If lstrOp = "!" Then Throw New CQLParserException("Unexpected '!' at position " & (i + 1), i)
                AddToken(TokenKind.Symbol, lstrOp, i) : i += lstrOp.Length
            Else
                Dim lintStart As Integer = i
                ' A word ends at whitespace or at any character that starts another token. '/',
                ' '*', ':' and '%' do not end it, so GRP:1/USR:% stays a single word.
                While i < rstrText.Length AndAlso Not Char.IsWhiteSpace(rstrText(i)) AndAlso "(),'""[]=<>!".IndexOf(rstrText(i)) < 0
                    i += 1
                End While
                AddToken(TokenKind.Word, rstrText.Substring(lintStart, i - lintStart), lintStart)
            End If
        End While
        ' The end marker sits at the text's length, so "unexpected end" errors point just past the
        ' last character.
        AddToken(TokenKind.EndOfText, "", rstrText.Length)
    End Sub

    Private Sub AddToken(ByVal reKind As TokenKind, ByVal rstrText As String, ByVal rintPosition As Integer)
        mzTokens.Add(New Token With {.Kind = reKind, .Text = rstrText, .Position = rintPosition})
    End Sub

    Private Function Peek(Optional ByVal rintAhead As Integer = 0) As Token
        ' Clamped to the last index, so looking ahead past the end returns the EndOfText token
        ' instead of failing.
        Return mzTokens(Math.Min(mintNext + rintAhead, mzTokens.Count - 1))
    End Function

    Private Function TakeToken() As Token
        Dim lzToken As Token = Peek()
        ' Never moves past EndOfText, so taking a token at the end keeps returning that marker.
        If mintNext < mzTokens.Count - 1 Then mintNext += 1
        Return lzToken
    End Function

    Private Function IsKeyword(ByVal rzToken As Token, ByVal rstrKeyword As String) As Boolean
        ' Only unquoted words are keywords, so a field that is literally called AND or NOT must be
        ' written [AND] to be used as a name.
        Return rzToken.Kind = TokenKind.Word AndAlso String.Equals(rzToken.Text, rstrKeyword, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function IsSymbol(ByVal rzToken As Token, ByVal rstrSymbol As String) As Boolean
        Return rzToken.Kind = TokenKind.Symbol AndAlso rzToken.Text = rstrSymbol
    End Function

    ''' <summary>
    ''' Returns the exception rather than throwing it, so callers write Throw Fail(...). The
    ''' position is that of the current token, which is why callers check and fail before calling
    ''' TakeToken.
    ''' </summary>
    Private Function Fail(ByVal rstrMessage As String) As CQLParserException
        Return New CQLParserException(rstrMessage & " (position " & (Peek.Position + 1) & ")", Peek.Position)
    End Function

    Private Sub Expect(ByVal rstrSymbol As String, ByVal rstrWhat As String)
        If Not IsSymbol(Peek, rstrSymbol) Then Throw Fail("Expected '" & rstrSymbol & "' " & rstrWhat & " but found " & Peek.ToString)
        TakeToken()
    End Sub

    Private Function IsName(ByVal rzToken As Token) As Boolean
        Return rzToken.Kind = TokenKind.Word OrElse rzToken.Kind = TokenKind.Bracketed
    End Function
#End Region

#Region "Grammar"
    ''' <summary>
    ''' FIND item-type [VERSION] [WHERE conditions]: the query selects items of the type and of the
    ''' types that inherit from it.
    ''' </summary>
    Private Function ParseFind() As CiQueryAndItemType
        ' The type token is looked up before it is taken, so an unknown type is reported at that
        ' token's position.
        If Not IsKeyword(Peek, "FIND") Then Throw Fail("A query starts with FIND, not " & Peek.ToString)
        TakeToken()
        If Not IsName(Peek) Then Throw Fail("Expected an item type after FIND but found " & Peek.ToString)
        Dim lzTypeToken As Token = Peek()
        Dim lzItemType As ItemType = FindItemType(lzTypeToken.Text)
        If lzItemType Is Nothing Then Throw Fail("Unknown item type '" & lzTypeToken.Text & "'")
        TakeToken()
        Dim lblnVersion As Boolean = False
        If IsKeyword(Peek, "VERSION") Then
            ' VERSION is accepted only for a versionable type; the flag is also passed down so
            ' that field and link names are looked up for versions.
            If Not lzItemType.IsVersionable Then Throw Fail("Item type '" & lzItemType.Name & "' is not versionable, so VERSION cannot be used")
            lblnVersion = True
            TakeToken()
        End If
        ' The root AND always starts with the type test (the type and its descendants), and the
        ' WHERE tree is added beside it; without WHERE, the query selects every item of those
        ' types.
        Dim lzRoot As New QueryAND(New QueryCondition(CIObject.FLD_TYPE, QueryCondition.QueryOperator.IsAnyOf, GetTypeAndDescendantIDs(lzItemType)))
        If IsKeyword(Peek, "WHERE") Then
            TakeToken()
            lzRoot.QueryBlocks.Add(ParseOr(lzItemType, lblnVersion))
        End If
        ' Picks the object kind: VERSION gives Version, a versionable type without VERSION gives
        ' Stem, and anything else gives NonVersionable.
        Dim leObjType As CIObject.CIObjectType = If(lblnVersion, CIObject.CIObjectType.Version, If(lzItemType.IsVersionable, CIObject.CIObjectType.Stem, CIObject.CIObjectType.NonVersionable))
        ' Detail levels are fixed (Standard for CI and version, Summary for stem), and the
        ' final-state and linked-item options keep the CIQuery defaults.
        Return New CiQueryAndItemType(New CIQuery(leObjType, ge_CIDetail.Standard, ge_CIDetail.Standard, ge_CIDetail.Summary, lzRoot), lzItemType)
    End Function

    Private Function ParseOr(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean) As QueryBlock
        Dim lzBlocks As New List(Of QueryBlock) From {ParseAnd(rzItemType, rblnVersion)}
        While IsKeyword(Peek, "OR")
            TakeToken()
            lzBlocks.Add(ParseAnd(rzItemType, rblnVersion))
        End While
        ' A single block is returned unwrapped, so "a = 1" gives a bare condition rather than an
        ' OR with one member.
        Return If(lzBlocks.Count = 1, lzBlocks(0), New QueryOR(lzBlocks.ToArray))
    End Function

    ''' <summary>
    ''' OR is built from AND groups, which makes AND bind first: "a=1 OR b=2 AND c=3" becomes
    ''' OR(a=1, AND(b=2, c=3)).
    ''' </summary>
    Private Function ParseAnd(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean) As QueryBlock
        Dim lzBlocks As New List(Of QueryBlock) From {ParseUnary(rzItemType, rblnVersion)}
        While IsKeyword(Peek, "AND")
            TakeToken()
            lzBlocks.Add(ParseUnary(rzItemType, rblnVersion))
        End While
        Return If(lzBlocks.Count = 1, lzBlocks(0), New QueryAND(lzBlocks.ToArray))
    End Function

    Private Function ParseUnary(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean) As QueryBlock
        If IsKeyword(Peek, "NOT") Then
            TakeToken()
            Dim lzBlock As QueryBlock = ParseUnary(rzItemType, rblnVersion)
            ' NOT toggles the flag of the block that follows, whether that is a condition, a link
            ' or a whole parenthesised group; "NOT NOT x" toggles it twice and leaves it false.
            lzBlock.NOT = Not lzBlock.NOT
            Return lzBlock
        End If
        If IsSymbol(Peek, "(") Then
            TakeToken()
            Dim lzBlock As QueryBlock = ParseOr(rzItemType, rblnVersion)
            Expect(")", "to close the condition")
            Return lzBlock
        End If
        If Not IsName(Peek) Then Throw Fail("Expected a field or link name but found " & Peek.ToString)
        ' One token of lookahead decides the branch: a name directly followed by '(' is a link,
        ' anything else is a field condition.
        If IsSymbol(Peek(1), "(") Then Return ParseLink(rzItemType, rblnVersion)
        Return ParseFieldCondition(rzItemType, rblnVersion)
    End Function

    ''' <summary>
    ''' linkname(FIND ...): the link by form label, valid link name, link text or VLK:n:F key.
    ''' </summary>
    Private Function ParseLink(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean) As QueryBlock
        Dim lzNameToken As Token = Peek()
        ' The key is resolved before the name is taken, so an unknown link is reported at the
        ' name. The sub-query is a full nested FIND with its own type and VERSION, and only its
        ' query is kept.
        Dim lstrKey As String = FindValidLinkKey(rzItemType, rblnVersion, lzNameToken.Text)
        If lstrKey Is Nothing Then Throw Fail("Unknown link '" & lzNameToken.Text & "' for item type '" & rzItemType.Name & "'")
        TakeToken()
        Expect("(", "after the link name")
        Dim lzSub As CiQueryAndItemType = ParseFind()
        Expect(")", "to close the sub-query of link '" & lzNameToken.Text & "'")
        Return New QueryLink(lstrKey, lzSub.Query)
    End Function

    Private Function ParseFieldCondition(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean) As QueryBlock
        Dim lzNameToken As Token = Peek()
        Dim lstrFieldID As String = FindFieldID(rzItemType, rblnVersion, lzNameToken.Text)
        TakeToken()
        Dim lzOperatorToken As Token = Peek()
        Dim leOperator As QueryCondition.QueryOperator
        Dim lblnList As Boolean = False
        Dim lblnNoValue As Boolean = False
        ' Only Symbol and Word tokens can be operators, compared in upper case. Word operators are
        ' single words, so "IS NULL" fails where "ISNULL" works.
        Select Case If(lzOperatorToken.Kind = TokenKind.Symbol OrElse lzOperatorToken.Kind = TokenKind.Word, lzOperatorToken.Text.ToUpperInvariant, "")
            Case "=" : leOperator = QueryCondition.QueryOperator.Equals
            Case "<>", "!=" : leOperator = QueryCondition.QueryOperator.NotEquals
            Case ">" : leOperator = QueryCondition.QueryOperator.GreaterThan
            Case ">=" : leOperator = QueryCondition.QueryOperator.GreaterThanOrEquals
            Case "<" : leOperator = QueryCondition.QueryOperator.LessThan
            Case "<=" : leOperator = QueryCondition.QueryOperator.LessThanOrEquals
            Case "LIKE" : leOperator = QueryCondition.QueryOperator.Like
            Case "ISNULL" : leOperator = QueryCondition.QueryOperator.IsNull : lblnNoValue = True
            Case "ISNOTNULL" : leOperator = QueryCondition.QueryOperator.IsNotNull : lblnNoValue = True
            Case "IN" : leOperator = QueryCondition.QueryOperator.IsAnyOf : lblnList = True
            Case "NOTIN" : leOperator = QueryCondition.QueryOperator.IsNoneOf : lblnList = True
            Case "INLIKE" : leOperator = QueryCondition.QueryOperator.IsAnyLike : lblnList = True
            Case Else
                Throw Fail("Expected an operator after '" & lzNameToken.Text & "' but found " & lzOperatorToken.ToString)
        End Select
        TakeToken()
        Dim lzCondition As New QueryCondition(lstrFieldID, leOperator)
        ' ISNULL and ISNOTNULL take no value, so the condition is complete.
        If lblnNoValue Then Return lzCondition
        ' List operators take either a parenthesised list or one bare value ("x IN 'a'"). An empty
        ' "()" fails, because ParseValue finds ')'. Other operators take exactly one value.
        If lblnList AndAlso IsSymbol(Peek, "(") Then
            TakeToken()
            Do
                lzCondition.AddValue(ParseValue(lzNameToken.Text))
                If Not IsSymbol(Peek, ",") Then Exit Do
                TakeToken()
            Loop
            Expect(")", "to close the list of values")
        Else
            lzCondition.AddValue(ParseValue(lzNameToken.Text))
        End If
        Return lzCondition
    End Function

    ''' <summary>
    ''' A quoted string is taken as written; an unquoted word or a [bracketed] text that is a date
    ''' symbolic becomes the date it stands for.
    ''' </summary>
    Private Function ParseValue(ByVal rstrFieldName As String) As String
        Dim lzToken As Token = Peek()
        Select Case lzToken.Kind
            Case TokenKind.Quoted
                TakeToken()
                Return lzToken.Text
            Case TokenKind.Word, TokenKind.Bracketed
                ' An unquoted AND or OR here is treated as a missing value, not swallowed as one;
                ' 'AND' in quotes is still accepted.
                If lzToken.Kind = TokenKind.Word AndAlso (IsKeyword(lzToken, "AND") OrElse IsKeyword(lzToken, "OR")) Then Exit Select
                TakeToken()
                ' Words and bracketed texts that CQLDates.Resolve does not recognise are kept as
                ' written. Quoted strings never reach this line, so 'SOWEEK' in quotes stays
                ' literal text. The working calendar is passed only when the cache has a database.
                Return If(CQLDates.Resolve(lzToken.Text, mdtmNow, If(mzCache.CimeraDb Is Nothing, Nothing, mzCache.CimeraDb.WorkingCalendar)), lzToken.Text)
        End Select
        Throw Fail("Expected a value for '" & rstrFieldName & "' but found " & lzToken.ToString)
    End Function
#End Region

End Class
