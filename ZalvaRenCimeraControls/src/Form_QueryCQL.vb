' Provides a window for writing, running and saving CQL queries, with an optional dictionary panel
' that describes item types and inserts CQL fragments into the editor. The shared Display
' overloads create the form, fill it through one of the Initialise routines and then show it. Each
' Initialise path ends in the common Initialise sub, which restores the layout, fills the type
' list and registers the form for object updates. RunQuery parses the editor text with CQLParser,
' runs it through gzSession and hands the results to QueryResults, which UpdateHandler later keeps
' current. The dictionary page is built in cboType_ValueChanged, and clicks on its DATA: links
' come back through DictBrowser_RequestData. mstrInitialName and mstrInitialCQL hold the saved
' baseline that the save button, SaveQuery and the closing prompt all compare against.
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common
Imports System.Text
Imports ZalvaRen.GUIUtilities

Public Class Form_QueryCQL
    Inherits CimeraForm
    Implements IUpdateHandler

    ''' <summary>
    ''' Chooses how an existing query is opened: Run makes the Initialise overloads execute the
    ''' query straight away, and NewQuery is also set when the editor is cleared.
    ''' </summary>
    Enum Mode
        NewQuery = 0
        Edit = 1
        Run = 2
    End Enum

    ''' <summary>
    ''' Opening mode; only the Initialise overloads read it, to decide whether to run the query at
    ''' once.
    ''' </summary>
    Private meMode As Mode
    ''' <summary>
    ''' The query being edited, or Nothing for an unsaved or standard query; SaveQuery replaces it
    ''' with a new NamedQuery on every save, reusing its ObjectID unless the name changed.
    ''' </summary>
    Private mzQuery As NamedQuery
    ''' <summary>
    ''' Baseline CQL, trimmed after a save, against which SetSaveButton, SaveQuery and the closing
    ''' prompt detect unsaved edits; empty for a new or standard query.
    ''' </summary>
    Private mstrInitialCQL As String
    Private mintEditorHeight As Integer
    ''' <summary>
    ''' Name as first shown or last saved; SaveQuery compares it case-insensitively to spot a query
    ''' with nothing to save.
    ''' </summary>
    Private mstrInitialName As String
    ''' <summary>
    ''' History of the ValueListItems shown in the dictionary, pushed after each successful render
    ''' and popped by the Back link, so its top is normally the type on screen and the entry below
    ''' it is the previous one.
    ''' </summary>
    Private mzDictStack As New Stack

    ''' <summary>
    ''' Opens an empty editor for a new query and puts the focus in the CQL box.
    ''' </summary>
    Public Shared Function Display() As Form_QueryCQL

        Display = New Form_QueryCQL
        Display.Initialise_NewQuery()
        Display.Show()
        Display.txtCQL.Select()

        Return Display

    End Function

    ''' <summary>
    ''' Opens a saved query in the given mode; a result of 8 or more from Initialise means the form
    ''' is not shown and Nothing is returned. Otherwise the caret is placed after the last
    ''' character, so typing appends to the loaded CQL.
    ''' </summary>
    Public Shared Function Display(ByVal rzQuery As NamedQuery, ByVal reMode As Mode) As Form_QueryCQL

        Dim lzQueryForm As New Form_QueryCQL
        Dim lintResult As Integer
        Dim lintEndPosition As Integer

        lintResult = lzQueryForm.Initialise(rzQuery, reMode)

        If lintResult >= 8 Then

            Return Nothing

        Else

            lzQueryForm.Show()
            lzQueryForm.txtCQL.Select()
            lintEndPosition = lzQueryForm.txtCQL.Text.Length
            lzQueryForm.txtCQL.SelectionStart = lintEndPosition
            Display = lzQueryForm

        End If

    End Function

    ''' <summary>
    ''' Same as the NamedQuery overload but for a standard query known only by name; the CQL box is
    ''' not filled from any query and mzQuery stays Nothing.
    ''' </summary>
    Public Shared Function Display(ByVal rstrStandardQueryName As String, ByVal reMode As Mode) As Form_QueryCQL

        Dim lzQueryForm As New Form_QueryCQL
        Dim lintResult As Integer
        Dim lintEndPosition As Integer

        lintResult = lzQueryForm.Initialise(rstrStandardQueryName, reMode)

        If lintResult >= 8 Then

            Return Nothing

        Else

            lzQueryForm.Show()
            lzQueryForm.txtCQL.Select()
            lintEndPosition = lzQueryForm.txtCQL.Text.Length
            lzQueryForm.txtCQL.SelectionStart = lintEndPosition
            Display = lzQueryForm

        End If

    End Function

    ''' <summary>
    ''' Shared setup that each Initialise path runs: restores window geometry, puts the dictionary
    ''' panel in the state remembered at the last close, disables both buttons and fills the type
    ''' list.
    ''' </summary>
    Private Sub Initialise()

        LoadLocationAndSize()

        ' Hiding first gives a known layout, so ShowDictionary starts from the query panel alone.
        HideDictionary()
        ' PATCH R4-2 - remember the state of the dictionary panel
        If Settings_GetBoolean("QueryCQL_Dictionary_Show", False) = True Then

            ShowDictionary()

        End If

        ' Callers that load existing CQL re-enable cmdQuery afterwards; the save button waits for
        ' SetSaveButton to run on an edit.
        cmdQuery.Enabled = False
        cmdSave.Enabled = False

        cboType.Items.Clear()
        cboType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        ' Each type is keyed by ObjectID and shown by Name, and cboType_ValueChanged later looks
        ' the type up by that ObjectID. Non-creatable types are shown in italics so base types
        ' stand out from those that can hold items.
        For i As Integer = 1 To gzSession.Cache.CITypes.Count
            Dim lzCIType As ItemType = gzSession.Cache.CITypes(i)
            Dim lzValueListItem As Infragistics.Win.ValueListItem = cboType.Items.Add(lzCIType.ObjectID, lzCIType.Name)
            If lzCIType.IsCreatable = False Then lzValueListItem.Appearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
        Next

        ' Register for Send/Receive
        gzUpdateHandlers.Add(Me)

    End Sub

    ''' <summary>
    ''' Blank state for a new query; the baselines are set to the cleared values so the empty fields
    ''' do not count as edits.
    ''' </summary>
    Private Sub Initialise_NewQuery()

        meMode = Mode.NewQuery

        txtQueryName.Text = ""
        txtCQL.Text = ""

        mstrInitialName = txtQueryName.Text
        mstrInitialCQL = ""

        Initialise()

    End Sub

    ''' <summary>
    ''' Loads a saved query into the editor and records its name and CQL as the baseline before the
    ''' shared setup. In Run mode the query executes before the form appears, since Display calls
    ''' Show only after this returns.
    ''' </summary>
    Private Function Initialise(ByVal rzNamedQuery As NamedQuery, ByVal reMode As Mode) As Integer

        meMode = reMode
        mzQuery = rzNamedQuery

        txtQueryName.Text = rzNamedQuery.Name
        mstrInitialName = txtQueryName.Text
        txtCQL.Text = rzNamedQuery.CQL
        mstrInitialCQL = mzQuery.CQL

        Initialise()

        cmdQuery.Enabled = True

        If meMode = Mode.Run Then

            RunQuery()

        End If

    End Function

    ''' <summary>
    ''' Loads a standard query by name only; the baseline CQL is empty, so any text typed later
    ''' counts as a change.
    ''' </summary>
    Private Function Initialise(ByVal rstrStandardQueryName As String, ByVal reMode As Mode) As Integer

        meMode = reMode

        txtQueryName.Text = rstrStandardQueryName
        mstrInitialName = txtQueryName.Text
        mstrInitialCQL = ""

        Initialise()

        cmdQuery.Enabled = True

        If meMode = Mode.Run Then

            RunQuery()

        End If

    End Function

    Private Sub cmdQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuery.Click

        RunQuery()

    End Sub

    ''' <summary>
    ''' Runs the selected text if there is a selection, otherwise the whole editor, and returns 0 on
    ''' success or 8 on any stop. For example, selecting the inner FIND application VERSION inside a
    ''' larger query runs just that sub-query. Session results of 1 to 7 show the error but still
    ''' use the results, while 8 or more stop. An empty result clears the grid instead of leaving
    ''' earlier results, and focus returns to the editor on every path shown.
    ''' </summary>
    Private Function RunQuery() As Integer

        Dim lzResults As LiveObjects = Nothing
        Dim lintResult As Integer
        Dim lstrCQL As String = ""

        If txtCQL.SelectionLength > 0 Then

            lstrCQL = txtCQL.SelectedText

        Else

            lstrCQL = txtCQL.Text

        End If

        Dim lzQuery As CIQuery = Nothing
        Try
            ' Only CQLParserException is caught here; it is reported as a message box rather than
            ' through the error display used for session failures.
            lzQuery = CQLParser.Parse(lstrCQL, gzSession.Cache).Query
        Catch ex As CQLParserException
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            txtCQL.Select()
            Return 8
        End Try

        Dim lzError As New ErrorInfo

        lintResult = gzSession.Query(lzQuery, lzResults, lzError)
        If lintResult > 0 Then

            Form_ErrorDisplay.Display(lzError)

            If lintResult >= 8 Then
                txtCQL.Select()
                Return 8

            End If

        End If

        If lzResults.Count = 0 Then

            QueryResults.Clear()
            txtCQL.Select()
            Return 8

        End If

        QueryResults.Initialise(lzResults)

        txtCQL.Select()

        Return 0

    End Function

    ' PATCH R4-2 - set the save button enabled state, not just enable it
    Private Sub txtQueryName_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQueryName.ValueChanged

        SetSaveButton()

    End Sub

    ''' <summary>
    ''' Enables Save only when the name and CQL are non-blank, the name does not begin with
    ''' Standard: in any letter case, and the trimmed CQL differs from the baseline. For example, a
    ''' name of ' standard:all ' trims and upper-cases to STANDARD:ALL and keeps Save disabled. A
    ''' rename alone, with the CQL unchanged, also leaves Save disabled.
    ''' </summary>
    Private Sub SetSaveButton()

        Dim lstrName As String = txtQueryName.Text.Trim.ToUpper

        If lstrName = "" Then

            cmdSave.Enabled = False

        ElseIf txtCQL.Text.Trim = "" Then

            cmdSave.Enabled = False

        ElseIf lstrName.StartsWith("Standard:".ToUpper) Then

            cmdSave.Enabled = False

        ElseIf txtCQL.Text.Trim = mstrInitialCQL Then

            cmdSave.Enabled = False

        Else

            cmdSave.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Shows the syntax help built by GetHelpText_CQLSyntax in a separate browser window.
    ''' </summary>
    Private Sub cmdShowSyntax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowSyntax.Click

        Form_DisplayBrowser.Display(GetHelpText_CQLSyntax(), "CQL Syntax")

    End Sub

    ''' <summary>
    ''' The button caption doubles as the panel state, since ShowDictionary and HideDictionary swap
    ''' it between Show and Hide.
    ''' </summary>
    Private Sub cmdDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDictionary.Click

        If cmdDictionary.Text.StartsWith("Show") Then

            ShowDictionary()

        Else

            HideDictionary()

        End If

    End Sub

    ''' <summary>
    ''' Re-adding pnlQuery after the dictionary and splitter changes its place in the Controls
    ''' collection, which decides the docking order, so the query panel docks to the left of the
    ''' splitter. Layout is suspended so the panels are arranged once, at ResumeLayout.
    ''' </summary>
    Private Sub ShowDictionary()

        Me.SuspendLayout()
        Me.Controls.Remove(pnlQuery)
        Me.Controls.Add(pnlDictionary)
        Me.Controls.Add(SplitterDictionary)
        ' restore to the min width
        pnlQuery.Dock = DockStyle.Left
        ' 560 is the same minimum that MaintainMinimumQuerySize enforces.
        pnlQuery.Width = 560
        Me.Controls.Add(pnlQuery)
        cmdDictionary.Text = "Hide &Dictionary"
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' The splitter and dictionary are only removed from Controls, not disposed, and setting Fill
    ''' lets the query panel take the whole client area until ShowDictionary adds them back.
    ''' </summary>
    Private Sub HideDictionary()

        Me.SuspendLayout()
        ' First remove the dictionary panel 
        Me.Controls.Remove(SplitterDictionary)
        Me.Controls.Remove(pnlDictionary)
        pnlQuery.Dock = DockStyle.Fill
        cmdDictionary.Text = "Show &Dictionary"
        Me.ResumeLayout()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Prompts only when the trimmed CQL differs from the trimmed baseline, so a name-only change
    ''' closes without asking. Yes saves and cancels the close if SaveQuery returns more than 4, No
    ''' discards, and Cancel keeps the form open. The dictionary setting is written only when the
    ''' close goes ahead, because both cancelling branches exit first; Initialise reads it back next
    ''' time.
    ''' </summary>
    Private Sub Form_QueryCQL_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' also track if CQL is deleted
        If txtCQL.Text.Trim <> mstrInitialCQL.Trim Then

            ' Brings this form to the front so the user can see which query the prompt refers to.
            Me.Activate()
            Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")

                Case MsgBoxResult.Yes

                    If SaveQuery() > 4 Then

                        e.Cancel = True
                        Exit Sub

                    End If

                Case MsgBoxResult.No

                Case MsgBoxResult.Cancel

                    e.Cancel = True
                    Exit Sub

            End Select

        End If

        ' PATCH R4-2 - remember the state of the dictionary panel

        If Me.Controls.Contains(pnlDictionary) Then

            Settings_SetBoolean("QueryCQL_Dictionary_Show", True)

        Else

            Settings_SetBoolean("QueryCQL_Dictionary_Show", False)

        End If

    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        SaveQuery()

    End Sub

    ''' <summary>
    ''' Validates the name, builds a NamedQuery, stores it as XML in the settings under QUERY_ plus
    ''' its ObjectID, and saves the settings. Returns 8 when the save is refused or throws; the
    ''' closing prompt treats any result above 4 as failure and keeps the form open.
    ''' </summary>
    Private Function SaveQuery() As Integer

        Try

            Dim lstrName As String = txtQueryName.Text.Trim

            ' do not permit the name Standard:xxxxxx
            '          as these are reserved for internal use

            If lstrName = "" Then

                MsgBox("Please give the query a name")
                txtQueryName.Select()

                Return 8

            End If

            ' A name differing only in letter case, with CQL matching the baseline, counts as
            ' nothing to save and returns 0, so closing can continue.
            If lstrName.ToUpper = mstrInitialName.ToUpper Then

                If txtCQL.Text.Trim = mstrInitialCQL Then

                    MsgBox("No changes made", MsgBoxStyle.Exclamation)

                    Return 0

                End If

            End If

            If lstrName.ToUpper.StartsWith("Standard:".ToUpper) Then

                MsgBox("Query names starting ""Standard:"" are reserved for system use and cannot be saved or overwritten")
                txtQueryName.Select()

                Return 8

            End If

            ' A new query, or one whose name changed (compared case-sensitively here), gets a
            ' fresh QRY: ObjectID from a new GUID after a case-insensitive duplicate check against
            ' the private queries. Keeping the name reuses the ObjectID, so the same setting is
            ' overwritten; the setting stored under an earlier ID is not touched here.
            If mzQuery Is Nothing OrElse mzQuery.Name <> lstrName Then

                For Each lzQuery As NamedQuery In Form_Queries.GetPrivateQueries

                    If lzQuery.Name.ToUpper = lstrName.ToUpper Then

                        MsgBox("A query already exists with the name """ & lstrName & """. Please choose a different name")
                        txtQueryName.Select()

                        Return 8

                    End If

                Next

                mzQuery = New NamedQuery("QRY:" & System.Guid.NewGuid().ToString, lstrName, txtCQL.Text)

            Else

                ' Update the object with the new settings
                mzQuery = New NamedQuery(mzQuery.ObjectID, lstrName, txtCQL.Text)

            End If

            ' The key joins QUERY_ with the ObjectID, so each query occupies its own setting, such
            ' as QUERY_QRY: followed by the GUID text.
            Dim lstrSettingName As String = "QUERY_" & mzQuery.ObjectID

            Settings_SetString(lstrSettingName, mzQuery.XMLSerializeObject(New CimeraXMLSerializer()).OuterXml)

            Dim lzError As New Common.ErrorInfo

            Dim lintResult As Integer = gzSettings.SaveSettings(lzError)

            ' A failed SaveSettings is shown but does not stop the method; the baseline is still
            ' moved and the update still passed on.
            If lintResult > 0 Then

                Form_ErrorDisplay.Display(lzError)

            End If

            ' Moving the baseline makes later SetSaveButton checks and the closing prompt treat
            ' the saved text as unchanged.
            mstrInitialName = lstrName
            mstrInitialCQL = txtCQL.Text.Trim

            ' Passes the saved query on through CascadeObjectUpdate as an Update for its ObjectID.
            CascadeObjectUpdate(ObjectAction.Update, mzQuery.ObjectID, mzQuery)

            MsgBox("Query Saved", MsgBoxStyle.Information)

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraGUIError.CIG057(ex))
            Return 8

        End Try

    End Function

    ''' <summary>
    ''' Clears the query, name, CQL and results. The snapshots are left unchanged.
    ''' </summary>
    Private Sub cmdNewQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewQuery.Click

        ' Clearing txtCQL fires TextChanged, which disables Run Query and re-evaluates the save
        ' button.
        meMode = Mode.NewQuery
        mzQuery = Nothing
        txtQueryName.Text = ""
        txtCQL.Text = ""
        QueryResults.Clear()

    End Sub

    ''' <summary>
    ''' Run Query is available only while the editor holds non-blank text, and the F5 shortcut
    ''' checks the same flag.
    ''' </summary>
    Private Sub txtCQL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCQL.TextChanged

        cmdQuery.Enabled = (txtCQL.Text.Trim <> "")
        SetSaveButton()

    End Sub

    ''' <summary>
    ''' Builds the dictionary page for the selected type as an HTML body, wraps it in the CQL
    ''' Dictionary Template through HTMLReport and shows it in DictBrowser. Every link uses a DATA:
    ''' URL whose parts, split on |, are read back by DictBrowser_RequestData. The browser is
    ''' blanked first, so a cleared selection or a failed render leaves it empty.
    ''' </summary>
    Private Sub cboType_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.ValueChanged

        DictBrowser.Text = ""

        If cboType.Value Is Nothing Then Exit Sub

        Dim lintResult As Integer
        Dim lstrHTML As String = Nothing
        Dim lzBuilder As New StringBuilder

        ' The script cancels the browser's context menu on the generated page.
        lzBuilder.Append("<script>")
        lzBuilder.Append("document.oncontextmenu=new Function(""return false"")")
        lzBuilder.Append("</script>")

        Dim lzItemType As ItemType = Nothing

        lzItemType = gzSession.Cache.CITypes.BuiltItemTypes.Item(CStr(cboType.Value))

        lzBuilder.Append("<table><tr><td class=TypeHeader>")
        ' The type name in the header is a TYPE link, which inserts the name into the CQL when
        ' clicked.
        lzBuilder.Append("Item Type: <a href=""DATA:TYPE|" & lzItemType.Name & """>" & lzItemType.Name & "</a>")
        ' The Back link that follows names the top of mzDictStack, which is the previously shown
        ' type, because the current one is pushed only after rendering succeeds.
        lzBuilder.Append("</td></tr></table>")

        ' PATCH R4-2
        If mzDictStack.Count > 0 Then
            ' Display a Back button
            lzBuilder.Append(" << Back to <a href=""DATA:PREVTYPE"">" & CType(mzDictStack.Peek, Infragistics.Win.ValueListItem).DisplayText & "</a><br><br>")
        End If

        ' PATCH R4-1
        If lzItemType.IsCreatable = False Then

            lzBuilder.Append("This Item Type is used for inheritance - No Items will exist of this type<br>")

        End If

        ' Write Type Info
        lzBuilder.Append("<table>")
        lzBuilder.Append("<tr>" & _
                         "<td class=SectionHeader colspan=2>Type Information</td>" & _
                         "</tr>")

        ' Ancestors here exclude the type itself; each is a TYPEID link, so a click switches the
        ' dictionary to that type.
        Dim lzAncestors As KeyList = gzSession.Cache.CITypes.GetAncestorsExclusive(lzItemType.ObjectID)

        If lzAncestors.Count > 0 Then

            Dim lzInfoSB As New StringCollection
            For Each lstrAncestor As String In lzAncestors

                Dim lzType As ItemType = gzSession.Cache.CITypes(lstrAncestor)
                lzInfoSB.Add("<a href=""DATA:TYPEID|" & lzType.ObjectID & """>" & lzType.Name & "</a>", lzType.ObjectID)

            Next

            lzBuilder.Append("<tr>" & _
                             "<td class=InfoName>Inherits from</td>" & _
                             "<td class=InfoData>" & lzInfoSB.ToStringDelim(", ") & "</td>" & _
                             "</tr>")

        End If

        ' Descendants link the same way, letting the user walk down the type hierarchy.
        Dim lzDescendents As KeyList = gzSession.Cache.CITypes.GetDescendentsExclusive(lzItemType.ObjectID)

        If lzDescendents.Count > 0 Then

            Dim lzInfoSB As New StringCollection
            For Each lstrDescendent As String In lzDescendents

                Dim lzType As ItemType = gzSession.Cache.CITypes(lstrDescendent)

                lzInfoSB.Add("<a href=""DATA:TYPEID|" & lzType.ObjectID & """>" & lzType.Name & "</a>", lzType.Name)

            Next

            lzBuilder.Append("<tr>" & _
                             "<td class=InfoName>Inherited by</td>" & _
                             "<td class=InfoData>" & lzInfoSB.ToStringDelim(", ") & "</td>" & _
                             "</tr>")

        End If

        ' PATCH R4-1
        If lzItemType.IsCreatable = True Then

            ' Buckets and statuses are listed only for creatable types, and statuses also need a
            ' life cycle ID that is neither blank nor LCY:$SINGLESTATE.
            lzBuilder.Append("<tr>" & _
                             "<td class=InfoName>Buckets</td>" & _
                             "<td class=InfoData>" & GetSortedBucketListHTML(lzItemType).ToStringDelim(", ") & "</td>" & _
                             "</tr>")

            If lzItemType.LifeCycleObjectID <> "" AndAlso lzItemType.LifeCycleObjectID <> "LCY:$SINGLESTATE" Then

                lzBuilder.Append("<tr>" & _
                                 "<td class=InfoName>Statuses</td>" & _
                                 "<td class=InfoData>" & GetSortedStatusListHTML(lzItemType).ToStringDelim(", ") & "</td>" & _
                                 "</tr>")

            End If

        End If

        lzBuilder.Append("</table>")

        lzBuilder.Append("<table>")
        lzBuilder.Append("<tr>" & _
                         "<td class=SectionHeader colspan=5>Fields</td>" & _
                         "</tr>")

        lzBuilder.Append("<tr>" & _
                         "<td class=ColumnHeader>Field Name</td>" & _
                         "<td class=ColumnHeader>Section</td>" & _
                         "<td class=ColumnHeader>Display Name</td>" & _
                         "<td class=ColumnHeader>Format</td>" & _
                         "<td class=ColumnHeader>Description</td>")

        Dim lzFieldHTML As New StringCollection
        For Each lzFieldDef As FieldDef In lzItemType.CIFields

            ' PATCH R4-2 the Item ID field is internal only - do not show it to the user
            If lzFieldDef.Type <> FieldDef.FieldType.IDType AndAlso _
               lzFieldDef.Type <> FieldDef.FieldType.LastModifiedBy Then

                lzFieldHTML.Add(GetFieldHTML(lzFieldDef, lzItemType.CIDisplayItems, lzItemType.CISections))

            End If

        Next

        ' Each row carries the Section/Label/Name key built by GetFieldHTML, and sorting on that
        ' key groups the rows by form section before label and name.
        lzFieldHTML.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Key, False)
        lzBuilder.Append(lzFieldHTML.ToStringDelim(" "))

        lzBuilder.Append("</table>")

        ' PATCH R4-2 show links to data for this type
        Dim llstrAllTypeIDs As KeyList = gzSession.Cache.CITypes.GetAncestors(lzItemType.ObjectID)

        ' Links come from every valid link whose part 1 covers this type or its ancestors, using
        ' the forward text. Non-Owner links whose part 2 covers the type are also listed, using
        ' the backward text.
        lzBuilder.Append("<table>")
        lzBuilder.Append("<tr><td colspan=2 class=SectionHeader>Links</td></tr>")
        Dim lzLinkInfo As New Strings
        ' One valid link can add two rows, one for each side, when both of its parts cover this
        ' type family. Each row comes from BuildLinkedTypesText and names the types on the
        ' opposite part.
        For Each lzVl As ValidLink In gzSession.Cache.ValidLinks

            If lzVl.GetAllTypeIDsPart1(ge_BasicObjectType.CIObject).Intersect(llstrAllTypeIDs).Any Then

                Dim lstrText As String = gzSession.Cache.Links(lzVl.LinkObjectID).ForwardText
                lzLinkInfo.Add(Me.BuildLinkedTypesText(lstrText, lzVl.Part2).ToString)

            End If

            If lzVl.Type <> ValidLink.LinkType.Owner AndAlso lzVl.GetAllTypeIDsPart2(ge_BasicObjectType.CIObject).Intersect(llstrAllTypeIDs).Any Then

                Dim lstrText As String = gzSession.Cache.Links(lzVl.LinkObjectID).BackwardText
                lzLinkInfo.Add(Me.BuildLinkedTypesText(lstrText, lzVl.Part1).ToString)

            End If

        Next

        ' Rows are sorted as whole HTML strings; since each begins with the same markup followed
        ' by the link text, the order is set mainly by that text.
        lzLinkInfo.Sort()
        lzBuilder.Append(lzLinkInfo.ToStringDelim(" "))

        lzBuilder.Append("</table>")

        ' Now the Version fields
        If lzItemType.IsVersionable = True Then

            ' Versionable types get a second set of tables built the same way from the version
            ' fields, display items, sections and links, matched with the CIVersion object type
            ' instead of CIObject.
            lzBuilder.Append("<table>")
            lzBuilder.Append("<tr>" & _
                             "<td class=SectionHeader colspan=5>Version Fields</td>" & _
                             "</tr>")

            lzBuilder.Append("<tr>" & _
                             "<td class=ColumnHeader>Field Name</td>" & _
                             "<td class=ColumnHeader>Section</td>" & _
                             "<td class=ColumnHeader>Display Name</td>" & _
                             "<td class=ColumnHeader>Format</td>" & _
                             "<td class=ColumnHeader>Description</td>")

            lzFieldHTML = New StringCollection

            For Each lzFieldDef As FieldDef In lzItemType.CIVFields

                ' Unlike the item fields, every version field except ID-type ones is listed, plus
                ' the FLD:A$CIVCIID ID field, and LastModifiedBy is not excluded here.
                If lzFieldDef.ID = "FLD:A$CIVCIID" OrElse lzFieldDef.Type <> FieldDef.FieldType.IDType Then

                    lzFieldHTML.Add(GetFieldHTML(lzFieldDef, lzItemType.CIVDisplayItems, lzItemType.CIVSections))

                End If

            Next

            lzFieldHTML.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Key, False)
            lzBuilder.Append(lzFieldHTML.ToStringDelim(" "))

            lzBuilder.Append("</table>")

            ' PATCH R4-2 show links to version data for this type
            lzBuilder.Append("<table>")
            lzBuilder.Append("<tr><td colspan=2 class=SectionHeader>Links</td></tr>")
            lzLinkInfo = New Strings
            For Each lzVl As ValidLink In gzSession.Cache.ValidLinks

                If lzVl.GetAllTypeIDsPart1(ge_BasicObjectType.CIVersion).Intersect(llstrAllTypeIDs).Any Then

                    Dim lstrText As String = gzSession.Cache.Links(lzVl.LinkObjectID).ForwardText
                    lzLinkInfo.Add(Me.BuildLinkedTypesText(lstrText, lzVl.Part2).ToString)

                End If

                If lzVl.Type <> ValidLink.LinkType.Owner AndAlso lzVl.GetAllTypeIDsPart2(ge_BasicObjectType.CIVersion).Intersect(llstrAllTypeIDs).Any Then

                    Dim lstrText As String = gzSession.Cache.Links(lzVl.LinkObjectID).BackwardText
                    lzLinkInfo.Add(Me.BuildLinkedTypesText(lstrText, lzVl.Part1).ToString)

                End If

            Next

            lzLinkInfo.Sort()
            lzBuilder.Append(lzLinkInfo.ToStringDelim(" "))

            lzBuilder.Append("</table>")

        End If

        Dim lzReport As New HTMLReport
        lzReport.ReportBody = lzBuilder.ToString

        Dim lzError As New ErrorInfo

        ' Render results above 4 abort before display, so the browser stays blank and nothing is
        ' pushed; results from 1 to 4 show the error and carry on.
        lintResult = lzReport.GetHTML("CQL Dictionary Template.htm", lstrHTML, lzError)
        If lintResult > 0 Then

            Form_ErrorDisplay.Display(lzError)
            If lintResult > 4 Then Exit Sub

        End If

        DictBrowser.DisplayHTML(lstrHTML)
        ' Pushing after display is what lets the next page's Back link name this type.
        mzDictStack.Push(cboType.SelectedItem)

        DictBrowser.Select()

    End Sub

    ''' <summary>
    ''' Returns one BUCKET link per bucket of the type, each added with the bucket name as its
    ''' second value and sorted through SortByKey with the Value option. Clicking a bucket inserts
    ''' its name as a quoted CQL string.
    ''' </summary>
    Private Function GetSortedBucketListHTML(ByVal rzItemType As ItemType) As StringCollection

        GetSortedBucketListHTML = New StringCollection
        For Each lzBucket As Bucket In gzSession.Cache.Buckets.GetAllBucketsForType(rzItemType.ObjectID)

            GetSortedBucketListHTML.Add("<a href=""DATA:BUCKET|" & lzBucket.Name & """>" & lzBucket.Name & "</a>", lzBucket.Name)

        Next

        GetSortedBucketListHTML.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Value, False)

    End Function

    ''' <summary>
    ''' Lists the statuses of the type's life cycle as STATUS links, built and sorted the same way
    ''' as the bucket list.
    ''' </summary>
    Private Function GetSortedStatusListHTML(ByVal rzItemType As ItemType) As StringCollection

        GetSortedStatusListHTML = New StringCollection
        For Each lzStatus As Status In gzSession.Cache.LifeCycles(rzItemType.LifeCycleObjectID).GetAllStatuses(gzSession.Cache)

            GetSortedStatusListHTML.Add("<a href=""DATA:STATUS|" & lzStatus.Name & """>" & lzStatus.Name & "</a>", lzStatus.Name)

        Next

        GetSortedStatusListHTML.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Value, False)

    End Function

    ''' <summary>
    ''' Produces one table row per type criterion in the target part: the link text, a link to the
    ''' criterion's type and, in parentheses, links to its descendants sorted by type name. Link
    ''' text with a space after its first character is bracketed for CQL, so Affected Build becomes
    ''' [Affected Build] in the href while the row label shows the plain text.
    ''' </summary>
    Private Function BuildLinkedTypesText(ByVal rstrLinkText As String, ByVal rzTargetLinkPart As ValidLinkPart) As System.Text.StringBuilder

        Dim lzLinkText As New System.Text.StringBuilder
        Dim lstrLinkText As String = ""

        If rstrLinkText.IndexOf(" "c) > 0 Then

            lstrLinkText = "[" & rstrLinkText & "]"

        Else

            lstrLinkText = rstrLinkText

        End If

        For Each lzVTC As ValidTypeCriteria In rzTargetLinkPart.ValidLinkTypes

            Dim lblnVersion As Boolean = False

            ' Tests only the Version bit of the criterion's object type flags; when it is set, the
            ' generated subqueries ask for VERSION items.
            If CBool(lzVTC.CIObjType And CIObject.CIObjectType.Version) = True Then

                lblnVersion = True

            End If

            lzLinkText.Append("<tr><td class=LinkName>" & rstrLinkText & "</td><td class=LinkTypes>")
            lzLinkText.Append(Me.BuildLinkedTypeHTML(lstrLinkText, lzVTC.CITypeID, lblnVersion))

            Dim lzDescendents As Common.Strings = gzSession.Cache.CITypes.GetDescendentsExclusive(lzVTC.CITypeID)

            If lzDescendents.Count > 0 Then

                lzLinkText.Append(" ( ")
                Dim lzSortedCollection As New StringCollection
                For Each lstrTypeID As String In lzDescendents

                    lzSortedCollection.Add(Me.BuildLinkedTypeHTML(lstrLinkText, lstrTypeID, lblnVersion).ToString, gzSession.Cache.CITypes.Item(lstrTypeID).Name)

                Next

                lzSortedCollection.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Key, False)
                lzLinkText.Append(lzSortedCollection.ToStringDelim(", ") & ")")

            End If

            lzLinkText.Append("</a></td></tr>")

        Next

        Return lzLinkText

    End Function

    ''' <summary>
    ''' Writes the start of an anchor whose DATA:LINK URL holds a ready-made subquery opener
    ''' followed by the type ID. For link hosts to versions of application, the URL reads
    ''' DATA:LINK|hosts(FIND application VERSION WHERE|, then the type ID, and the visible text is
    ''' application version. RequestData inserts the opener into the CQL and switches the dictionary
    ''' to that type.
    ''' </summary>
    Private Function BuildLinkedTypeHTML(ByVal rstrDelimitedLinkText As String, ByVal rstrTypeID As String, ByVal rblnVersion As Boolean) As System.Text.StringBuilder

        Dim lzLinkText As New System.Text.StringBuilder

        lzLinkText.Append("<a href=""DATA:LINK|" & rstrDelimitedLinkText & "(FIND ")
        Dim lstrTypeName As String = gzSession.Cache.CITypes(rstrTypeID).Name

        If lstrTypeName.IndexOf(" "c) > 0 Then

            lzLinkText.Append("[" & lstrTypeName & "]")

        Else

            lzLinkText.Append(lstrTypeName)

        End If

        If rblnVersion = True Then

            lzLinkText.Append(" VERSION")

        End If

        lzLinkText.Append(" WHERE|" & rstrTypeID & """>" & lstrTypeName)

        If rblnVersion = True Then

            lzLinkText.Append(" version")

        End If

        Return lzLinkText

    End Function

    ''' <summary>
    ''' Attachment and history fields are listed without a link, so they cannot be inserted from the
    ''' dictionary. The first display item with a matching ID sets the section and label. An unknown
    ''' SectionID shows as "General".
    ''' </summary>
    Private Function GetFieldHTML(ByVal rzFieldDef As FieldDef, _
                                  ByVal rzDisplayItems As FormDisplayItemCollection, _
                                  ByVal rzSections As FormSectionCollection) As KeyValuePair

        ' Returns the row HTML paired with a sort key; a field with no matching display item gets
        ' empty section and label cells and the key //Name, so such fields share an empty section
        ' and label prefix.
        Dim lzBuilder As New System.Text.StringBuilder

        lzBuilder.Append("<tr>")

        If rzFieldDef.Format = FieldDef.FieldFormat.aAttachments OrElse _
           rzFieldDef.Format = FieldDef.FieldFormat.hHistory Then

            lzBuilder.Append("<td class=FieldName>" & rzFieldDef.Name & "</td>")

        Else

            lzBuilder.Append("<td class=FieldName><a href=""DATA:FIELD|" & rzFieldDef.Name & """>" & rzFieldDef.Name & "</a></td>")

        End If

        Dim lblnFound As Boolean = False
        Dim lstrDictKey As String = ""

        For Each lzDisplayItem As FormDisplayItem In rzDisplayItems

            If lzDisplayItem.ObjectID = rzFieldDef.ID Then

                Dim lstrSectionName As String = "General"

                If rzSections.Exists(lzDisplayItem.SectionID) Then

                    lstrSectionName = rzSections(lzDisplayItem.SectionID).Name

                End If

                ' For a display item in section Details labelled Owner on field CIOwner, the key
                ' becomes Details/Owner/CIOwner.
                lzBuilder.Append("<td class=FieldData>" & lstrSectionName & "</td>" & _
                                 "<td class=FieldData>" & lzDisplayItem.LabelText & "</td>")

                ' Set the sort key to group fields in the order they appear on the add form
                lstrDictKey = lstrSectionName & "/" & lzDisplayItem.LabelText & "/" & rzFieldDef.Name

                lblnFound = True
                Exit For

            End If

        Next

        If Not lblnFound Then

            lzBuilder.Append("<td></td><td></td>")
            lstrDictKey = "//" & rzFieldDef.Name

        End If

        lzBuilder.Append("<td class=FieldData>" & rzFieldDef.GetFieldTypeDescription)

        ' Any range text is appended in parentheses after the format description, for example
        ' (1-10).
        Dim lstrRangeText As String = Me.GetRangeText(rzFieldDef)

        If lstrRangeText <> "" Then

            lzBuilder.Append("(" & lstrRangeText.Trim & ")")

        End If

        lzBuilder.Append("</td>")
        lzBuilder.Append("<td class=FieldData>" & rzFieldDef.Description & "</td>")

        lzBuilder.Append("</tr>")

        Return New KeyValuePair(lstrDictKey, lzBuilder.ToString)

    End Function

    ''' <summary>
    ''' Builds a low-high range description from RangeLow and RangeHigh. A date low beginning 00 and
    ''' a date high beginning 31/12/9999 are left out, and selection lists show each value as a
    ''' VALUE link. An integer field with RangeLow 1 and RangeHigh 10 gives 1-10, while a field with
    ''' only a high bound gives a leading dash before that value.
    ''' </summary>
    Private Function GetRangeText(ByVal rzFieldDef As FieldDef) As String

        GetRangeText = ""

        If rzFieldDef.RangeLow <> "" Then

            Select Case rzFieldDef.Type

                Case Common.FieldDef.FieldType.DateTime, Common.FieldDef.FieldType.Date

                    If rzFieldDef.RangeLow.StartsWith("00") = False Then

                        GetRangeText = rzFieldDef.RangeLow

                    End If

                Case Common.FieldDef.FieldType.StandardSelectionList, Common.FieldDef.FieldType.UserSelectionList

                    ' Each value becomes a link followed by a comma and the last comma is trimmed,
                    ' so values A and B give two links separated by one comma.
                    For Each lstrRangeVal As String In rzFieldDef.GetRangeSelectionList

                        GetRangeText &= "<a href=""DATA:VALUE|" & lstrRangeVal & """>" & lstrRangeVal & "</a>,"

                    Next

                    ' Remove trailing comma
                    GetRangeText = GetRangeText.Trim(","c)

                Case Else

                    GetRangeText = rzFieldDef.RangeLow

            End Select

        End If

        If rzFieldDef.RangeHigh <> "" Then

            Select Case rzFieldDef.Type

                Case Common.FieldDef.FieldType.DateTime, Common.FieldDef.FieldType.Date

                    If rzFieldDef.RangeHigh.StartsWith("31/12/9999") Then

                    Else

                        GetRangeText &= "-" & rzFieldDef.RangeHigh

                    End If

                Case Else

                    GetRangeText &= "-" & rzFieldDef.RangeHigh

            End Select

        End If

    End Function

    ''' <summary>
    ''' Handles clicks on DATA: links: the first five characters, DATA:, are stripped, the rest is
    ''' URL-decoded and split on |, and the first part picks the action. TYPEID and PREVTYPE switch
    ''' the page through cboType; BUCKET, STATUS and VALUE insert a quoted string; FIELD and TYPE
    ''' insert names, bracketed when they contain a space after the first character; LINK inserts a
    ''' subquery opener and then switches to its type.
    ''' </summary>
    Private Sub DictBrowser_RequestData(ByVal rstrDataURL As String, ByRef rstrHTML As String) Handles DictBrowser.RequestData

        Dim lstrData As String = System.Web.HttpUtility.UrlDecode(rstrDataURL.Substring(5))
        Dim lastrData() As String = lstrData.Split("|"c)

        Select Case lastrData(0).ToUpper

            ' Two pops: the first discards the page on screen and the second takes the previous
            ' one. Assigning it to cboType re-renders that type when the value changes, which
            ' pushes it back, so the stack shrinks by one.
            Case "PREVTYPE"

                ' Pop the current item off the stack
                mzDictStack.Pop()

                ' Show the previous type
                cboType.Value = CStr(DirectCast(mzDictStack.Pop(), Infragistics.Win.ValueListItem).DataValue)

            Case "TYPEID"

                cboType.Value = lastrData(1)

                txtCQL.Select()

            Case "BUCKET", "STATUS", "VALUE"

                ' Clicking a bucket named Live, for example, inserts 'Live' with the surrounding
                ' quotes.
                Me.InsertCQL("'" & lastrData(1) & "'")

            Case "LINK"

                ' Inserts an opener such as hosts(FIND application VERSION WHERE and moves the
                ' dictionary to that type so its fields can be picked next; the timer gives focus
                ' back to the editor on a later tick, after this handler has finished.
                Me.InsertCQL(lastrData(1))
                cboType.Value = lastrData(2)
                FocusTimer.Start()

            Case "TYPE"

                Dim lstrName As String = ""
                If lastrData(1).IndexOf(" ") > 0 Then
                    lstrName = "[" & lastrData(1) & "]"
                Else
                    lstrName = lastrData(1)
                End If
                ' On an empty editor a type starts a whole query, so clicking server inserts FIND
                ' server WHERE.
                If txtCQL.Text.Trim = "" Then
                    lstrName = "FIND " & lstrName & " WHERE"
                End If
                Me.InsertCQL(lstrName)

            Case "FIELD"

                If lastrData(1).IndexOf(" ") > 0 Then
                    Me.InsertCQL("[" & lastrData(1) & "]")
                Else
                    Me.InsertCQL(lastrData(1))
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Replaces any selection with the text, adds a leading space unless the caret is at the start
    ''' or follows a space or '(', adds a trailing space in every case, and leaves the caret after
    ''' the insert. With FIND server WHERE and the caret at 17, inserting CIName adds ' CIName ' and
    ''' moves the caret to 25.
    ''' </summary>
    Private Sub InsertCQL(ByVal rstrText As String)

        Dim lintStartPos As Integer = txtCQL.SelectionStart

        If txtCQL.SelectionLength > 0 Then

            txtCQL.Text = txtCQL.Text.Remove(txtCQL.SelectionStart, txtCQL.SelectionLength)
            ' The caret is restored from the position saved before Text was replaced, because the
            ' spacing check and the insert below both work from SelectionStart.
            txtCQL.SelectionStart = lintStartPos

        End If

        If txtCQL.SelectionStart > 0 Then

            If txtCQL.Text.Substring(txtCQL.SelectionStart - 1, 1) <> " " AndAlso _
               txtCQL.Text.Substring(txtCQL.SelectionStart - 1, 1) <> "(" Then

                rstrText = " " & rstrText

            End If

        End If

        rstrText &= " "
        txtCQL.Text = txtCQL.Text.Insert(txtCQL.SelectionStart, rstrText)
        ' Computed from the saved start rather than read back, placing the caret just after the
        ' inserted text and its trailing space.
        txtCQL.SelectionStart = lintStartPos + rstrText.Length
        txtCQL.Select()

    End Sub

    ''' <summary>
    ''' Builds the syntax help page through HelpTextFormatter; #EX and #/EX pairs surround the
    ''' example text handed to the formatter. The closing notes about F5 and running a selection
    ''' describe behaviour that RunQuery and the form's KeyUp handler provide.
    ''' </summary>
    Private Function GetHelpText_CQLSyntax() As String

        Dim lzHelp As New HelpTextFormatter
        lzHelp.Initialise()

        lzHelp.AddHead("CQL (Cimera Query Language) Syntax")
        lzHelp.NewLine()

        lzHelp.AddText("The syntax of a CQL query is:")
        lzHelp.NewLine()
        lzHelp.AddExample("FIND item-type [VERSION] [ WHERE [NOT] <i>condition</i> [logical-operator [NOT] <i>condition</i>...] ]")
        lzHelp.NewLine()
        lzHelp.AddText("Where:")
        lzHelp.AddText("<ul><li>Square brackets #EX[ ]#/EX indicate an optional clause</li>")
        lzHelp.AddText("<li>'#EX...#/EX' indicates a repeating (0 or more occurences) clause</li>")
        lzHelp.AddText("<li>#EXlogical-operator#/EX is #EXAND#/EX or #EXOR#/EX</li>")
        lzHelp.AddText("<li>Conditions can be surrounded by parentheses to give the correct precedence, e.g. #EXA AND (B OR C)#/EX</li>")
        lzHelp.AddText("<li>Use quotes to delimit string values, e.g. #EX'In Use'#/EX</li>")
        lzHelp.AddText("<li>Use square brackets to specify Item Types, Field or Link names that contain spaces, e.g. #EX[Environment Component]#/EX</li>")
        lzHelp.AddText("<li>Comments can be included within queries between #EX/*#/EX and #EX*/#/EX</li></ul>")
        lzHelp.AddText("<i>Note: queries are case insensitive, keywords are represented here in uppercase for clarity</i>")
        lzHelp.NewLine()

        lzHelp.AddHead("<i>Condition</i> syntax")
        lzHelp.NewLine()

        lzHelp.AddText("<u>For Fields:</u>")
        lzHelp.NewLine()
        lzHelp.AddText("#EXfieldname-or-id <i>operator</i> [value-or-valuelist]#/EX")
        lzHelp.AddText("Note: The fieldname can be the field's form label (e.g. #EXName#/EX), its unique fieldname (e.g. #EXCIName#/EX) or its unique ID (e.g. #EXFLD:A$CINAME#/EX)")
        lzHelp.AddText("If there are duplicate labels then you must use the unique fieldname")
        lzHelp.NewLine()

        lzHelp.AddText("Operators that take no values: #EXISNULL#/EX and #EXISNOTNULL#/EX e.g. #EX[defect priority] ISNULL#/EX")
        lzHelp.AddText("Operators that take a single value: #EX=#/EX , #EX<>#/EX , #EX>#/EX , #EX>=#/EX , #EX<#/EX , #EX<=#/EX , #EXLIKE#/EX e.g #EXCINAME LIKE 'ab%'#/EX")
        lzHelp.AddText("Operators that take multiple values: #EXIN#/EX , #EXNOTIN#/EX , #EXINLIKE#/EX e.g. #EXCISTATUS in ('in use', 'out of service')#/EX")
        lzHelp.NewLine()

        lzHelp.AddText("For #EXLIKE#/EX use #EX%#/EX to represent multiple wild characters and #EX_#/EX as a single wild character, e.g. #EXLIKE 'A%'#/EX or #EXLIKE 'A_S'#/EX")
        lzHelp.AddText("Specify multiple values in parentheses, e.g. #EX('value1','value2','value3')#/EX")
        lzHelp.NewLine()
        lzHelp.AddText("#EXLIKE#/EX has special usage for combined group/user fields:")
        lzHelp.AddText("Use #EXLIKE 'group-name/%'#/EX to specify all users within group-name")
        lzHelp.AddText("Use #EXLIKE '%/user-name'#/EX to specify a particular user regardless of group")
        lzHelp.NewLine()

        lzHelp.AddText("<u>For Links:</u>")
        lzHelp.NewLine()
        lzHelp.AddText("#EXlinkname-or-key(subquery)#/EX")
        lzHelp.AddText("Note: The linkname can be the link's form label (e.g. #EXAffects#/EX), its valid linkname (e.g. #EX[Affected Build]#/EX) or its unique ID (e.g. #EXVLK:12:R#/EX)")
        lzHelp.NewLine()
        lzHelp.AddText("For example: #EXFIND server WHERE hosts(FIND application VERSION WHERE CISTATUS='released')#/EX")
        lzHelp.AddText("or: #EXFIND server WHERE VLK:3:F(FIND application VERSION where CISTATUS='released')#/EX")
        lzHelp.NewLine()

        lzHelp.AddHead("Dates and Times")
        lzHelp.NewLine()
        lzHelp.AddText("Standard date formats accepted, for example: #EX'3/8/2012'#/EX, #EX3-8-2012#/EX, #EX'3/8/2012 22:00'#/EX, #EX'3/8/2012 10:00PM'#/EX")
        lzHelp.AddText("There are two special date values: #EXNOW#/EX and #EXTODAY#/EX")
        lzHelp.AddText("#EXNOW#/EX represents the current date and time and #EXTODAY#/EX represents midnight today#/EX")
        lzHelp.AddText("Days can be added or subtracted, for example: #EXNOW+1#/EX or #EXTODAY-7#/EX")
        lzHelp.AddText("For #EXNOW#/EX a suffix of D, H or M can be added to indicate Days (default), Hours or Minutes, e.g. #EXNOW+30M#/EX or #EXNOW-12H#/EX")
        lzHelp.NewLine()

        lzHelp.AddHead("Examples")
        lzHelp.NewLine()

        lzHelp.AddText("Find all servers")
        lzHelp.AddExample("FIND server")
        lzHelp.NewLine()

        lzHelp.AddText("Find servers added in the last week with a name beginning SVR:")
        lzHelp.AddExample("FIND server WHERE name like 'svr%' AND created>today-7")
        lzHelp.NewLine()

        lzHelp.AddText("Find servers that are in use containing application builds that aren't in a released state:")
        lzHelp.AddExample("FIND server WHERE cistatus='In Use' AND hosts(FIND application VERSION where cistatus <> 'released')")
        lzHelp.NewLine()

        lzHelp.AddText("Find servers that are in use but don't contain an application build:")
        lzHelp.AddExample("FIND server WHERE status='In Use' AND NOT hosts(FIND application VERSION)")
        lzHelp.NewLine()

        lzHelp.AddText("Find servers containing application builds developed for a particular change request:")
        lzHelp.AddExample("FIND server WHERE hosts(FIND application VERSION where [built for](FIND [change request] WHERE ciname='CR-73'))")
        lzHelp.NewLine()

        lzHelp.AddText("Note that #EXF5#/EX executes the query as well as the 'Run Query' button. And if a portion of text is selected then only this text will be executed.")
        lzHelp.AddText("This can be used to execute sub-queries in isolation whilst building more complex queries")

        Return lzHelp.HTMLToString

    End Function

    Private Sub SplitterDictionary_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterDictionary.SplitterMoved

        Me.MaintainMinimumQuerySize()

    End Sub

    Private Sub Form_QueryCQL_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        Me.MaintainMinimumQuerySize()

    End Sub

    ''' <summary>
    ''' Keeps the query panel at least 560 wide after splitter drags and form resizes, matching the
    ''' width ShowDictionary sets.
    ''' </summary>
    Private Sub MaintainMinimumQuerySize()

        ' use the min size
        If pnlQuery.Width < 560 Then

            pnlQuery.Width = 560

        End If

    End Sub

    ''' <summary>
    ''' F5 runs the query from the form only while Run Query is enabled, that is, while the editor
    ''' is not blank.
    ''' </summary>
    Private Sub Form_QueryCQL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.F5 AndAlso cmdQuery.Enabled = True Then

            RunQuery()

        End If

    End Sub

    ''' <summary>
    ''' Ctrl+A selects the whole CQL text.
    ''' </summary>
    Private Sub txtCQL_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCQL.KeyUp

        If e.KeyCode = Keys.A AndAlso e.Control = True Then

            txtCQL.SelectAll()

        End If

    End Sub

    Private Sub FocusTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FocusTimer.Tick

        ' Stops itself first so each Start gives a single delayed focus change, as used after LINK
        ' clicks.
        FocusTimer.Stop()

        txtCQL.Select()

    End Sub

    ''' <summary>
    ''' Filters object updates before passing them to QueryResults. Non-CI IDs and a form with no
    ''' results are ignored, and SuperUpdate counts only for versions. Creations that pass those
    ''' checks are forwarded with no object, while other actions go through only when the object, or
    ''' for a version its stem, is already in the results. An update to a version whose stem item is
    ''' listed is therefore forwarded even though the version ID itself is not there.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        If CIObject.IsCI(rstrObjID) = False Then

            Exit Sub

        End If

        If QueryResults.LiveObjects Is Nothing Then

            Exit Sub

        End If

        If reAction = ObjectAction.SuperUpdate AndAlso CIObject.IsVersion(rstrObjID) = False Then

            Exit Sub

        End If

        If reAction = ObjectAction.Create Then

            QueryResults.ScreenedUpdateHandler(reAction, rstrObjID, Nothing)

        ElseIf QueryResults.LiveObjects.Exists(rstrObjID) OrElse _
               (CIObject.IsVersion(rstrObjID) AndAlso QueryResults.LiveObjects.Exists(DirectCast(rzCimeraObject, CIVersion).CIStem)) Then

            QueryResults.ScreenedUpdateHandler(reAction, rstrObjID, DirectCast(rzCimeraObject, CIObject))

        End If

    End Sub

End Class
