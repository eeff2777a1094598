Imports ZalvaRen.Cimera.Common

''' <summary>
''' Runs a full-text search window. The typed query, with any search-within text in front of it, is
''' rewritten by the nested resolver into the index's own syntax: keyword(value) pairs for type,
''' bucket, status and labelled fields become prefixed object-ID terms looked up in the session
''' cache. Search stores the resolved string and the page size, then DisplayPage asks the session's
''' full-text index for one page and renders it as HTML, through a report template, into the results
''' browser. Links in that HTML are DATA: URLs that come back through RequestData. It pages through
''' results, opens items, links or attachments, or shows an attachment preview in a second panel
''' that is added to and removed from the form's controls. The resolved query, current page and page
''' size are form state shared by all these paths, so paging and previews reuse whatever the last
''' Search stored.
''' </summary>
Public Class Form_FullTextQuery

#Region "Constructor"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Turns a user query into index query text in a single pass over its characters. Each query
    ''' needs a fresh instance, because mzType is set when a TYPE(...) term resolves and then stays
    ''' set. From then on it narrows field and status lookups, and a second TYPE term in the same
    ''' instance is rejected. Every lookup failure is raised as KeywordParseException.
    ''' </summary>
    Private Class FullTextSearchKeywordResolver

        ''' <summary>
        ''' Only stores the text; nothing is parsed until Resolve is called.
        ''' </summary>
        Public Sub New(ByVal rstrQueryString As String)
            mstrQueryString = rstrQueryString
        End Sub

        ''' <summary>
        ''' Works as a small state machine. Bare words are copied to the result, and each
        ''' word(value) pair is replaced by the text ResolveFieldRef returns. Quoted text and
        ''' square-bracketed text are copied without being split. For example, TYPE(problem) bl*
        ''' becomes the TYPE prefix and resolved type ID, a space, then bl*.
        ''' </summary>
        Public Function Resolve() As String
            Dim lstrResult As String = ""
            Dim lstrKeyword As String = ""
            Dim lstrFieldRefKeyword As String = ""
            Dim lbFieldRefKeyword As Boolean = False
            Dim lbInQuotedString As Boolean = False
            Dim lbInStringInSquareBrackets As Boolean = False

            ' Each character is checked in priority order: quote and bracket characters first,
            ' then copy-through while inside either, then the rules for spaces and parentheses.
            For Each lChar As Char In mstrQueryString.ToCharArray

                ' Double quotes toggle the quoted state and are kept in the output, so spaces or
                ' parentheses inside "..." are neither word breaks nor field references. Single
                ' quotes get no special handling.
                If lChar = """"c Then
                    ' Detect Quoted strings
                    ' (To handle magic value checking for text fields)

                    If lbInQuotedString Then
                        lbInQuotedString = False
                    Else
                        lbInQuotedString = True
                    End If
                    lstrKeyword &= """"
                ElseIf lChar = "["c Then
                    ' Detect string in Square brackets
                    ' (to support a field name with embedded spaces)
                    If Not lbInStringInSquareBrackets Then
                        lbInStringInSquareBrackets = True
                    End If
                    ' The brackets stay in the keyword. When it is used as a field name,
                    ' SimplifyFieldName strips them, so [My Field](x) matches a field labelled My
                    ' Field.
                    lstrKeyword &= "["
                ElseIf lChar = "]"c Then
                    ' End of string in Square brackets
                    If lbInStringInSquareBrackets Then
                        lbInStringInSquareBrackets = False
                    End If
                    lstrKeyword &= "]"
                ElseIf lbInQuotedString OrElse lbInStringInSquareBrackets Then
                    ' Inside a quoted string or a string in Square brackets so copy anything through
                    lstrKeyword &= lChar
                Else
                    ' Not inside a quoted string
                    Select Case lChar
                        Case " "c
                            ' Inside a field reference, spaces belong to the value, so
                            ' title(genuine channels) passes "genuine channels" as one value.
                            If lbFieldRefKeyword Then
                                ' Add to field ref keyword unless
                                ' a space for end of a field ref
                                lstrKeyword &= lChar
                            Else
                                ' Outside a field reference, a space ends a bare word, which goes
                                ' to the result unchanged followed by one space. Repeated spaces
                                ' each add a space after an empty word.
                                lstrResult &= lstrKeyword & " "
                                lstrKeyword = ""
                            End If
                        Case "("c
                            ' A ( straight after a word starts a field reference using that word
                            ' as the name. With no word before it, as at the start or after a
                            ' space, it is grouping text and is copied. That is why (green OR
                            ' orange) passes through, and why title (x), with a space, is not a
                            ' field reference.
                            If lstrKeyword <> "" Then
                                lstrFieldRefKeyword = lstrKeyword
                                lstrKeyword = ""
                                lbFieldRefKeyword = True
                            Else
                                lstrKeyword &= "("
                            End If
                        Case ")"c
                            If lbFieldRefKeyword Then
                                ' The whole name(value) text is replaced by the resolved term. No
                                ' separator is added here; the next space character supplies one.
                                lstrResult &= ResolveFieldRef(lstrFieldRefKeyword, lstrKeyword)
                                lbFieldRefKeyword = False
                                lstrKeyword = ""
                            Else
                                ' A ) with no open field reference closes a grouping and is copied
                                ' as text.
                                lstrKeyword &= ")"
                            End If
                        Case Else
                            lstrKeyword &= lChar
                    End Select
                End If
            Next

            ' Flushes the last bare word. If the input ends inside an unclosed field reference,
            ' the collected value is appended as a bare word and the name is dropped, so
            ' title(green gives green.
            If lstrKeyword <> "" Then
                lstrResult &= lstrKeyword
            End If

            Return lstrResult
        End Function

        ''' <summary>
        ''' The value is trimmed and the name is matched case-insensitively. TYPE, BUCKET and STATUS
        ''' are checked before any field lookup, so a field whose label simplifies to one of those
        ''' words can't be reached by that name.
        ''' </summary>
        Private Function ResolveFieldRef(ByVal rstrKeyword As String,
                                         ByVal rstrValue As String) As String
            Dim lstrResult As String
            Dim lzFieldDef As FieldDef

            rstrValue = rstrValue.Trim

            Select Case rstrKeyword.ToUpper
                Case "TYPE"
                    Return "O$CITYPE:" & ResolveFieldValue(FieldDef.FieldType.ItemTypeReference, rstrValue)
                Case "BUCKET"
                    Return "O$CIBUCKET:" & ResolveFieldValue(FieldDef.FieldType.BucketReference, rstrValue)
                Case "STATUS"
                    Return "O$CISTATUS:" & ResolveFieldValue(FieldDef.FieldType.StatusReference, rstrValue)
                Case Else
                    lzFieldDef = Nothing
                    ' With no Item Type in force, every cached type is searched. Finding the same
                    ' field ID in several types is accepted; finding different IDs raises an error
                    ' that asks for a type.
                    If mzType Is Nothing Then
                        Dim lintLoop As Integer

                        ' The cached type collection is indexed from 1 to Count.
                        For lintLoop = 1 To gzSession.Cache.CITypes.Count
                            Dim lzFieldDefCandidate As FieldDef = FindFieldInType(gzSession.Cache.CITypes(lintLoop), rstrKeyword)

                            If Not lzFieldDefCandidate Is Nothing Then
                                If Not lzFieldDef Is Nothing AndAlso lzFieldDef.ID <> lzFieldDefCandidate.ID Then
                                    Throw New KeywordParseException("Multiple fields with name '" & rstrKeyword & "' found. Try specifying an Item Type")
                                End If
                                lzFieldDef = lzFieldDefCandidate
                            End If
                        Next
                    Else
                        ' With a type already set by an earlier TYPE term, only that type is
                        ' searched. A field term written before TYPE in the query is still
                        ' resolved across all types.
                        lzFieldDef = FindFieldInType(mzType, rstrKeyword)
                    End If

                    If Not lzFieldDef Is Nothing Then
                        ' The term is the field ID without its first four characters, upper-cased,
                        ' then a colon and the value in parentheses. Values of non-reference field
                        ' types come back from ResolveFieldValue unchanged.
                        lstrResult = lzFieldDef.ID.Substring(4).ToUpper & ":" &
                                     "(" & ResolveFieldValue(lzFieldDef.Type, rstrValue) & ")"
                    Else
                        ' The message depends on whether a type was in force when the lookup
                        ' failed.
                        If mzType Is Nothing Then
                            Throw New KeywordParseException("Field '" & rstrKeyword & "' could not be found")
                        Else
                            Throw New KeywordParseException("Field '" & rstrKeyword & "' could not be found or is not applicable to the specified Item Type")
                        End If
                    End If
                    Return lstrResult
            End Select
        End Function

        ''' <summary>
        ''' Compares the simplified query name with the simplified label of each display item, first
        ''' in the CI list and then in the CIV list. Returns Nothing when no label matches.
        ''' </summary>
        Private Function FindFieldInType(ByVal rzType As ItemType,
                                         ByVal rstrFieldName As String) As FieldDef
            Dim lzFieldDef As FieldDef = Nothing
            Dim lstrSimpleCompareName As String = SimplifyFieldName(rstrFieldName)

            For Each lzDisplayItems As FormDisplayItem In rzType.CIDisplayItems
                If SimplifyFieldName(lzDisplayItems.LabelText) = lstrSimpleCompareName Then
                    ' Two labels that simplify to the same text but point to different field IDs
                    ' make the name ambiguous.
                    If Not lzFieldDef Is Nothing AndAlso lzFieldDef.ID <> lzDisplayItems.ObjectID Then
                        Throw New KeywordParseException("Multiple fields with name '" & rstrFieldName & "' found. Try specifying an Item Type")
                    End If
                    ' The field is taken from CIFields by the display item's ObjectID; the CIV
                    ' loop below uses CIVFields the same way.
                    lzFieldDef = rzType.CIFields(lzDisplayItems.ObjectID)
                End If
            Next

            ' This loop starts from whatever the CI loop found. A label matched in both lists with
            ' different IDs therefore raises an error, while a match with the same ID is replaced
            ' by the CIV field.
            For Each lzDisplayItems As FormDisplayItem In rzType.CIVDisplayItems
                If SimplifyFieldName(lzDisplayItems.LabelText) = lstrSimpleCompareName Then
                    If Not lzFieldDef Is Nothing AndAlso lzFieldDef.ID <> lzDisplayItems.ObjectID Then
                        Throw New KeywordParseException("Multiple fields with name '" & rstrFieldName & "' found. Try specifying an Item Type")
                    End If
                    lzFieldDef = rzType.CIVFields(lzDisplayItems.ObjectID)
                End If
            Next

            Return lzFieldDef
        End Function

        ''' <summary>
        ''' Upper-cases the text and keeps only A to Z. This is the rule the syntax help describes.
        ''' For example, "This is my description!" becomes THISISMYDESCRIPTION. "Field 2" and "Field
        ''' 3" both become FIELD, which FindFieldInType then reports as multiple fields when their
        ''' IDs differ.
        ''' </summary>
        Private Function SimplifyFieldName(ByVal rstrValue As String) As String
            Dim lstrUpper As String = rstrValue.ToUpper
            Dim lsbResult As New System.Text.StringBuilder

            For Each lChar As Char In lstrUpper.ToCharArray
                If lChar >= "A"c AndAlso lChar <= "Z"c Then
                    ' Retain A..Z
                    lsbResult.Append(lChar)
                End If
                ' Ignore any other characters
            Next

            Return lsbResult.ToString
        End Function

        ''' <summary>
        ''' For reference field types, maps the value to a prefix and the object ID without its
        ''' first four characters; a failed lookup throws. Any other field type falls through and
        ''' returns the value unchanged.
        ''' </summary>
        Private Function ResolveFieldValue(ByVal reFieldType As FieldDef.FieldType,
                                           ByVal rstrValue As String) As String
            Dim lzGroup As Group

            Select Case reFieldType
                Case FieldDef.FieldType.Group
                    lzGroup = FindMatchingGroup(rstrValue)
                    If Not lzGroup Is Nothing Then
                        ' Group terms use the GRP prefix with a backslash-escaped colon before the
                        ' shortened ID.
                        Return "GRP\:" & lzGroup.ObjectID.Substring(4)
                    Else
                        Throw New KeywordParseException("No Group matching name '" & rstrValue & "' found.")
                    End If
                Case FieldDef.FieldType.User
                    Dim lzUser As User = FindMatchingUser(rstrValue)
                    If Not lzUser Is Nothing Then
                        Return "USR\:" & lzUser.ObjectID.Substring(4)
                    Else
                        Throw New KeywordParseException("No User matching name or userid '" & rstrValue & "' found.")
                    End If
                Case FieldDef.FieldType.LinkTypeUser
                    ' A group is tried before a user, so a group whose name equals a user's full
                    ' name or userid wins.
                    lzGroup = FindMatchingGroup(rstrValue)
                    If Not lzGroup Is Nothing Then
                        Return "GRP\:" & lzGroup.ObjectID.Substring(4)
                    Else
                        Dim lzUser As User = FindMatchingUser(rstrValue)
                        If Not lzUser Is Nothing Then
                            Return "USR\:" & lzUser.ObjectID.Substring(4)
                        Else
                            Throw New KeywordParseException("No Group or User matching name or userid '" & rstrValue & "' found.")
                        End If
                    End If
                Case FieldDef.FieldType.BucketReference
                    Dim lzBucket As Bucket = FindMatchingBucket(rstrValue)
                    If Not lzBucket Is Nothing Then
                        Return "BKT\:" & lzBucket.ObjectID.Substring(4)
                    Else
                        Throw New KeywordParseException("No Bucket matching name '" & rstrValue & "' found.")
                    End If
                Case FieldDef.FieldType.StatusReference
                    Dim lzStatus As Status = FindMatchingStatus(rstrValue)
                    If Not lzStatus Is Nothing Then
                        Return "STA\:" & lzStatus.ObjectID.Substring(4)
                    Else
                        If mzType Is Nothing Then
                            Throw New KeywordParseException("No Status matching name '" & rstrValue & "' found.")
                        Else
                            Throw New KeywordParseException("No Status matching name '" & rstrValue & "' found or is not applicable to the specified Item Type")
                        End If
                    End If
                Case FieldDef.FieldType.ItemTypeReference
                    ' Only one TYPE term is allowed per resolver, because the first one fixes
                    ' mzType.
                    If Not mzType Is Nothing Then
                        Throw New KeywordParseException("You may only specify one Item Type in a query string.")
                    End If

                    Dim lzType As ItemType = FindMatchingType(rstrValue)
                    If Not lzType Is Nothing Then
                        ' Setting mzType here is a side effect: it narrows every later field and
                        ' status lookup in this query.
                        mzType = lzType
                        Return "TYP\:" & lzType.ObjectID.Substring(4)
                    Else
                        Throw New KeywordParseException("No Item Type matching name '" & rstrValue & "' found.")
                    End If

            End Select

            ' Values of all other field types go to the index as typed.
            Return rstrValue
        End Function

        ''' <summary>
        ''' Case-insensitive exact name match; the first matching cached group is returned, and
        ''' duplicates are not checked.
        ''' </summary>
        Private Function FindMatchingGroup(ByVal rstrGroupName As String) As Group
            Dim lstrGroupName As String = rstrGroupName.ToUpper

            For Each lzGroup As Group In gzSession.Cache.Groups
                If lzGroup.Name.ToUpper = lstrGroupName Then
                    Return lzGroup
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Matches either the full name or the userid, case-insensitively; the first matching user
        ''' wins.
        ''' </summary>
        Private Function FindMatchingUser(ByVal rstrUserName As String) As User
            Dim lstrUserName As String = rstrUserName.ToUpper

            For Each lzUser As User In gzSession.Cache.Users
                If lzUser.FullName.ToUpper = lstrUserName OrElse
                   lzUser.Userid.ToUpper = lstrUserName Then
                    Return lzUser
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns on the first case-insensitive name match. If that type can't be created, an
        ''' error is raised even when a later type with the same name could be.
        ''' </summary>
        Private Function FindMatchingType(ByVal rstrTypeName As String) As ItemType
            Dim lstrTypeName As String = rstrTypeName.ToUpper

            For lintLoop As Integer = 1 To gzSession.Cache.CITypes.Count
                Dim lzType As ItemType = gzSession.Cache.CITypes(lintLoop)
                If lzType.Name.ToUpper = lstrTypeName Then
                    If Not lzType.IsCreatable Then
                        Throw New KeywordParseException("Item Type '" & lzType.Name & "' is not creatable. You must specify a creatable Item Type")
                    End If
                    Return lzType
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' First case-insensitive name match, with no check for duplicate bucket names.
        ''' </summary>
        Private Function FindMatchingBucket(ByVal rstrBucketName As String) As Bucket
            Dim lstrBucketName As String = rstrBucketName.ToUpper

            For Each lzBucket As Bucket In gzSession.Cache.Buckets
                If lzBucket.Name.ToUpper = lstrBucketName Then
                    Return lzBucket
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Looks in the statuses of the chosen type's lifecycle when a type is set, otherwise in
        ''' every cached status. Any second match by name raises an error instead of picking one.
        ''' </summary>
        Private Function FindMatchingStatus(ByVal rstrStatusName As String) As Status
            Dim lstrStatusName As String = rstrStatusName.ToUpper
            Dim lzLifecycleStatuses As StatusCollection

            If mzType Is Nothing Then
                lzLifecycleStatuses = gzSession.Cache.Statuses
            Else
                lzLifecycleStatuses = mzType.GetStatusesInLifecycle(gzSession.Cache)
            End If

            Dim lzStatus As Status = Nothing
            For Each lzStatusCandidate As Status In lzLifecycleStatuses
                If lzStatusCandidate.Name.ToUpper = lstrStatusName Then
                    If Not lzStatus Is Nothing Then
                        Throw New KeywordParseException("Multiple Statuses with name '" & rstrStatusName & "' found. Try specifying an Item Type")
                    End If
                    lzStatus = lzStatusCandidate
                End If
            Next

            If Not lzStatus Is Nothing Then
                Return lzStatus
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' The only exception type ResolveQueryString turns into an "Invalid Query" message. Any
        ''' other exception reaches the calling event handler's error display.
        ''' </summary>
        Public Class KeywordParseException
            Inherits System.Exception

            Public Sub New(ByVal rstrMsg As String)
                MyBase.New(rstrMsg)
            End Sub
        End Class

        ''' <summary>
        ''' The full text to parse, including any search-within prefix.
        ''' </summary>
        Private mstrQueryString As String
        ''' <summary>
        ''' The Item Type chosen by a TYPE term; Nothing until one is resolved.
        ''' </summary>
        Private mzType As ItemType
    End Class

