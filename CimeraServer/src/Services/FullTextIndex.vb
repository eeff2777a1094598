Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The full-text index of one database: an inverted index (term, object, field) of the text of
''' every item field and of the text attachments, kept in a SQLite file in the database's index
''' folder. Refresh brings it up to date with the items; Search answers the query syntax of the
''' full-text query screen: words (all needed, "word*" for a prefix), "an exact phrase",
''' (any OR of OR words), -excluded words, type(Item Type Name) and FIELD:(words) or FIELD:ID
''' within one field, as the screen sends Type(x), Bucket(x), Status(x) or a field of the type.
''' </summary>
Friend Class FullTextIndex

    ''' <summary>
    ''' Words are runs of word characters; indexing, query words and highlighting all split text
    ''' with this pattern, so a query word can match an indexed term.
    ''' </summary>
    Private Shared ReadOnly mzWord As New Regex("\w+", RegexOptions.Compiled)
    ''' <summary>
    ''' Alternatives are tried in order at each position: FIELD:(words) or FIELD:value (named
    ''' groups), then type(...) as group 1, "phrase" as group 2, (any words) as group 3, and last an
    ''' optional minus (group 4) with a bare word (group 5). Named groups are numbered after the
    ''' unnamed ones, so groups 1 to 5 are exactly these five.
    ''' </summary>
    Private Shared ReadOnly mzToken As New Regex("(?<field>[\w$]+):(?:\((?<value>[^)]*)\)|(?<value>\S+))|type\(([^)]*)\)|""([^""]*)""|\(([^)]*)\)|(-?)(\S+)", RegexOptions.Compiled Or RegexOptions.IgnoreCase)
    ''' <summary>
    ''' A fragment starts up to half this many characters before the first matching word and ends
    ''' this many characters after that word's start. For example, a first match at 200 gives the
    ''' span 140 to 320.
    ''' </summary>
    Private Const cintFragmentChars As Integer = 120

    Private ReadOnly mstrDBID As String
    Private ReadOnly mstrFile As String
    Private mzConnection As SqliteConnection
    ''' <summary>
    ''' Open, Close, Refresh, Search and Preview all lock this object, so only one of them uses the
    ''' single connection at a time.
    ''' </summary>
    Public ReadOnly SyncRoot As New Object
    ''' <summary>
    ''' Local time set at the end of each Refresh that commits.
    ''' </summary>
    Public Property LastRefresh As Date

    ''' <summary>
    ''' Only the file path is worked out here. Open must run before Refresh, Search or Preview,
    ''' because the connection stays Nothing until then.
    ''' </summary>
    Public Sub New(ByVal rzCimeraDb As CimeraDb)
        mstrDBID = rzCimeraDb.DBID
        mstrFile = Path.Combine(CimeraServerSettings.ResolvePath(rzCimeraDb.GetIndexDir), "FullTextIndex.db")
    End Sub

    Public ReadOnly Property FilePath() As String
        Get
            Return mstrFile
        End Get
    End Property

#Region " Open and close "
    ''' <summary>
    ''' Creates the folder and any missing tables and indexes. Calling it on an existing file keeps
    ''' its rows, so a later Refresh only touches changed items.
    ''' </summary>
    Public Sub Open()
        SyncLock SyncRoot
            Directory.CreateDirectory(Path.GetDirectoryName(mstrFile))
            mzConnection = New SqliteConnection("Data Source=" & mstrFile)
            mzConnection.Open()
            ' Holds one row per indexed object. Refresh compares Stamp with the item's current
            ' stamp to decide whether to reindex it.
            Execute("CREATE TABLE IF NOT EXISTS IndexedObjects (ObjectID TEXT PRIMARY KEY, Stamp TEXT, ItemType TEXT, Bucket TEXT, ObjectSpec TEXT, Path TEXT)")
            ' Holds one row per indexed text. ILMID and AttachmentName are empty for a field's own
            ' text and set for an attachment's text; AddMatches and Preview tell the two apart by
            ' ILMID.
            Execute("CREATE TABLE IF NOT EXISTS IndexTexts (ObjectID TEXT, FieldID TEXT, ILMID TEXT, AttachmentName TEXT, Body TEXT)")
            ' There is no unique key. The same term can have rows for several fields of one
            ' object, so lookups select DISTINCT object IDs.
            Execute("CREATE TABLE IF NOT EXISTS IndexTerms (Term TEXT, ObjectID TEXT, FieldID TEXT)")
            Execute("CREATE INDEX IF NOT EXISTS IndexTerms_Term ON IndexTerms (Term)")
            Execute("CREATE INDEX IF NOT EXISTS IndexTexts_Object ON IndexTexts (ObjectID)")
        End SyncLock
    End Sub

    Public Sub Close()
        SyncLock SyncRoot
            If mzConnection IsNot Nothing Then
                mzConnection.Close()
                mzConnection.Dispose()
                mzConnection = Nothing
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns the number of rows the statement changed.
    ''' </summary>
    Private Function Execute(ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As Integer
        Using lzCmd As IDbCommand = NewCommand(rstrSQL, rzValues)
            Return lzCmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function NewCommand(ByVal rstrSQL As String, ByVal rzValues() As Object) As IDbCommand
        Dim lzCmd As New SqliteCommand(rstrSQL, mzConnection)
        For lintIndex As Integer = 0 To rzValues.Length - 1
            lzCmd.Parameters.AddWithValue("@p" & lintIndex, If(rzValues(lintIndex), DBNull.Value))
        Next
        Return lzCmd
    End Function

    ''' <summary>
    ''' Reads every row before returning, so the reader is closed before the caller issues its next
    ''' command on the same connection. Each row holds the selected columns in order, with DBNull
    ''' for NULL.
    ''' </summary>
    Private Function ReadRows(ByVal rstrSQL As String, ByVal ParamArray rzValues() As Object) As List(Of Object())
        Dim lzRows As New List(Of Object())
        Using lzCmd As IDbCommand = NewCommand(rstrSQL, rzValues)
            Using lzReader As IDataReader = lzCmd.ExecuteReader()
                While lzReader.Read()
                    Dim lzRow(lzReader.FieldCount - 1) As Object
                    lzReader.GetValues(lzRow)
                    lzRows.Add(lzRow)
                End While
            End Using
        End Using
        Return lzRows
    End Function
#End Region

#Region " Indexing "
    ''' <summary>
    ''' Indexes the items added or changed since the last refresh and drops those deleted;
    ''' returns how many objects it indexed or dropped.
    ''' </summary>
    Public Function Refresh(ByVal rzManager As CimeraDBManager) As Integer
        Dim lzItems As List(Of Object())
        Dim lzCache As CacheBase
        ' The items and cache are read under the manager's lock, and that lock is released before
        ' this index's lock is taken. The two locks are never held together here.
        SyncLock rzManager.SyncRoot
            lzItems = rzManager.ReadRows("SELECT ObjectID, Data FROM Items")
            lzCache = ServiceHelpers.LoadCache(rzManager)
        End SyncLock
        Dim lintChanged As Integer = 0
        SyncLock SyncRoot
            ' Stamps of the objects indexed so far. Each item seen below is removed from this
            ' dictionary, so whatever is left at the end is no longer among the items.
            Dim lzStamps As New Dictionary(Of String, String)
            For Each lzRow As Object() In ReadRows("SELECT ObjectID, Stamp FROM IndexedObjects")
                lzStamps(CStr(lzRow(0))) = CStr(lzRow(1))
            Next
            ' All deletes and inserts of one refresh commit together. If an exception escapes, the
            ' Using disposes the uncommitted transaction, and LastRefresh is not updated.
            Using lzTransaction As SqliteTransaction = mzConnection.BeginTransaction()
                For Each lzRow As Object() In lzItems
                    Dim lstrID As String = CStr(lzRow(0))
                    ' A new item has no stored stamp and is indexed; an item whose stamp differs
                    ' is reindexed; an unchanged item is skipped. Either way it counts as seen.
                    Dim lstrStamp As String = ServiceHelpers.Stamp(CStr(lzRow(1)))
                    Dim lstrOld As String = Nothing
                    If Not lzStamps.TryGetValue(lstrID, lstrOld) OrElse lstrOld <> lstrStamp Then
                        Reindex(CType(LiveObject.FromSO(New SerializedObject(CStr(lzRow(1)))), CIObject), lstrStamp, lzCache, rzManager.ItemLibraryDir)
                        lintChanged += 1
                    End If
                    lzStamps.Remove(lstrID)
                Next
                ' For example, the index holds A, B and C while the items are A and B: C is
                ' dropped and counted. With one changed item as well, Refresh returns 2.
                For Each lstrGone As String In lzStamps.Keys
                    Remove(lstrGone)
                    lintChanged += 1
                Next
                lzTransaction.Commit()
            End Using
            LastRefresh = Date.Now
        End SyncLock
        Return lintChanged
    End Function

    ''' <summary>
    ''' Clears all three tables for the object. Reindex calls this first, so indexing an object
    ''' again replaces its rows instead of adding to them.
    ''' </summary>
    Private Sub Remove(ByVal rstrObjectID As String)
        Execute("DELETE FROM IndexTerms WHERE ObjectID = @p0", rstrObjectID)
        Execute("DELETE FROM IndexTexts WHERE ObjectID = @p0", rstrObjectID)
        Execute("DELETE FROM IndexedObjects WHERE ObjectID = @p0", rstrObjectID)
    End Sub

    Private Sub Reindex(ByVal rzCI As CIObject, ByVal rstrStamp As String, ByVal rzCache As CacheBase, ByVal rstrItemLibrary As String)
        Remove(rzCI.ObjectID)
        Dim lstrPath As String = ""
        ' Only a version records a path, its stem; other objects store an empty string.
        If TypeOf rzCI Is CIVersion Then lstrPath = CType(rzCI, CIVersion).CIStem
        ' ObjectSpec is the object's text with its references resolved through the cache. Search
        ' hands it back with each hit.
        Execute("INSERT INTO IndexedObjects (ObjectID, Stamp, ItemType, Bucket, ObjectSpec, Path) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                rzCI.ObjectID, rstrStamp, rzCI.CIType, rzCI.CIBucket, rzCache.ResolveObjectReferences(rzCI.ToString), lstrPath)
        ' The listed extensions are lower-cased here, and each attachment's extension is
        ' lower-cased before it is looked up, so case does not matter.
        Dim lzExtensions As New Strings(ServerServicesSettings.TextExtensions.ToLowerInvariant)
        For Each lzField As FieldData In rzCI.Fields
            Dim lstrValue As String = lzField.Value
            ' A reference (type, bucket, status, owner) is a term of its field by each ID it holds, for a query within it.
            If Not String.IsNullOrEmpty(lstrValue) AndAlso FieldDef.GetFieldFormat(lzField.FieldObjectID) = FieldDef.FieldFormat.rReference Then
                ' For example, a value of two IDs joined by "/" gives two lower-cased terms for
                ' this field. Reference fields get only these terms and no text, because
                ' IsIndexedField rejects them just below.
                For Each lstrID As String In lstrValue.Split("/"c)
                    Execute("INSERT INTO IndexTerms (Term, ObjectID, FieldID) VALUES (@p0, @p1, @p2)", lstrID.ToLowerInvariant, rzCI.ObjectID, lzField.FieldObjectID)
                Next
            End If
            ' Empty values and non-text fields add no text and no word terms.
            If String.IsNullOrEmpty(lstrValue) OrElse Not IsIndexedField(lzField.FieldObjectID) Then Continue For
            If IsAttachmentsField(lzField.FieldObjectID) Then
                For Each lzEntry As FileAttachmentsEntry In New FileAttachmentCollection(New SerializedData(lstrValue))
                    ' An attachment's FIL: ID names its file in the item library without the prefix.
                    Dim lstrMember As String = If(lzEntry.ItemLibraryID, "")
                    If lstrMember.StartsWith("FIL:", StringComparison.OrdinalIgnoreCase) Then lstrMember = lstrMember.Substring(4)
                    ' A missing item library folder is treated as an empty path.
                    Dim lstrFile As String = Path.Combine(If(rstrItemLibrary, ""), lstrMember)
                    ' An attachment is indexed only if its name has a listed extension and its
                    ' file exists; any other attachment is skipped without error. The text is
                    ' stored under the full ItemLibraryID, prefix included, which is the ID
                    ' Preview looks up.
                    If lzExtensions.Contains(Path.GetExtension(lzEntry.Name).ToLowerInvariant) AndAlso File.Exists(lstrFile) Then
                        AddText(rzCI.ObjectID, lzField.FieldObjectID, lzEntry.ItemLibraryID, lzEntry.Name, File.ReadAllText(lstrFile))
                    End If
                Next
            ElseIf Not CimeraObject.IsValidCimeraObjectId(lstrValue) Then
                AddText(rzCI.ObjectID, lzField.FieldObjectID, "", "", lstrValue)
            End If
        Next
    End Sub

    ''' <summary>Fields of object IDs and of dates are not text to search.</summary>
    Private Shared Function IsIndexedField(ByVal rstrFieldID As String) As Boolean
        ' The field ID is upper-cased before it is compared with these field constants.
        Select Case rstrFieldID.ToUpperInvariant
            Case CIObject.FLD_OBJID, CIObject.FLD_STEMID, RequestProcessor.FLD_CREATED, RequestProcessor.FLD_UPDATED
                Return False
        End Select
        Select Case FieldDef.GetFieldFormat(rstrFieldID)
            ' References are left out here because the loop in Reindex has already added their IDs
            ' as terms.
            Case FieldDef.FieldFormat.dDateTime, FieldDef.FieldFormat.bBoolean, FieldDef.FieldFormat.rReference, FieldDef.FieldFormat.hHistory
                Return False
        End Select
        Return True
    End Function

    Private Shared Function IsAttachmentsField(ByVal rstrFieldID As String) As Boolean
        Return FieldDef.GetFieldFormat(rstrFieldID) = FieldDef.FieldFormat.aAttachments
    End Function

    ''' <summary>
    ''' The body is kept for phrase checks and fragments. Each distinct lower-cased word adds one
    ''' term row, so "Disk disk full" gives the rows disk and full.
    ''' </summary>
    Private Sub AddText(ByVal rstrObjectID As String, ByVal rstrFieldID As String, ByVal rstrILMID As String, ByVal rstrName As String, ByVal rstrText As String)
        Execute("INSERT INTO IndexTexts (ObjectID, FieldID, ILMID, AttachmentName, Body) VALUES (@p0, @p1, @p2, @p3, @p4)", rstrObjectID, rstrFieldID, rstrILMID, rstrName, rstrText)
        Dim lzTerms As New HashSet(Of String)
        For Each lzMatch As Match In mzWord.Matches(rstrText)
            If lzTerms.Add(lzMatch.Value.ToLowerInvariant) Then
                Execute("INSERT INTO IndexTerms (Term, ObjectID, FieldID) VALUES (@p0, @p1, @p2)", lzMatch.Value.ToLowerInvariant, rstrObjectID, rstrFieldID)
            End If
        Next
    End Sub
#End Region

#Region " Searching "
    ''' <summary>
    ''' The hits of a query, most matching fields first, each with the fragments of its fields
    ''' that matched. rzTypeIDs maps item type names to IDs for type(...).
    ''' </summary>
    Public Function Search(ByVal rstrQuery As String, ByVal rzTypeIDs As Dictionary(Of String, String), ByRef rzBuckets As Dictionary(Of String, String)) As List(Of IndexQueryResult)
        ' lzHighlight gathers every term that should be shown in bold in the fragments of a hit.
        Dim lzRequired As New List(Of String), lzExcluded As New List(Of String), lzPhrases As New List(Of String)
        Dim lzAnyGroups As New List(Of List(Of String)), lzHighlight As New List(Of String)
        Dim lstrType As String = Nothing, lzFieldTerms As New List(Of String())
        For Each lzToken As Match In mzToken.Matches(If(rstrQuery, ""))
            If lzToken.Groups("field").Success Then
                ' The screen sends Type(Server), Bucket(x) or Description(words) as O$CITYPE:TYP\:SERVER,
                ' O$CIBUCKET:BKT\:X or ADESC:(words): the ID, or each word, found in that field.
                Dim lstrValue As String = lzToken.Groups("value").Value.Replace("\:", ":")
                ' A value that is a whole object ID is one lower-cased term; otherwise each of its
                ' words is a term. The field name gets the FLD: prefix so it can be compared with
                ' the stored field ID.
                For Each lstrTerm As String In If(CimeraObject.IsValidCimeraObjectId(lstrValue), {lstrValue.ToLowerInvariant}.ToList, WordsOf(lstrValue))
                    lzFieldTerms.Add({"FLD:" & lzToken.Groups("field").Value, lstrTerm})
                    lzHighlight.Add(lstrTerm)
                Next
            ElseIf lzToken.Groups(1).Success Then
                ' If the query has more than one type(...), the last one is used.
                lstrType = lzToken.Groups(1).Value.Trim
            ElseIf lzToken.Groups(2).Success Then
                ' The phrase is kept whole for the text check after the lookup. Its words are also
                ' required, so the term lookup narrows the candidates first.
                lzPhrases.Add(lzToken.Groups(2).Value.ToLowerInvariant)
                lzRequired.AddRange(WordsOf(lzToken.Groups(2).Value))
            ElseIf lzToken.Groups(3).Success Then
                Dim lzAny As New List(Of String)
                ' Words are split on single spaces and only an upper-case "OR" is dropped. For
                ' example, "(disk OR tape)" gives the group {disk, tape}.
                For Each lstrWord As String In lzToken.Groups(3).Value.Split(" "c)
                    If lstrWord <> "" AndAlso lstrWord <> "OR" Then lzAny.Add(lstrWord.ToLowerInvariant)
                Next
                If lzAny.Count > 0 Then lzAnyGroups.Add(lzAny)
                lzHighlight.AddRange(lzAny)
            ElseIf lzToken.Groups(4).Value = "-" Then
                lzExcluded.Add(lzToken.Groups(5).Value.ToLowerInvariant)
            Else
                lzRequired.Add(lzToken.Groups(5).Value.ToLowerInvariant)
            End If
        Next
        lzHighlight.AddRange(lzRequired)

        Dim lzHits As New List(Of IndexQueryResult)
        rzBuckets = New Dictionary(Of String, String)
        SyncLock SyncRoot
            ' Nothing means no condition applied yet. The first Intersect adopts that condition's
            ' set, and each later one narrows it.
            Dim lzCandidates As HashSet(Of String) = Nothing
            For Each lstrTerm As String In lzRequired
                lzCandidates = Intersect(lzCandidates, ObjectsWith(lstrTerm))
            Next
            For Each lzTerm As String() In lzFieldTerms
                lzCandidates = Intersect(lzCandidates, ObjectsWith(lzTerm(1), lzTerm(0)))
            Next
            For Each lzAny As List(Of String) In lzAnyGroups
                Dim lzUnion As New HashSet(Of String)
                For Each lstrTerm As String In lzAny
                    lzUnion.UnionWith(ObjectsWith(lstrTerm))
                Next
                lzCandidates = Intersect(lzCandidates, lzUnion)
            Next
            ' A query with no required word, field term or OR group selects no objects. This
            ' includes a query made only of exclusions or a type.
            If lzCandidates Is Nothing Then Return lzHits
            For Each lstrTerm As String In lzExcluded
                lzCandidates.ExceptWith(ObjectsWith(lstrTerm))
            Next

            Dim lstrTypeID As String = Nothing
            ' An unknown type name gives no hits at all rather than ignoring the filter.
            If lstrType IsNot Nothing AndAlso Not rzTypeIDs.TryGetValue(lstrType, lstrTypeID) Then Return lzHits
            For Each lstrID As String In lzCandidates
                Dim lzObject As List(Of Object()) = ReadRows("SELECT ItemType, Bucket, ObjectSpec, Path FROM IndexedObjects WHERE ObjectID = @p0", lstrID)
                If lzObject.Count = 0 Then Continue For
                ' The type ID is compared without regard to case.
                If lstrTypeID IsNot Nothing AndAlso Not String.Equals(CStr(lzObject(0)(0)), lstrTypeID, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim lzTexts As List(Of Object()) = ReadRows("SELECT FieldID, ILMID, AttachmentName, Body FROM IndexTexts WHERE ObjectID = @p0 ORDER BY FieldID", lstrID)
                ' Every phrase must occur, ignoring case, inside a single text of the object.
                ' Different phrases may occur in different texts.
                If Not lzPhrases.TrueForAll(Function(lstrPhrase) lzTexts.Exists(Function(lzText) CStr(lzText(3)).ToLowerInvariant.Contains(lstrPhrase))) Then Continue For
                Dim lzHit As New IndexQueryResult_Item(lstrID, CStr(lzObject(0)(0)), CStr(lzObject(0)(2)), CStr(If(lzObject(0)(3), "")))
                AddMatches(lzHit, lzTexts, lzHighlight)
                lzHits.Add(lzHit)
                ' Maps each hit to its bucket, or to "" when the bucket column is not a string,
                ' such as NULL.
                rzBuckets(lstrID) = If(TypeOf lzObject(0)(1) Is String, CStr(lzObject(0)(1)), "")
            Next
        End SyncLock
        ' Hits with more field matches come first. Ties are ordered by object ID, compared
        ' ordinally. A field of attachments counts as one match however many of its attachments
        ' matched.
        lzHits.Sort(Function(lzA, lzB) If(lzA.FieldMatches.Count <> lzB.FieldMatches.Count, lzB.FieldMatches.Count.CompareTo(lzA.FieldMatches.Count), String.CompareOrdinal(lzA.ObjectID, lzB.ObjectID)))
        Return lzHits
    End Function

    Private Shared Function WordsOf(ByVal rstrText As String) As List(Of String)
        Dim lzWords As New List(Of String)
        For Each lzMatch As Match In mzWord.Matches(rstrText)
            lzWords.Add(lzMatch.Value.ToLowerInvariant)
        Next
        Return lzWords
    End Function

    Private Shared Function Intersect(ByVal rzSoFar As HashSet(Of String), ByVal rzMore As HashSet(Of String)) As HashSet(Of String)
        ' The sets from ObjectsWith are fresh for each call, so narrowing the first one in place
        ' affects no other caller.
        If rzSoFar Is Nothing Then Return rzMore
        rzSoFar.IntersectWith(rzMore)
        Return rzSoFar
    End Function

    ''' <summary>The objects holding a term; "abc*" takes every term starting abc.</summary>
    Private Function ObjectsWith(ByVal rstrTerm As String, Optional ByVal rstrFieldID As String = Nothing) As HashSet(Of String)
        Dim lzIDs As New HashSet(Of String)
        Dim lzRows As List(Of Object())
        ' A prefix search compares the first n characters of each term and does not filter by
        ' field. "disk*" gives the prefix "disk" with n = 4. A lone "*" leaves an empty prefix
        ' with n = 0, which every term matches.
        If rstrTerm.EndsWith("*") Then
            lzRows = ReadRows("SELECT DISTINCT ObjectID FROM IndexTerms WHERE substr(Term, 1, @p1) = @p0", rstrTerm.TrimEnd("*"c), rstrTerm.TrimEnd("*"c).Length)
        Else
            ' With no field, @p1 is NULL and any field matches; otherwise the field ID must match
            ' without regard to case.
            lzRows = ReadRows("SELECT DISTINCT ObjectID FROM IndexTerms WHERE Term = @p0 AND (@p1 IS NULL OR FieldID = @p1 COLLATE NOCASE)", rstrTerm, rstrFieldID)
        End If
        For Each lzRow As Object() In lzRows
            lzIDs.Add(CStr(lzRow(0)))
        Next
        Return lzIDs
    End Function

    ''' <summary>
    ''' Texts arrive ordered by FieldID. A field's own text becomes one match of its own. All
    ''' matching attachment texts of one field are gathered under a single attachment match, created
    ''' the first time that field comes up. Texts with no highlighted word are left out.
    ''' </summary>
    Private Shared Sub AddMatches(ByVal rzHit As IndexQueryResult, ByVal rzTexts As List(Of Object()), ByVal rzTerms As List(Of String))
        Dim lzAttachments As New Dictionary(Of String, IndexQueryFieldMatchAttachment)
        For Each lzText As Object() In rzTexts
            Dim lstrFragments As String = Highlight(CStr(lzText(3)), rzTerms, True)
            If lstrFragments Is Nothing Then Continue For
            Dim lstrFieldID As String = CStr(lzText(0))
            If CStr(lzText(1)) = "" Then
                rzHit.FieldMatches.Add(New IndexQueryFieldMatchNonAttachment(lstrFieldID, lstrFragments))
            Else
                Dim lzMatch As IndexQueryFieldMatchAttachment = Nothing
                If Not lzAttachments.TryGetValue(lstrFieldID, lzMatch) Then
                    lzMatch = New IndexQueryFieldMatchAttachment(lstrFieldID)
                    lzAttachments(lstrFieldID) = lzMatch
                    rzHit.FieldMatches.Add(lzMatch)
                End If
                lzMatch.Matches.Add(New IndexQueryAttachmentMatch(CStr(lzText(1)), CStr(lzText(2)), CStr(lzText(2)), lstrFragments))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The text as HTML with each word that matches a term in bold; with rblnFragment only the
    ''' part around the first match. Nothing when no word matches.
    ''' </summary>
    Private Shared Function Highlight(ByVal rstrText As String, ByVal rzTerms As List(Of String), ByVal rblnFragment As Boolean) As String
        Dim lzMatches As New List(Of Match)
        For Each lzWord As Match In mzWord.Matches(rstrText)
            Dim lstrWord As String = lzWord.Value.ToLowerInvariant
            ' A term ending in "*" matches any word that starts with the rest of the term; any
            ' other term must equal the lower-cased word.
            If rzTerms.Exists(Function(lstrTerm) If(lstrTerm.EndsWith("*"), lstrWord.StartsWith(lstrTerm.TrimEnd("*"c)), lstrWord = lstrTerm)) Then lzMatches.Add(lzWord)
        Next
        If lzMatches.Count = 0 Then Return Nothing
        Dim lintStart As Integer = 0, lintEnd As Integer = rstrText.Length
        If rblnFragment Then
            ' A first match at index 10 gives the span 0 to 130, so no leading "..." is written.
            lintStart = Math.Max(0, lzMatches(0).Index - cintFragmentChars \ 2)
            lintEnd = Math.Min(rstrText.Length, lzMatches(0).Index + cintFragmentChars)
        End If
        Dim lsbHtml As New StringBuilder
        If lintStart > 0 Then lsbHtml.Append("...")
        Dim lintPos As Integer = lintStart
        For Each lzWord As Match In lzMatches
            ' Matches outside the span, or crossing its end, are not bolded. A word crossing the
            ' end is cut off as plain text.
            If lzWord.Index < lintPos OrElse lzWord.Index + lzWord.Length > lintEnd Then Continue For
            lsbHtml.Append(Net.WebUtility.HtmlEncode(rstrText.Substring(lintPos, lzWord.Index - lintPos)))
            lsbHtml.Append("<B>").Append(Net.WebUtility.HtmlEncode(lzWord.Value)).Append("</B>")
            lintPos = lzWord.Index + lzWord.Length
        Next
        lsbHtml.Append(Net.WebUtility.HtmlEncode(rstrText.Substring(lintPos, lintEnd - lintPos)))
        If lintEnd < rstrText.Length Then lsbHtml.Append("...")
        ' Only full text turns line breaks into <BR>. CRLF is replaced first so each pair becomes
        ' one <BR>.
        Return If(rblnFragment, lsbHtml.ToString, lsbHtml.ToString.Replace(vbCrLf, "<BR>").Replace(vbLf, "<BR>"))
    End Function

    ''' <summary>
    ''' The whole text of an indexed attachment as HTML, with the words of the query in bold;
    ''' Nothing when the index holds no such attachment.
    ''' </summary>
    Public Function Preview(ByVal rstrQuery As String, ByVal rstrILMID As String) As String
        SyncLock SyncRoot
            ' Only the first text stored under this ID is shown.
            Dim lzRows As List(Of Object()) = ReadRows("SELECT Body FROM IndexTexts WHERE ILMID = @p0", rstrILMID)
            If lzRows.Count = 0 Then Return Nothing
            Dim lstrText As String = CStr(lzRows(0)(0))
            Dim lzTerms As New List(Of String)
            For Each lzToken As Match In mzToken.Matches(If(rstrQuery, ""))
                ' Type filters and excluded words are not highlighted. Every other token has
                ' parentheses and quotes trimmed from its ends and is split on spaces, so "(disk
                ' OR tape)" gives disk and tape.
                If Not lzToken.Groups(1).Success AndAlso lzToken.Groups(4).Value <> "-" Then
                    For Each lstrWord As String In lzToken.Value.Trim("("c, ")"c, """"c).Split(" "c)
                        If lstrWord <> "" AndAlso lstrWord <> "OR" Then lzTerms.Add(lstrWord.ToLowerInvariant)
                    Next
                End If
            Next
            ' When no query word occurs in the text, the whole text is still returned, encoded,
            ' with each line feed as <BR>.
            Return If(Highlight(lstrText, lzTerms, False), Net.WebUtility.HtmlEncode(lstrText).Replace(vbLf, "<BR>"))
        End SyncLock
    End Function
#End Region

End Class
