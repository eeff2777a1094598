''' <summary>
''' Evaluates the expressions of field rules, sections, display items and thresholds, such as
''' AND([FLD:INUM] > 20, [FLD:AMYFIELD] = 'pear'). In square brackets: a field ID (its value in
''' the item), a date symbolic ([NOW], [NOW+5WD], [TODAY-1MO]; NOW is the date without a time
''' unless hours or minutes are added), an attribute of the display ([$MODE$]) or the user's ID
''' or name ([$$MYUSERID$$], [$$MYNAME$$]). Strings go in
''' single or double quotes; TRUE and FALSE are booleans. Operators: = &lt;&gt; &lt; &gt;
''' &lt;= &gt;= &amp; + - * /. Functions: AND, OR, NOT, IF, ISBLANK, LEN, UPPER, LOWER, TRIM,
''' LEFT, RIGHT, MID, CONCATENATE. Values compare as numbers, then as dates, then as text
''' without regard to case. Parsed expressions are kept until the evaluator is disposed.
''' </summary>
Public Class ExpressionEvaluator
    Implements IDisposable

    Private ReadOnly mzCalendar As WorkingCalendar
    Private ReadOnly mzUser As User
    Private ReadOnly mzAttributes As StringCollection
    ''' <summary>
    ''' Cache of parsed trees keyed by the exact expression text, compared case-sensitively, and
    ''' shared by Evaluate and Validate. Each distinct text is parsed once per evaluator. A text
    ''' that fails to parse is never stored, so it is parsed again and throws again on every call.
    ''' </summary>
    Private ReadOnly mzParsed As New Dictionary(Of String, Node)

    ''' <summary>
    ''' The calendar is used only when resolving date symbolics. Without a user or attributes,
    ''' [$$MYUSERID$$], [$$MYNAME$$] and [$...$] references resolve to "". SetFieldDefaults passes
    ''' no user and instead puts $$MYUSERID$$ among the attributes, which ResolveReference checks
    ''' before the user.
    ''' </summary>
    Public Sub New(ByVal rzCalendar As WorkingCalendar, Optional ByVal rzUser As User = Nothing, Optional ByVal rzAttributes As StringCollection = Nothing)
        mzCalendar = rzCalendar
        mzUser = rzUser
        mzAttributes = rzAttributes
    End Sub

#Region "Evaluation"
    ''' <summary>
    ''' The value of the expression for an item with the given fields, as text: booleans as True or
    ''' False, numbers in invariant form. An empty expression gives "".
    ''' </summary>
    Public Function Evaluate(ByVal rstrExpression As String, ByVal rzFields As FieldDataCollection) As String
        ' Whitespace-only text also gives "" without parsing.
        If String.IsNullOrWhiteSpace(rstrExpression) Then Return ""
        ' Parse errors reach the caller as FormatException. Evaluation can also throw
        ' FormatException when arithmetic meets text that is not a number.
        Return GetParsed(rstrExpression).Evaluate(Me, rzFields)
    End Function

    ''' <summary>
    ''' True when the expression gives True (or a non-zero number); an empty expression is False.
    ''' </summary>
    Public Function EvaluateBoolean(ByVal rstrExpression As String, ByVal rzFields As FieldDataCollection) As Boolean
        ' ToBoolean tries a number first: "0" is False, "2.5" is True, and "" or any other text is
        ' False unless it is "True" in any case.
        Return ToBoolean(Evaluate(rstrExpression, rzFields))
    End Function

    ''' <summary>
    ''' "" when the expression is well formed and names only fields of rzFieldDefs, date
    ''' symbolics, attributes and the [OVERRIDES_...] markers of an override of the parent's
    ''' expression (which the owner replaces before evaluating); otherwise what is wrong.
    ''' </summary>
    Public Function Validate(ByVal rstrExpression As String, ByVal rzFieldDefs As FieldDefCollection) As String
        If String.IsNullOrWhiteSpace(rstrExpression) Then Return ""
        Dim lzNode As Node
        Try
            ' Parsing alone catches syntax errors and bad function names or argument counts,
            ' because FunctionNode checks those while the tree is built.
            lzNode = GetParsed(rstrExpression)
        Catch ex As FormatException
            Return ex.Message
        End Try
        ' References come from the whole tree, including both branches of an IF and every AND/OR
        ' argument, even those that evaluation would skip. Only the first unknown reference is
        ' reported.
        For Each lstrReference As String In lzNode.References
            If lstrReference.StartsWith("FLD:", StringComparison.OrdinalIgnoreCase) Then
                If rzFieldDefs Is Nothing OrElse rzFieldDefs(lstrReference) Is Nothing Then Return "Unknown field [" & lstrReference & "] in expression"
            ElseIf Not CQLDates.IsSymbolic(lstrReference) AndAlso Not (lstrReference.StartsWith("$") AndAlso lstrReference.EndsWith("$")) AndAlso
                   Not lstrReference.StartsWith("OVERRIDES_", StringComparison.OrdinalIgnoreCase) Then
                Return "Unknown reference [" & lstrReference & "] in expression"
            End If
        Next
        Return ""
    End Function

    Private Function GetParsed(ByVal rstrExpression As String) As Node
        Dim lzNode As Node = Nothing
        If Not mzParsed.TryGetValue(rstrExpression, lzNode) Then
            lzNode = New Parser(rstrExpression).ParseAll
            mzParsed(rstrExpression) = lzNode
        End If
        Return lzNode
    End Function

    ''' <summary>
    ''' The text a bracketed reference stands for: a field's value, a date, an attribute.
    ''' </summary>
    Private Function ResolveReference(ByVal rstrReference As String, ByVal rzFields As FieldDataCollection) As String
        ' A field missing from the collection, or a null collection, reads as "", just like a
        ' blank field.
        If rstrReference.StartsWith("FLD:", StringComparison.OrdinalIgnoreCase) Then
            Return If(rzFields Is Nothing, "", rzFields.GetValue(rstrReference))
        End If
        ' Date symbolics are tried before attributes, so an attribute whose name is also a date
        ' symbolic is never reached. Resolve returning Nothing means the reference is not a date.
        Dim lstrDate As String = CQLDates.Resolve(rstrReference, DateTime.Now, mzCalendar, True)
        If lstrDate IsNot Nothing Then Return lstrDate
        ' Attributes are checked before the user, so an attribute named $$MYUSERID$$ overrides
        ' mzUser.
        If mzAttributes IsNot Nothing AndAlso mzAttributes.Exists(rstrReference) Then Return mzAttributes(rstrReference)
        If mzUser IsNot Nothing AndAlso String.Equals(rstrReference, "$$MYUSERID$$", StringComparison.OrdinalIgnoreCase) Then Return mzUser.ObjectID
        If mzUser IsNot Nothing AndAlso String.Equals(rstrReference, "$$MYNAME$$", StringComparison.OrdinalIgnoreCase) Then Return mzUser.FullName
        ' Unknown references evaluate to "" rather than failing; only Validate reports them.
        Return ""
    End Function

    Private Shared Function ToBoolean(ByVal rstrValue As String) As Boolean
        Dim ldbl As Double
        If Double.TryParse(rstrValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ldbl) Then Return ldbl <> 0
        Return String.Equals(rstrValue, "True", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A blank value counts as 0, so an empty field in [FLD:A] + 1 gives "1". Invariant Float style
    ''' rejects thousands separators, so "1,000" throws.
    ''' </summary>
    Private Shared Function ToNumber(ByVal rstrValue As String) As Double
        Dim ldbl As Double
        If String.IsNullOrEmpty(rstrValue) Then Return 0
        If Double.TryParse(rstrValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, ldbl) Then Return ldbl
        Throw New FormatException("'" & rstrValue & "' is not a number")
    End Function

    ''' <summary>
    ''' Results use invariant form, e.g. 2.5 gives "2.5" whatever the user's culture. Division by
    ''' zero does not throw; it yields infinity, as Double arithmetic does.
    ''' </summary>
    Private Shared Function FromNumber(ByVal rdblValue As Double) As String
        Return rdblValue.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function FromBoolean(ByVal rblnValue As Boolean) As String
        ' These spellings match the TRUE/FALSE literals the parser produces and the text ToBoolean
        ' accepts.
        Return If(rblnValue, "True", "False")
    End Function
#End Region

#Region "Expression tree"
    Private MustInherit Class Node
        Public MustOverride Function Evaluate(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFields As FieldDataCollection) As String
        ''' <summary>
        ''' Nodes without bracketed references, such as literals, report none; Validate walks this
        ''' to find every reference in the tree.
        ''' </summary>
        Public Overridable Function References() As IEnumerable(Of String)
            Return New String() {}
        End Function
    End Class

    Private Class LiteralNode
        Inherits Node
        Private ReadOnly mstrValue As String
        Public Sub New(ByVal rstrValue As String)
            mstrValue = rstrValue
        End Sub
        ''' <summary>
        ''' Literal text is returned as written. A numeric literal is only checked as a number when
        ''' arithmetic calls ToNumber on it.
        ''' </summary>
        Public Overrides Function Evaluate(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFields As FieldDataCollection) As String
            Return mstrValue
        End Function
    End Class

    Private Class ReferenceNode
        Inherits Node
        Private ReadOnly mstrReference As String
        Public Sub New(ByVal rstrReference As String)
            mstrReference = rstrReference
        End Sub
        Public Overrides Function Evaluate(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFields As FieldDataCollection) As String
            ' Resolution happens on every evaluation, so a cached tree still sees the current
            ' field values and the current time.
            Return rzEvaluator.ResolveReference(mstrReference, rzFields)
        End Function
        Public Overrides Function References() As IEnumerable(Of String)
            Return New String() {mstrReference}
        End Function
    End Class

    Private Class OperatorNode
        Inherits Node
        Private ReadOnly mstrOperator As String
        Private ReadOnly mzLeft, mzRight As Node
        Public Sub New(ByVal rstrOperator As String, ByVal rzLeft As Node, ByVal rzRight As Node)
            mstrOperator = rstrOperator
            mzLeft = rzLeft
            mzRight = rzRight
        End Sub
        Public Overrides Function Evaluate(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFields As FieldDataCollection) As String
            ' Both sides are always evaluated, even for comparisons, so an error on either side
            ' surfaces.
            Dim lstrLeft As String = mzLeft.Evaluate(rzEvaluator, rzFields)
            Dim lstrRight As String = mzRight.Evaluate(rzEvaluator, rzFields)
            Select Case mstrOperator
                Case "=" : Return FromBoolean(QueryValueComparer.Compare(lstrLeft, lstrRight) = 0)
                Case "<>" : Return FromBoolean(QueryValueComparer.Compare(lstrLeft, lstrRight) <> 0)
                Case "<" : Return FromBoolean(QueryValueComparer.Compare(lstrLeft, lstrRight) < 0)
                Case ">" : Return FromBoolean(QueryValueComparer.Compare(lstrLeft, lstrRight) > 0)
                Case "<=" : Return FromBoolean(QueryValueComparer.Compare(lstrLeft, lstrRight) <= 0)
                Case ">=" : Return FromBoolean(QueryValueComparer.Compare(lstrLeft, lstrRight) >= 0)
                ' Example: "2" & "3" gives "23", while "2" + "3" gives "5".
                Case "&" : Return lstrLeft & lstrRight
                Case "+" : Return FromNumber(ToNumber(lstrLeft) + ToNumber(lstrRight))
                Case "-" : Return FromNumber(ToNumber(lstrLeft) - ToNumber(lstrRight))
                Case "*" : Return FromNumber(ToNumber(lstrLeft) * ToNumber(lstrRight))
                ' Only "/" reaches here, since the parser builds OperatorNode only with the
                ' operators listed above.
                Case Else : Return FromNumber(ToNumber(lstrLeft) / ToNumber(lstrRight))
            End Select
        End Function
        Public Overrides Function References() As IEnumerable(Of String)
            Return mzLeft.References.Concat(mzRight.References)
        End Function
    End Class

    Private Class FunctionNode
        Inherits Node
        Private ReadOnly mstrName As String
        Private ReadOnly mzArguments As List(Of Node)
        Public Sub New(ByVal rstrName As String, ByVal rzArguments As List(Of Node), ByVal rintPosition As Integer)
            ' Upper-casing makes function names case-insensitive, e.g. and(...) works like
            ' AND(...).
            mstrName = rstrName.ToUpperInvariant
            mzArguments = rzArguments
            Dim lintMin, lintMax As Integer
            Select Case mstrName
                ' Arity is fixed at parse time, so a wrong argument count shows up in Validate,
                ' not first at evaluation. Because every minimum is 1 or more, an empty call such
                ' as TRIM() always fails.
                Case "AND", "OR", "CONCATENATE" : lintMin = 1 : lintMax = Integer.MaxValue
                Case "NOT", "ISBLANK", "LEN", "UPPER", "LOWER", "TRIM" : lintMin = 1 : lintMax = 1
                Case "LEFT", "RIGHT" : lintMin = 2 : lintMax = 2
                Case "IF", "MID" : lintMin = 3 : lintMax = 3
                Case Else : Throw New FormatException("Unknown function " & rstrName & " at position " & (rintPosition + 1))
            End Select
            If rzArguments.Count < lintMin OrElse rzArguments.Count > lintMax Then Throw New FormatException("Wrong number of arguments for " & mstrName & " at position " & (rintPosition + 1))
        End Sub
        Public Overrides Function Evaluate(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFields As FieldDataCollection) As String
            ' Arguments are evaluated lazily through lzArg, so only the ones a case reads are
            ' evaluated.
            Dim lzArg As Func(Of Integer, String) = Function(i) mzArguments(i).Evaluate(rzEvaluator, rzFields)
            Select Case mstrName
                ' All and Any stop early: AND stops at the first false argument and OR at the
                ' first true one, so later arguments are not evaluated.
                Case "AND" : Return FromBoolean(mzArguments.All(Function(lzNode) ToBoolean(lzNode.Evaluate(rzEvaluator, rzFields))))
                Case "OR" : Return FromBoolean(mzArguments.Any(Function(lzNode) ToBoolean(lzNode.Evaluate(rzEvaluator, rzFields))))
                Case "NOT" : Return FromBoolean(Not ToBoolean(lzArg(0)))
                ' Only the chosen branch is evaluated: IF(TRUE, 'a', 1/'x') gives "a" without
                ' raising the number error.
                Case "IF" : Return If(ToBoolean(lzArg(0)), lzArg(1), lzArg(2))
                ' Whitespace-only text counts as blank.
                Case "ISBLANK" : Return FromBoolean(lzArg(0).Trim = "")
                Case "LEN" : Return FromNumber(lzArg(0).Length)
                Case "UPPER" : Return lzArg(0).ToUpperInvariant
                Case "LOWER" : Return lzArg(0).ToLowerInvariant
                Case "TRIM" : Return lzArg(0).Trim
                ' The count is clamped to the length: LEFT('pear', 10) gives "pear". CInt rounds
                ' halves to even, so LEFT('pear', 2.5) takes 2 characters, "pe".
                Case "LEFT" : Dim lstr As String = lzArg(0) : Return lstr.Substring(0, Math.Min(lstr.Length, CInt(ToNumber(lzArg(1)))))
                ' The count is clamped the same way: RIGHT('pear', 2) starts at 4 - 2 = 2 and
                ' gives "ar".
                Case "RIGHT" : Dim lstr As String = lzArg(0) : Dim lintN As Integer = Math.Min(lstr.Length, CInt(ToNumber(lzArg(1)))) : Return lstr.Substring(lstr.Length - lintN)
                Case "MID"
                    Dim lstr As String = lzArg(0)
                    ' The start is 1-based and anything below 1 is treated as 1. MID('pear', 2, 2)
                    ' gives start index 1 and length min(3, 2) = 2, which is "ea".
                    Dim lintStart As Integer = Math.Max(CInt(ToNumber(lzArg(1))) - 1, 0)
                    If lintStart >= lstr.Length Then Return ""
                    Return lstr.Substring(lintStart, Math.Min(lstr.Length - lintStart, CInt(ToNumber(lzArg(2)))))
                ' Only CONCATENATE reaches here, since the constructor rejects every other name.
                Case Else : Return String.Concat(mzArguments.Select(Function(lzNode) lzNode.Evaluate(rzEvaluator, rzFields)))
            End Select
        End Function
        Public Overrides Function References() As IEnumerable(Of String)
            Return mzArguments.SelectMany(Function(lzNode) lzNode.References)
        End Function
    End Class

    Private Class NegateNode
        Inherits Node
        Private ReadOnly mzOperand As Node
        Public Sub New(ByVal rzOperand As Node)
            mzOperand = rzOperand
        End Sub
        Public Overrides Function Evaluate(ByVal rzEvaluator As ExpressionEvaluator, ByVal rzFields As FieldDataCollection) As String
            ' Binds tighter than * and /, so -2 * 3 is (-2) * 3. A blank operand becomes 0.
            Return FromNumber(-ToNumber(mzOperand.Evaluate(rzEvaluator, rzFields)))
        End Function
        Public Overrides Function References() As IEnumerable(Of String)
            Return mzOperand.References
        End Function
    End Class
#End Region

#Region "Parser"
    ''' <summary>
    ''' comparison := concat [(= | &lt;&gt; | &lt; | &gt; | &lt;= | &gt;=) concat];
    ''' concat := sum (&amp; sum)*; sum := product ((+|-) product)*; product := unary ((*|/) unary)*;
    ''' unary := - unary | primary; primary := literal | [reference] | name(args) | (comparison).
    ''' </summary>
    Private Class Parser
        Private ReadOnly mstrText As String
        ''' <summary>
        ''' Cursor shared by every Parse method. Each one leaves it just past the text it consumed,
        ''' which is how the recursive descent passes its position along.
        ''' </summary>
        Private mintPos As Integer

        Public Sub New(ByVal rstrText As String)
            mstrText = rstrText
        End Sub

        Public Function ParseAll() As Node
            ' After the top comparison, any text left is an error. So 'a = b = c' fails at the
            ' second "=" because comparisons do not chain.
            Dim lzNode As Node = ParseComparison()
            SkipSpace()
            If mintPos < mstrText.Length Then Throw Fail("Unexpected '" & mstrText(mintPos) & "'")
            Return lzNode
        End Function

        Private Function Fail(ByVal rstrMessage As String) As FormatException
            ' mintPos is 0-based, so the message reports mintPos + 1. It points at where parsing
            ' stopped, not necessarily where the mistake starts.
            Return New FormatException(rstrMessage & " at position " & (mintPos + 1) & " of expression " & mstrText)
        End Function

        Private Sub SkipSpace()
            While mintPos < mstrText.Length AndAlso Char.IsWhiteSpace(mstrText(mintPos))
                mintPos += 1
            End While
        End Sub

        Private Function TakeOperator(ByVal ParamArray rstrOperators() As String) As String
            SkipSpace()
            ' The order of operators matters: the two-character forms must be tried before "<",
            ' ">" and "=". Otherwise "<=" would be taken as "<" and the "=" that follows would
            ' then fail.
            For Each lstrOperator As String In rstrOperators
                If String.CompareOrdinal(mstrText, mintPos, lstrOperator, 0, lstrOperator.Length) = 0 Then
                    mintPos += lstrOperator.Length
                    Return lstrOperator
                End If
            Next
            ' Nothing means no operator was consumed and the cursor stays after any skipped
            ' whitespace.
            Return Nothing
        End Function

        Private Function ParseComparison() As Node
            Dim lzLeft As Node = ParseConcat()
            Dim lstrOperator As String = TakeOperator("<>", "<=", ">=", "=", "<", ">")
            If lstrOperator Is Nothing Then Return lzLeft
            ' At most one comparison per level; parentheses allow more, e.g. (a = b) = TRUE.
            Return New OperatorNode(lstrOperator, lzLeft, ParseConcat())
        End Function

        Private Function ParseConcat() As Node
            Dim lzNode As Node = ParseSum()
            While TakeOperator("&") IsNot Nothing
                ' The loop builds a left-leaning tree, so a & b & c is (a & b) & c.
                lzNode = New OperatorNode("&", lzNode, ParseSum())
            End While
            Return lzNode
        End Function

        Private Function ParseSum() As Node
            Dim lzNode As Node = ParseProduct()
            Do
                Dim lstrOperator As String = TakeOperator("+", "-")
                If lstrOperator Is Nothing Then Return lzNode
                ' Left-associative: 10 - 2 - 3 is (10 - 2) - 3 = 5. A following "-" is handled by
                ' ParseUnary, so 3 - -2 gives 5.
                lzNode = New OperatorNode(lstrOperator, lzNode, ParseProduct())
            Loop
        End Function

        Private Function ParseProduct() As Node
            Dim lzNode As Node = ParseUnary()
            Do
                Dim lstrOperator As String = TakeOperator("*", "/")
                If lstrOperator Is Nothing Then Return lzNode
                lzNode = New OperatorNode(lstrOperator, lzNode, ParseUnary())
            Loop
        End Function

        Private Function ParseUnary() As Node
            ' Recursion allows repeated signs: --4 is 4.
            If TakeOperator("-") IsNot Nothing Then Return New NegateNode(ParseUnary())
            Return ParsePrimary()
        End Function

        Private Function ParsePrimary() As Node
            SkipSpace()
            If mintPos >= mstrText.Length Then Throw Fail("Expression ends too early")
            Dim lchr As Char = mstrText(mintPos)
            If lchr = "("c Then
                mintPos += 1
                Dim lzNode As Node = ParseComparison()
                ' TakeOperator skips whitespace first, so "( a )" is accepted.
                If TakeOperator(")") Is Nothing Then Throw Fail("Expected ')'")
                Return lzNode
            ElseIf lchr = "["c Then
                ' Brackets do not nest; the first "]" ends the reference and the text inside is
                ' trimmed.
                Dim lintEnd As Integer = mstrText.IndexOf("]"c, mintPos)
                If lintEnd < 0 Then Throw Fail("'[' has no closing ']'")
                Dim lstrReference As String = mstrText.Substring(mintPos + 1, lintEnd - mintPos - 1).Trim
                mintPos = lintEnd + 1
                Return New ReferenceNode(lstrReference)
            ElseIf lchr = "'"c OrElse lchr = """"c Then
                ' There is no escape: the string ends at the next quote of the same kind, so a
                ' single quote can only appear inside double quotes, e.g. "it's".
                Dim lintEnd As Integer = mstrText.IndexOf(lchr, mintPos + 1)
                If lintEnd < 0 Then Throw Fail("String has no closing quote")
                Dim lstrValue As String = mstrText.Substring(mintPos + 1, lintEnd - mintPos - 1)
                mintPos = lintEnd + 1
                Return New LiteralNode(lstrValue)
            ElseIf Char.IsDigit(lchr) OrElse lchr = "."c Then
                Dim lintStart As Integer = mintPos
                While mintPos < mstrText.Length AndAlso (Char.IsDigit(mstrText(mintPos)) OrElse mstrText(mintPos) = "."c)
                    mintPos += 1
                End While
                Return New LiteralNode(mstrText.Substring(lintStart, mintPos - lintStart))
            ElseIf Char.IsLetter(lchr) Then
                Dim lintStart As Integer = mintPos
                While mintPos < mstrText.Length AndAlso (Char.IsLetterOrDigit(mstrText(mintPos)) OrElse mstrText(mintPos) = "_"c)
                    mintPos += 1
                End While
                Dim lstrName As String = mstrText.Substring(lintStart, mintPos - lintStart)
                ' TRUE and FALSE in any case become the same text FromBoolean produces.
                If String.Equals(lstrName, "TRUE", StringComparison.OrdinalIgnoreCase) Then Return New LiteralNode("True")
                If String.Equals(lstrName, "FALSE", StringComparison.OrdinalIgnoreCase) Then Return New LiteralNode("False")
                ' Any other name must be a function call; whitespace is allowed before "(".
                If TakeOperator("(") Is Nothing Then Throw Fail("Expected '(' after " & lstrName)
                Dim lzArguments As New List(Of Node)
                ' An immediate ")" leaves the list empty; the FunctionNode constructor then
                ' rejects it.
                If TakeOperator(")") Is Nothing Then
                    Do
                        lzArguments.Add(ParseComparison())
                    Loop While TakeOperator(",") IsNot Nothing
                    If TakeOperator(")") Is Nothing Then Throw Fail("Expected ')' to close " & lstrName)
                End If
                ' lintStart is the 0-based start of the name, so arity errors point at the
                ' function, not at its closing bracket.
                Return New FunctionNode(lstrName, lzArguments, lintStart)
            End If
            Throw Fail("Unexpected '" & lchr & "'")
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Lets go of the parsed expressions. The evaluator stays usable (the display keeps it after its
    ''' Using block ends) and parses again as needed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the cache is cleared; calendar, user and attributes are kept, so later calls work
        ' as before.
        mzParsed.Clear()
    End Sub

End Class