#Region "Public Methods"

    ''' <summary>
    ''' Opens the form modelessly and returns it, so the caller can keep the instance.
    ''' </summary>
    Public Shared Function Display() As Form_FullTextQuery
        Dim lzForm As New Form_FullTextQuery

        lzForm.Initialise()
        lzForm.Show()

        Return lzForm
    End Function

    ''' <summary>
    ''' Same as Display, but the given text is shown as a search-within restriction and placed in
    ''' front of every query.
    ''' </summary>
    Public Shared Function Display(ByVal rstrSearchWithin As String) As Form_FullTextQuery
        Dim lzForm As New Form_FullTextQuery

        lzForm.Initialise(rstrSearchWithin)
        lzForm.Show()

        Return lzForm
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' The query text sent to the index. Every Search sets it, and paging and attachment previews
    ''' reuse it; it is empty after a query that failed to resolve.
    ''' </summary>
    Private mstrResolvedQueryString As String

    ''' <summary>
    ''' Prepares the controls for a new form. The preview panel starts detached and with zero
    ''' height, so the first ShowPreviewWindow computes an even split.
    ''' </summary>
    Private Sub Initialise(Optional ByVal rstrSearchWithin As String = "")
        LoadLocationAndSize()

        ' Query history is kept under this settings key and capped at 50 entries.
        cboQueryString.SettingsID = "FullTextQuery_MRUItems"
        cboQueryString.MaxMRUItems = 50
        cboQueryString.Text = ""

        ' Restores the page-size index saved by cboResultsPerPage_ValueChanged; the first entry is
        ' the default.
        cboResultsPerPage.SelectedIndex = Settings_GetInteger("FullTextQuery_ResultsPerPage", 0)

        ClosePreviewWindow()
        pnlPreview.Height = 0
        cmdClose.Visible = True
        cmdClose.Location = cmdSearch.Location
        cmdClose.Height = 0

        ' With no search-within text, the panel is hidden and the label is left empty, so the
        ' resolver input starts with just a space.
        If rstrSearchWithin = "" Then
            pnlSearchWithin.Visible = False
            lblSearchWithin.Text = ""
        Else
            lblSearchWithin.Text = rstrSearchWithin
        End If
    End Sub

    Private Sub cboQueryString_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboQueryString.ValueChanged
        Try
            ' The search button is enabled only while the query has non-blank text.
            cmdSearch.Enabled = cboQueryString.Text.Trim <> ""
        Catch loException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(loException))
        End Try
    End Sub

    Private Sub cboQueryString_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboQueryString.KeyUp
        Try
            ' Enter runs Search directly, without going through the search button.
            If e.KeyCode = Keys.Enter Then
                Search()
            End If
        Catch loException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(loException))
        End Try
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Try
            Search()

        Catch loException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(loException))
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new resolver from the search-within text, a space and the typed query. A parse
    ''' error is shown to the user and turned into an empty string, which Search treats as "do
    ''' nothing".
    ''' </summary>
    Private Function ResolveQueryString() As String
        Dim lzParser As New FullTextSearchKeywordResolver(lblSearchWithin.Text & " " & cboQueryString.Text)
        Dim lstrResult As String

        Try
            lstrResult = lzParser.Resolve
        Catch loException As FullTextSearchKeywordResolver.KeywordParseException
            MsgBox("Could not parse query: " & loException.Message, , "Invalid Query")
            lstrResult = ""
        End Try

        Return lstrResult
    End Function

    ''' <summary>
    ''' The page size is read only here, so changing the combo affects paging from the next Search
    ''' on. The query is added to the history only after it resolves.
    ''' </summary>
    Private Sub Search()
        mstrResolvedQueryString = ResolveQueryString()
        If mstrResolvedQueryString <> "" Then
            mintResultsPerPage = CInt(cboResultsPerPage.SelectedItem.DataValue)
            cboQueryString.AddCurrentTextToList()
            DisplayPage(1)
        End If
    End Sub

    Private mintPageNumber As Integer
    ''' <summary>
    ''' The page now shown. It drives the result numbers in the header, the navigation window and
    ''' the Previous/Next requests.
    ''' </summary>
    Private mintCurrentPage As Integer

    ''' <summary>
    ''' Fetches one page from the index and renders it.
    ''' </summary>
    Public Sub DisplayPage(ByVal rintPageNumber As Integer)
        Dim lzPage As IndexQueryPage = Nothing
        Dim lzErrorInfo As New ErrorInfo
        Dim lintErrorReturn As Integer

        ' The skip count is (page - 1) * page size. For example, page 3 at 20 per page skips 40
        ' hits and asks for 20.
        lintErrorReturn = gzSession.QueryFullTextIndex(mstrResolvedQueryString,
                                                       (rintPageNumber - 1) * mintResultsPerPage,
                                                       mintResultsPerPage,
                                                       lzPage,
                                                       lzErrorInfo)
        ' Any non-zero return shows the error info. Values 1 to 4 still continue rendering;
        ' anything above 4 stops here.
        If lintErrorReturn > 0 Then
            Form_ErrorDisplay.Display(lzErrorInfo)
            If lintErrorReturn > 4 Then
                Exit Sub
            End If
        End If

        ' Set before rendering, because the HTML overload reads it for numbering and navigation.
        mintCurrentPage = rintPageNumber

        ' Page data is in buffer ready to display so clear the screen
        DisplayPage(lzPage)
        ClosePreviewWindow()

        ' Focus moves to the results only when a page came back.
        If Not lzPage Is Nothing Then
            ResultsBrowser.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds the page body as HTML, wraps it with the full-text search template and shows it in
    ''' the results browser. A Nothing page gives the "did not match" text.
    ''' </summary>
    Public Sub DisplayPage(ByVal rzPage As IndexQueryPage)
        Dim lsbPage As New System.Text.StringBuilder
        Dim lintLoop As Integer

        ' BEGIN
        ' Stop right click which stops the context menu opening so that the form doesn't show the standard context menu.
        ' This oncontextmenu has been added to the body tag of each of the html pages.
        lsbPage.Append("<script>")
        lsbPage.Append("document.oncontextmenu=new Function(""return false"")")
        lsbPage.Append("</script>")
        ' END

        If rzPage Is Nothing Then
            lsbPage.Append("<br><p class=NothingFound>Your search - <strong>")
            ' The query text is HTML-encoded because it is shown inside the page markup.
            lsbPage.Append(System.Net.WebUtility.HtmlEncode(cboQueryString.Text))
            lsbPage.Append("</strong> - did not match any items, links or attachments</p>")
        Else
            lsbPage.Append("<table width=100%><tr><td class=PageHeader>Results <strong>")
            ' Numbering is one-based across pages. For example, page 2 at 20 per page with 18
            ' shown and 2 hidden results reads 21 - 40. Hidden results count in the upper number
            ' but get no entry below.
            lsbPage.Append((mintCurrentPage - 1) * mintResultsPerPage + 1)
            lsbPage.Append("</strong> - <strong>")
            lsbPage.Append((mintCurrentPage - 1) * mintResultsPerPage + rzPage.Results.Count + rzPage.HiddenResultsCount)
            lsbPage.Append("</strong> of <strong>")
            lsbPage.Append(rzPage.TotalHits)
            lsbPage.Append("</strong>")
            If rzPage.HiddenResultsCount > 0 Then
                lsbPage.Append(" (" & rzPage.HiddenResultsCount & " hidden)")
            End If
            lsbPage.Append(" for <strong>")
            lsbPage.Append(System.Net.WebUtility.HtmlEncode(cboQueryString.Text))
            lsbPage.Append("</strong>.</td></tr></table><br>")

            For Each lzResult As IndexQueryResult In rzPage.Results
                Dim lsbResult As New System.Text.StringBuilder
                Dim lstrObjectTypeID As String = ""
                Dim lstrObjectDisplayText As String = ""
                Dim lstrObjectID As String = ""
                Dim lzDisplayItems As FormDisplayItemCollection = Nothing
                Dim lstrItemPath As String = ""
                Dim lzFields As Object

                Select Case True
                    ' The result type chooses the CSS prefix, the display-item labels used for
                    ' field names and the header text.
                    Case TypeOf lzResult Is IndexQueryResult_Item
                        With CType(lzResult, IndexQueryResult_Item)
                            lstrObjectTypeID = "Item"
                            lstrObjectID = .ObjectID
                            Dim lzItemType As ItemType = gzSession.Cache.CITypes(.ItemType)

                            ' Object IDs starting with CIV use the type's CIV display items and
                            ' fields; all others use the CI ones.
                            If lzResult.ObjectID.StartsWith("CIV") Then
                                lzDisplayItems = lzItemType.CIVDisplayItems
                                lzFields = lzItemType.CIVFields
                            Else
                                lzDisplayItems = lzItemType.CIDisplayItems
                                lzFields = lzItemType.CIFields
                            End If

                            If .Path <> "" Then
                                Dim lzPathDisplay As New Strings
                                ' The path is a list of crumbs separated by "||", each crumb being
                                ' "text|id". The last crumb is skipped by the loop below, and the
                                ' others become Display links joined by " / ".
                                Dim lastrBreadcrumbs As String() = Split(.Path, "||")
                                Dim lintLoop2 As Integer

                                For lintLoop2 = 0 To (lastrBreadcrumbs.Length - 2)
                                    Dim lastrBreadCrumbParts As String() = lastrBreadcrumbs(lintLoop2).Split("|"c)
                                    lzPathDisplay.Add("<A Class=ItemPathCrumb href='DATA:DISPLAY|" & System.Net.WebUtility.HtmlEncode(lastrBreadCrumbParts(1)) & "' Title='Display Item'>" & System.Net.WebUtility.HtmlEncode(lastrBreadCrumbParts(0)) & "</A>")
                                Next

                                lstrItemPath = "<TABLE><TR><TD Class=ItemPath>" & lzPathDisplay.ToString("&nbsp;/&nbsp;") & "</TD></TR></TABLE>"
                            End If

                            ' The header text is the item's object spec with its references
                            ' resolved by the cache.
                            lstrObjectDisplayText = gzSession.Cache.ResolveObjectReferences(.ObjectSpec)
                        End With
                    Case TypeOf lzResult Is IndexQueryResult_Link
                        With CType(lzResult, IndexQueryResult_Link)
                            lstrObjectTypeID = "Link"
                            lstrObjectID = .ObjectID
                            ' The link definition is reached through the valid-link key and the
                            ' cached valid links.
                            Dim lzValidLinkKey As New ValidLinkKey(.ValidLinkKey)
                            Dim lzValidLink As ValidLink = gzSession.Cache.ValidLinks(lzValidLinkKey.Id)
                            Dim lzLink As Link = gzSession.Cache.Links(lzValidLink.LinkObjectID)
                            lzDisplayItems = lzLink.DisplayItems
                            lzFields = lzLink.Fields

                            lstrObjectDisplayText = gzSession.Cache.ResolveObjectReferences(.SourceItemObjectSpec)

                            ' The header reads source, then the link's forward or backward wording
                            ' depending on the key's direction, then target.
                            If lzValidLinkKey.Direction = ValidLink.Direction.Backward Then
                                lstrObjectDisplayText = lstrObjectDisplayText & " " & lzLink.BackwardText
                            Else
                                lstrObjectDisplayText = lstrObjectDisplayText & " " & lzLink.ForwardText
                            End If

                            lstrObjectDisplayText = lstrObjectDisplayText & " " & gzSession.Cache.ResolveObjectReferences(.TargetItemObjectSpec)
                        End With
                    Case Else
                        Debug.Assert(False, "Check the logic above. One possibility is that the class 'IndexQueryResult_Breadcrumb' needs to be added into IndexQueryResult.vb")
                End Select

                ' CSS classes are built by prefixing the type ID, giving names such as ItemHeader,
                ' LinkData and ItemFragments, which the template's styles target.
                lsbResult.Append("<TABLE Class=")
                lsbResult.Append(lstrObjectTypeID)
                lsbResult.Append("Header Width = 100%>")

                '\ Header
                lsbResult.Append("<TR Class=")
                lsbResult.Append(lstrObjectTypeID)
                lsbResult.Append("Header>")
                lsbResult.Append("<TD Class=")
                lsbResult.Append(lstrObjectTypeID)
                lsbResult.Append("Header>")
                lsbResult.Append("<A Class=")
                lsbResult.Append(lstrObjectTypeID)
                ' The header link goes back through RequestData as DISPLAY with the object ID, and
                ' the ID's prefix decides item or link.
                lsbResult.Append("Header href='DATA:DISPLAY|")
                lsbResult.Append(lstrObjectID)
                lsbResult.Append("' Title='Display Item'>")
                lsbResult.Append(lstrObjectDisplayText)
                lsbResult.Append("</A>")
                lsbResult.Append("</TD></TR></TABLE>")

                If lstrItemPath <> "" Then
                    lsbResult.Append(lstrItemPath)
                End If

                '\ Data items
                lsbResult.Append("<TABLE Class=")
                lsbResult.Append(lstrObjectTypeID)
                lsbResult.Append("Data Width=100%>")

                ' Each field that matched gets one row: its label, then the matching fragments.
                For Each lzMatch As IndexQueryFieldMatch In lzResult.FieldMatches
                    lsbResult.Append("<TR Class=")
                    lsbResult.Append(lstrObjectTypeID)
                    lsbResult.Append("Data>")

                    lsbResult.Append("<TD Class=")
                    lsbResult.Append(lstrObjectTypeID)
                    lsbResult.Append("FieldName>")
                    ' GetFieldLabel falls back to the raw field ID when the field has no display
                    ' item.
                    lsbResult.Append(System.Net.WebUtility.HtmlEncode(GetFieldLabel(lzDisplayItems, lzMatch.FieldID)))

                    lsbResult.Append("<TD Class=")
                    lsbResult.Append(lstrObjectTypeID)
                    lsbResult.Append("Fragments>")

                    If TypeOf lzMatch Is IndexQueryFieldMatchAttachment Then
                        lsbResult.Append("<TABLE Class=AttachmentData Width=100%>")
                        ' Each matching attachment gets a Preview link, which carries only the
                        ' ILMID, and an Open link, which carries the ILMID and the attachment
                        ' name. RequestData reads them in that order.
                        For Each lzAttachmentMatch As IndexQueryAttachmentMatch In CType(lzMatch, IndexQueryFieldMatchAttachment).Matches
                            lsbResult.Append("<TR Class=AttachmentName>")
                            lsbResult.Append("<TD Class=AttachmentName>")
                            lsbResult.Append(System.Net.WebUtility.HtmlEncode(lzAttachmentMatch.DisplayName))
                            lsbResult.Append("&nbsp;<A Class=AttachmentPreview href=""DATA:PREVIEW|")
                            lsbResult.Append(System.Net.WebUtility.HtmlEncode(lzAttachmentMatch.ILMID))
                            lsbResult.Append(""" Title='Display attachment preview (highlighting matches)' >")
                            lsbResult.Append("[Preview]</A>")
                            lsbResult.Append("&nbsp;<A Class=AttachmentPreview href=""DATA:DISPLAY|")
                            lsbResult.Append(System.Net.WebUtility.HtmlEncode(lzAttachmentMatch.ILMID))
                            lsbResult.Append("|")
                            lsbResult.Append(System.Net.WebUtility.HtmlEncode(lzAttachmentMatch.AttachmentName))
                            lsbResult.Append(""" Title='Open original attachment (no highlighting)' >")
                            lsbResult.Append("[Open]</A>")
                            lsbResult.Append("</TD></TR>")

                            ' Fragments are added as markup only when some are present.
                            If lzAttachmentMatch.Fragments <> "" Then
                                lsbResult.Append("<TR><TD Class=AttachmentFragments>")
                                lsbResult.Append(lzAttachmentMatch.Fragments)
                                lsbResult.Append("</TD></TR>")
                            End If
                        Next
                        lsbResult.Append("</TABLE>")
                    Else
                        ' Multi-line text fragments are passed through the cache's ToString and
                        ' wrapped in a highlight span. If that conversion throws, the raw
                        ' fragments are used instead.
                        If FieldDef.GetFieldFormat(lzMatch.FieldID) = FieldDef.FieldFormat.MultiLineText Then
                            lsbResult.Append("<span class='highlight'>")
                            Try
                                lsbResult.Append(gzSession.Cache.ToString(CType(lzMatch, IndexQueryFieldMatchNonAttachment).Fragments))
                            Catch ex As Exception
                                lsbResult.Append(CType(lzMatch, IndexQueryFieldMatchNonAttachment).Fragments)
                            End Try
                            lsbResult.Append("</span>")
                        Else
                            lsbResult.Append(CType(lzMatch, IndexQueryFieldMatchNonAttachment).Fragments)
                        End If


                    End If

                    lsbResult.Append("</TD></TR>")
                Next
                lsbResult.Append("</TABLE>")

                lsbResult.Append("<BR><BR>")

                lsbPage.Append(lsbResult)
            Next


            ' The "/" here is floating-point division, so Ceiling rounds up. For example, 45 hits
            ' at 20 per page gives 3 pages. No navigation bar is drawn for a single page.
            Dim lintPageCount As Integer = Math.Ceiling(rzPage.TotalHits / mintResultsPerPage)
            If lintPageCount > 1 Then
                ' If there are results, display navigation buttons
                lsbPage.Append("<TABLE WIDTH=100%><TR><TD Class=NavBar>")
                lsbPage.Append("Result pages:&nbsp;")

                ' The window of page links runs from five before the current page up to five
                ' after, but at least to page 10, and is capped at the page count. For example,
                ' page 3 of 30 shows 1 to 10, and page 12 of 30 shows 7 to 17.
                Dim lintMinRange As Integer = Math.Max(1, mintCurrentPage - 5)
                Dim lintMaxRange As Integer = Math.Min(Math.Max(10, mintCurrentPage + 5), lintPageCount)
                ' First appears only when the window no longer starts at page 1. There is no Last
                ' link.
                If lintMinRange > 1 Then
                    lsbPage.Append("<A Class=NavBar HREF='DATA:PAGE|1'>First</A>")
                    lsbPage.Append("&nbsp;")
                End If

                If mintCurrentPage > 1 Then
                    lsbPage.Append("<A Class=NavBar HREF='DATA:PREVIOUS'>Previous</A>")
                    lsbPage.Append("&nbsp;")
                End If

                For lintLoop = lintMinRange To lintMaxRange
                    ' The current page is drawn in red and is not a link.
                    If lintLoop = mintCurrentPage Then
                        lsbPage.Append("<font color=red>")
                        lsbPage.Append(lintLoop)
                        lsbPage.Append("</font>&nbsp;")
                    Else
                        lsbPage.Append("<A Class=NavBar href='DATA:PAGE|")
                        lsbPage.Append(lintLoop)
                        lsbPage.Append("'>")
                        lsbPage.Append(lintLoop)
                        lsbPage.Append("</A>")
                        lsbPage.Append("&nbsp;")
                    End If
                Next

                If mintCurrentPage < lintPageCount Then
                    lsbPage.Append("<A HREF='DATA:NEXT'>Next</A> ")
                End If

                lsbPage.Append("</TD></TR></TABLE>")
            End If
        End If

        ' The template file wraps the body. GetHTML returns codes with the same meaning as the
        ' index query.
        Dim lzTemplate As New HTMLReport
        lzTemplate.ReportBody = lsbPage.ToString

        Dim lstrHTML As String = ""
        Dim lzErrorInfo As New ErrorInfo
        Dim lintErrorReturn As Integer

        lintErrorReturn = lzTemplate.GetHTML("Full Text Search Template.htm", lstrHTML, lzErrorInfo)
        If lintErrorReturn > 0 Then
            Form_ErrorDisplay.Display(lzErrorInfo)
            If lintErrorReturn > 4 Then
                Exit Sub
            End If
        End If

        ResultsBrowser.DisplayHTML(lstrHTML, "", False)
    End Sub

    ''' <summary>
    ''' Asks the session for a text preview of one attachment, passing the stored resolved query,
    ''' then shows it in the preview panel.
    ''' </summary>
    Private Sub DisplayAttachmentPreview(ByVal rstrILMID As String)
        Dim lstrPreview As String = ""
        Dim lzErrorInfo As New ErrorInfo
        Dim lintErrorReturn As Integer

        lintErrorReturn = gzSession.GetAttachmentPreview(mstrResolvedQueryString, rstrILMID, lstrPreview, lzErrorInfo)
        If lintErrorReturn > 0 Then
            Form_ErrorDisplay.Display(lzErrorInfo)
            If lintErrorReturn > 4 Then
                Exit Sub
            End If
        End If

        ' An empty preview is replaced by a message telling the user to open the file instead.
        If lstrPreview = "" Then
            lstrPreview = "Text-only preview is not available for this file. Open the file to view it"
        End If

        Dim lsbPage As New System.Text.StringBuilder

        ' BEGIN
        ' Stop right click which stops the context menu opening so that the form doesn't show the standard context menu.
        ' This oncontextmenu has been added to the body tag of each of the html pages.
        lsbPage.Append("<script>")
        lsbPage.Append("document.oncontextmenu=new Function(""return false"")")
        lsbPage.Append("</script>")
        lsbPage.Append("<P>")
        ' Line breaks in the preview text become HTML breaks; no other conversion is done.
        lsbPage.Append(lstrPreview.Replace(vbCrLf, "<BR>"))
        lsbPage.Append("</P>")

        Dim lzTemplate As New HTMLReport
        lzTemplate.ReportBody = lsbPage.ToString

        Dim lstrHTML As String = ""

        lzErrorInfo = New ErrorInfo
        lintErrorReturn = lzTemplate.GetHTML("Attachment Preview Template.htm", lstrHTML, lzErrorInfo)
        If lintErrorReturn > 0 Then
            Form_ErrorDisplay.Display(lzErrorInfo)
            If lintErrorReturn > 4 Then
                Exit Sub
            End If
        End If

        ' The preview is loaded before the panel is attached, then focus moves to it.
        PreviewBrowser.DisplayHTML(lstrHTML, "", False)
        ShowPreviewWindow()
        PreviewBrowser.Focus()
    End Sub

    ''' <summary>
    ''' Returns the display label for a field, or the field ID itself when no display item exists
    ''' for it.
    ''' </summary>
    Private Function GetFieldLabel(ByVal rzDisplayItems As FormDisplayItemCollection,
                                   ByVal rstrFieldID As String) As String
        If rzDisplayItems.Exists(rstrFieldID) Then
            Return rzDisplayItems(rstrFieldID).LabelText
        Else
            Return rstrFieldID
        End If
    End Function

    ''' <summary>
    ''' Handles every DATA: link the results page can raise.
    ''' </summary>
    Private Sub WebBrowser1_RequestData(ByVal rstrDataURL As String,
                                        ByRef rstrHTML As String) Handles ResultsBrowser.RequestData
        ' Strips the five-character "DATA:" prefix and splits the rest on "|": part 0 is the
        ' action and the rest are its arguments.
        Dim lastrRequestParts() As String = rstrDataURL.Substring(5).Split("|"c)

        Select Case lastrRequestParts(0).ToUpper
            Case "PREVIOUS"
                ' Previous and Next move relative to mintCurrentPage; the links are only drawn
                ' when such a page exists.
                DisplayPage(mintCurrentPage - 1)

            Case "NEXT"
                DisplayPage(mintCurrentPage + 1)

            Case "PAGE"
                DisplayPage(CInt(lastrRequestParts(1)))

            Case "DISPLAY"
                ' IDs starting with CI open an item and IDs starting with OLK: open a link.
                ' Anything else is taken as an attachment, with part 2 as its name and part 1 as
                ' its ILMID.
                If lastrRequestParts(1).StartsWith("CI") Then
                    DisplayCI(lastrRequestParts(1), Nothing)
                ElseIf lastrRequestParts(1).StartsWith("OLK:") Then
                    DisplayLink(lastrRequestParts(1), Nothing)
                Else
                    ' Encoded spaces in the link arguments are turned back into plain spaces.
                    DisplayAttachment(lastrRequestParts(2).Replace("%20", " "), lastrRequestParts(1).Replace("%20", " "))
                End If

            Case "PREVIEW"
                DisplayAttachmentPreview(lastrRequestParts(1).Replace("%20", " "))
        End Select
    End Sub

    ''' <summary>
    ''' Attaches the splitter and the preview panel only if they are not already on the form, so
    ''' repeated previews reuse the same panel.
    ''' </summary>
    Private Sub ShowPreviewWindow()
        If Not Me.Controls.Contains(pnlPreview) Then
            Me.Controls.Add(Me.PreviewSplitter)
            Me.Controls.Add(Me.pnlPreview)
            ' Bringing the fill-docked results panel to the front of the z-order makes it dock
            ' last, so it takes only the space left by the preview and the splitter.
            pnlResults.BringToFront()

            ' Set the preview window to split the screen 50/50
            If pnlPreview.Height = 0 Then
                ' Only on the first opening after Initialise. For example, a 700-pixel client area
                ' with a 100-pixel search panel gives a 300-pixel preview. Later openings keep the
                ' height the panel last had.
                pnlPreview.Height = (Me.ClientSize.Height - pnlSearch.Height) / 2
            End If
        End If
    End Sub

    ''' <summary>
    ''' Detaches the preview panel and splitter but keeps their sizes, so the results panel fills
    ''' the space again.
    ''' </summary>
    Private Sub ClosePreviewWindow()
        If Me.Controls.Contains(pnlPreview) Then
            Me.Controls.Remove(pnlPreview)
            Me.Controls.Remove(PreviewSplitter)
            pnlResults.Dock = DockStyle.Fill
        End If
    End Sub

    Private Sub cmdClosePreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClosePreview.Click
        Try
            ClosePreviewWindow()
        Catch loException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(loException))
        End Try
    End Sub

    Private Sub cboResultsPerPage_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboResultsPerPage.ValueChanged
        Try
            ' Stores the index, not the value, under the same key Initialise reads.
            Settings_SetInteger("FullTextQuery_ResultsPerPage", cboResultsPerPage.SelectedIndex)

        Catch loException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(loException))
        End Try
    End Sub

    ''' <summary>
    ''' Kept for the life of the form and handed to each opening of the query helper.
    ''' </summary>
    Private mzHelperValues As SerializedData
    Private mintResultsPerPage As Integer

    ''' <summary>
    ''' Handles the combo's editor buttons: SYNTAX shows the syntax help and HELPER opens the query
    ''' helper.
    ''' </summary>
    Private Sub cboQueryString_EditorButtonClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles cboQueryString.EditorButtonClick
        Try
            Dim lstrQuery As String = ""

            Select Case e.Button.Key
                Case "SYNTAX"
                    Form_DisplayBrowser.Display(GetHelpText_SearchSyntax, "Syntax for a Full Text Query search")
                Case "HELPER"
                    ' On OK, the helper's query replaces the typed text and runs at once.
                    If Form_FullTextQueryHelper.DisplayModal(lstrQuery, mzHelperValues) = DialogResult.OK Then
                        cboQueryString.Text = lstrQuery
                        Search()
                    End If
            End Select

        Catch loException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(loException))
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            ' The form is closed and then disposed through the base class.
            Me.Close()
            MyBase.Dispose()
        Catch loException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(loException))
        End Try
    End Sub

    ''' <summary>
    ''' Builds the syntax help page shown by the SYNTAX button. The rules it states, such as no
    ''' space before "(" and only A to Z in field names, are the ones Resolve and SimplifyFieldName
    ''' apply.
    ''' </summary>
    Private Function GetHelpText_SearchSyntax() As String
        Dim lzHTF As New HelpTextFormatter
        lzHTF.Initialise()
        lzHTF.AddHead("Full Text Query search syntax")
        lzHTF.NewLine()

        lzHTF.AddText("The format of a Full Text Query search expression is:")
        lzHTF.AddExample("TYPE(type name)  BUCKET(bucket name) STATUS(status name) myfieldname(field value) myfieldname(field_value)")
        lzHTF.AddText("or in its simplest form")
        lzHTF.AddExample("field_value")
        lzHTF.NewLine()

        lzHTF.AddText("By default the specified #EXfield_value#/EX is searched across all Types, all Buckets, all Statuses, all Fields and all document attactments.")
        lzHTF.NewLine()

        lzHTF.AddText("#EXtype name&nbsp;&nbsp;#/EX &nbsp;&nbsp; restrict the search to only items of this Type")
        lzHTF.AddText("#EXbucket name#/EX &nbsp;&nbsp;  restrict the search to items in this Bucket")
        lzHTF.AddText("#EXstatus name#/EX &nbsp;&nbsp;  restrict the search to items in this Status")

        lzHTF.AddText("#EXmyfieldname(field_value)#/EX &nbsp;&nbsp;  restrict the search to this field. The 'field name' is the text of the descriptive label that is used when the field is displayed. " _
                       & "The field name is case insensitive (as with all search terms) and all non A..Z characters are ignored so, " _
                       & "for example, the field #EXThis is my description!#/EX can be specified as either #EXThisismydescription(field value)#/EX or #EXTHISISMYDESCRIPTION(field value)#/EX.")
        lzHTF.NewLine()

        lzHTF.AddText("If the #EXfieldname#/EX is omitted then the brackets can be omitted from around the field value")
        lzHTF.NewLine()

        lzHTF.AddText("The specified field value(s) determine what the search will look for. When more than one value is specified then all words must be found for there to be a match. The words need not all be in the same field.")
        lzHTF.AddText("Add an #EX""*""#/EX at the end of a word to find all words beginning with the specified string.")
        lzHTF.AddText("The #EX""*""#/EX can only go on the end of the word, it is not possible to specify, say, #EX""*ing""#/EX to find all words ending with ""ing"".")
        lzHTF.AddText("Use #EXOR#/EX (in capitals) to search for alternative values")
        lzHTF.NewLine()

        lzHTF.AddText("Notes:")
        lzHTF.AddText("No spaces between the KEYWORD and the ""(""")
        lzHTF.NewLine()

        lzHTF.AddExample("")

        lzHTF.AddHead("Examples")
        lzHTF.NewLine()

        lzHTF.AddExample("(green OR orange) red yellow bl*")
        lzHTF.NewLine()

        lzHTF.AddExample("TYPE(problem) title(genuine channels) STATUS(open)")
        lzHTF.NewLine()

        lzHTF.AddExample("description(frog) title(green) STATUS(open)")
        lzHTF.NewLine()

        lzHTF.AddExample("title('genuin*' OR 'email' OR 'obj ref')")
        lzHTF.NewLine()

        lzHTF.AddExample("BUCKET(contact management) clientaddress(london OR birmingham) webaddress(www.a* OR www.b*)")

        Return lzHTF.HTMLToString
    End Function

#End Region

End Class
