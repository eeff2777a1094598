' Runs a window that edits, saves and runs a user query written as CQL text, as reporting-database
' SQL text, or as a structured query in QueryEditor. The shared Display functions create the form,
' lay it out for the query type through the Initialise overloads and show it. They return Nothing
' when the reporting database is off, a load fails or a first Run-mode execution is cancelled. The
' working publishing options and symbolics are compared with mzOriginalQuery to detect unsaved
' changes, which NewQuery and closing check before discarding anything. For CQL, a side dictionary
' renders item-type HTML whose DATA: links insert text into txtQuery, and results of every type go
' to QueryResults.
Imports ZalvaRen.Cimera.Common
Public Class Form_Query
    Implements IUpdateHandler

    ''' <summary>
    ''' Whether the form was opened to create, edit or immediately run a query. The type layout
    ''' reads it to keep the CQL dictionary closed in Run mode, and loading a saved query runs it at
    ''' once when it is Run.
    ''' </summary>
    Private meMode As PublishableItemDisplayMode
    ''' <summary>
    ''' Chooses the editing surface: querybuilder uses QueryEditor, while cql and reportingdbsql use
    ''' txtQuery. Most branches in this class switch on it.
    ''' </summary>
    Private meQueryType As UserQuery.QueryType
    ''' <summary>
    ''' The query as last loaded or saved, or Nothing for a query never saved. IsUnsavedChanges
    ''' compares the form against it, and Save copies its ObjectID so the existing record is updated
    ''' instead of a new one being created.
    ''' </summary>
    Private mzOriginalQuery As UserQuery
    ''' <summary>
    ''' Working publishing options, edited through the Properties menu. They are attached to the
    ''' query on save and compared with the options of mzOriginalQuery to detect changes.
    ''' </summary>
    Private mzPublishingOptions As PublishingOptions
    ''' <summary>
    ''' Working symbolics, edited through the Symbolics menu and resolved before each CQL or SQL
    ''' run. Builder queries are saved with Nothing in their place.
    ''' </summary>
    Private mzSymbolics As QuerySymbolicCollection
    ''' <summary>
    ''' Symbolic values supplied by the caller of the Run-mode Display overload and passed to
    ''' ResolveSymbolics on each run. The Run dropdown only offers Reset when both this bag and
    ''' mzSymbolics hold entries.
    ''' </summary>
    Private mzSymbolicBag As QuerySymbolicBag

#Region "Public properties/methods"
#Region "Constructor"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region 'Constructor

#Region "Initialise"
    ''' <summary>
    ''' Opens a query builder pre-filled from a type, bucket, object type and starting block. The
    ''' type-based Initialise lays out the builder first, then QueryEditor is initialised again with
    ''' the supplied values. mzOriginalQuery stays Nothing, so the result counts as a new, unsaved
    ''' query and saving goes through SaveAs.
    ''' </summary>
    Private Sub Initialise(ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String, ByVal reObjType As CIObject.CIObjectType, ByVal rzQueryBlock As QueryBlock)
        meMode = PublishableItemDisplayMode.Edit
        Me.Initialise(UserQuery.QueryType.querybuilder)
        mzPublishingOptions = New PublishingOptions("", "", "", gzSession.User.ObjectID, Nothing)
        mzSymbolics = New QuerySymbolicCollection
        Me.ReadOnly = False
        ' The type layout has already cleared QueryEditor; this second call loads the supplied
        ' type, bucket and block into it.
        Me.QueryEditor.Initialise(rstrTypeObjID, rstrBucketObjID, reObjType, rzQueryBlock)
        Me.ShowCriteria()
        ' Runs last because the ReadOnly setter enables Save on its own; this call narrows Save
        ' and Save As to whether the builder currently yields a query.
        SetSaveMenuItemsStatus()
    End Sub

    ''' <summary>
    ''' Opens an empty query of the given type. Reporting-database SQL is refused with error CIG083
    ''' when the reporting database is disabled, and Nothing is returned, so callers must check the
    ''' result.
    ''' </summary>
    Public Shared Function Display(ByVal reQueryType As UserQuery.QueryType) As Form_Query
        If reQueryType = UserQuery.QueryType.reportingdbsql AndAlso gzSession.CimeraDb.IsReportingDbEnabled = False Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG083)
            Return Nothing
        End If
        Dim dlg As New Form_Query
        dlg.Initialise_NewQuery(reQueryType)
        dlg.Show()
        dlg.txtQuery.Select()
        Return dlg
    End Function

    ''' <summary>
    ''' Layout comes first, then NewQuery resets the working state, then ShowCriteria makes sure the
    ''' criteria panel is present for editing.
    ''' </summary>
    Private Sub Initialise_NewQuery(ByVal reQueryType As UserQuery.QueryType)
        Me.Initialise(reQueryType)
        Me.NewQuery()
        Me.ShowCriteria()
    End Sub

    ''' <summary>
    ''' Lays out the form for one query type and is the first step of every other initialiser. It
    ''' clears txtQuery and hides the dictionary before the type switch, so callers must load query
    ''' text only after calling it. Each branch removes the editing control the type does not use
    ''' and hides what does not apply. Help and the dictionary stay only for CQL, the assistant only
    ''' for SQL, and symbolics are hidden for the builder.
    ''' </summary>
    Private Sub Initialise(ByVal reQueryType As UserQuery.QueryType)
        ' Stays hidden until a CQL or SQL run produces a resolved query string.
        mnuView_ShowResolvedQueryString.Visible = False

        meQueryType = reQueryType
        txtQuery.Text = ""
        Me.LoadLocationAndSize()

        Me.HideDictionary()

        Select Case meQueryType
            Case UserQuery.QueryType.querybuilder
                pnlQueryEditor.Controls.Remove(txtQuery)
                QueryEditor.Dock = DockStyle.Fill
                QueryEditor.Initialise(CType(Nothing, CIQuery))
                ' Sizes the criteria panel so the whole builder plus its caption label fit; for
                ' example, an editor minimum of 400x200 with a 20-pixel label gives 400x220.
                pnlQueryCriteria.MinimumSize = New Size(QueryEditor.MinimumSize.Width, QueryEditor.MinimumSize.Height + lblQueryCriteria.Height)
                mnuHelp.Visible = False
                mnuHelp_CQLSyntax.Visible = False
                mnuView_ShowDictionary.Visible = False
                mnuView_ShowReportingDbAssistant.Visible = False
                cmdToggleDictionary.Visible = False
                cmdAssistant.Visible = False
                mnuFile_Symbolics.Visible = False
                mnuFile_SymbolicsSep.Visible = False
                lblQueryCriteria.Text = "Query Builder"
            Case UserQuery.QueryType.cql
                pnlQueryEditor.Controls.Remove(QueryEditor)
                txtQuery.Dock = DockStyle.Fill
                lblQueryCriteria.Text = "CQL"
                mnuView_ShowReportingDbAssistant.Visible = False
                cmdAssistant.Visible = False
                ' The saved dictionary visibility is restored only outside Run mode; the Closing
                ' handler writes this same setting.
                If meMode <> PublishableItemDisplayMode.Run AndAlso CimeraCommonFunctions.Settings_GetBoolean("QueryCQL_Dictionary_Show", False) Then
                    ShowDictionary()
                End If

                ' Fills the dictionary's type combo with every cached item type, sorted ascending
                ' by name, with each item's value set to the type's ObjectID. Types that cannot be
                ' created are shown in italics.
                cboType.Items.Clear()
                cboType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
                For lngTypeIdx As Integer = 1 To gzSession.Cache.CITypes.Count
                    Dim itmType As ItemType = gzSession.Cache.CITypes.Item(lngTypeIdx)
                    Dim vlItem As Infragistics.Win.ValueListItem
                    vlItem = cboType.Items.Add(itmType.ObjectID, itmType.Name)
                    If itmType.IsCreatable = False Then
                        vlItem.Appearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
                    End If
                Next lngTypeIdx
            Case UserQuery.QueryType.reportingdbsql
                pnlQueryEditor.Controls.Remove(QueryEditor)
                txtQuery.Dock = DockStyle.Fill
                lblQueryCriteria.Text = "Reporting DB SQL"
                mnuHelp.Visible = False
                mnuHelp_CQLSyntax.Visible = False
                mnuView_ShowDictionary.Visible = False
                cmdToggleDictionary.Visible = False
        End Select
        ' Registers the form for object update notifications, which UpdateHandler passes on to
        ' QueryResults. The Contains check keeps repeated initialisation from adding the form
        ' twice.
        If gzUpdateHandlers.Contains(Me) = False Then
            gzUpdateHandlers.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' Resets the form to a blank, never-saved query of the current type. If there are unsaved
    ''' changes the user is asked first, and Cancel or a failed save leaves everything untouched.
    ''' Clearing mzOriginalQuery makes later saves go through SaveAs.
    ''' </summary>
    Private Sub NewQuery()
        If IsUnsavedChanges() = False OrElse OkToDiscardChanges() = True Then
            meMode = PublishableItemDisplayMode.New
            mzOriginalQuery = Nothing
            mzPublishingOptions = New PublishingOptions("", "", "", gzSession.User.ObjectID, Nothing)
            mzSymbolics = New QuerySymbolicCollection
            Me.ReadOnly = False

            Me.Text = "[New Query]"
            ' The criteria panel may have been hidden after a Run-mode load or through the View
            ' menu, so it is put back before editing.
            If pnlQuery.Controls.Contains(pnlQueryCriteria) = False Then
                Me.ShowCriteria()
            End If

            Select Case meQueryType
                Case UserQuery.QueryType.cql, UserQuery.QueryType.reportingdbsql
                    txtQuery.Text = ""
                Case Else
                    QueryEditor.Initialise(CType(Nothing, CIQuery))
            End Select
            QueryResults.Clear()
            SetSaveMenuItemsStatus()
        End If
    End Sub

    ''' <summary>
    ''' Loads a saved query without a caller-supplied symbolic bag and returns the same codes as the
    ''' three-argument overload.
    ''' </summary>
    Private Function Initialise(ByVal rzQuery As UserQuery, ByVal reMode As PublishableItemDisplayMode) As Integer
        Return Initialise(rzQuery, reMode, Nothing)
    End Function

    ''' <summary>
    ''' Loads a saved query into the form and returns 0, or 8 when an immediate Run-mode execution
    ''' was cancelled while symbolics were resolved. meMode is set before the type layout so the
    ''' layout can recognise Run mode. The query text is loaded only after layout, because layout
    ''' clears txtQuery. Working options and symbolics come from Clone, and mzOriginalQuery is left
    ''' as the baseline that IsUnsavedChanges compares against.
    ''' </summary>
    Private Function Initialise(ByVal rzQuery As UserQuery, ByVal reMode As PublishableItemDisplayMode, ByVal rzSymbolicBag As QuerySymbolicBag) As Integer
        meMode = reMode
        Me.Initialise(rzQuery.Type)
        meQueryType = rzQuery.Type
        mzOriginalQuery = rzQuery
        mzSymbolicBag = rzSymbolicBag
        Me.Text = rzQuery.PublishingOptions.DisplayName

        Select Case meQueryType
            Case UserQuery.QueryType.cql
                txtQuery.Text = mzOriginalQuery.QueryString
            Case UserQuery.QueryType.querybuilder
                ' Builder queries are stored as serialized CIQuery text and rebuilt here through
                ' SerializedObject; GetQueryFromForm writes them back with SerializeObject.
                QueryEditor.Initialise(New CIQuery(New SerializedObject(mzOriginalQuery.QueryString)))
            Case UserQuery.QueryType.reportingdbsql
                txtQuery.Text = mzOriginalQuery.QueryString
        End Select
        mzPublishingOptions = mzOriginalQuery.PublishingOptions.Clone
        mzSymbolics = mzOriginalQuery.Symbolics.Clone
        ' Editability follows ownership, as decided in IsQueryEditable. A read-only query can
        ' still be run and saved under a new name.
        Me.ReadOnly = Not IsQueryEditable(rzQuery)

        ' The saved grid layout, chart settings and default view are restored before any run, so
        ' the first results appear in the saved view.
        QueryResults.GridConfig = rzQuery.GridXmlConfig
        QueryResults.ChartConfig = rzQuery.ChartConfig
        QueryResults.CurrentView = rzQuery.DefaultView
        mnuRun.Enabled = True

        ' In Run mode the query runs at once and keeps symbolic values that already have one. A
        ' code above 4 keeps the criteria visible so the user can correct the query; 4 or less
        ' hides them and shows only results. A cancel while resolving symbolics returns 8, which
        ' makes Display return Nothing without showing the form.
        If meMode = PublishableItemDisplayMode.Run Then
            Dim blnUserCancelled As Boolean = False
            Dim intRC As Integer = RunQuery(True, blnUserCancelled)
            If blnUserCancelled Then
                Return 8
            End If
            If intRC > 4 Then
                ShowCriteria()
            Else
                HideCriteria()
            End If
        Else
            ShowCriteria()
        End If
        SetSaveMenuItemsStatus()
        Return 0
    End Function

    ''' <summary>
    ''' Decides who may overwrite a saved query, checking in order. The owner "USR:$SYSTEM" is never
    ''' editable, even by an administrator. After that, administrators, the owning user, and owners
    ''' found among the groups the user can publish to all get edit rights. For example, a query
    ''' owned by such a group is editable, while one owned by another user is not.
    ''' </summary>
    Private Function IsQueryEditable(ByVal rzQuery As UserQuery) As Boolean
        If rzQuery.PublishingOptions.Owner = "USR:$SYSTEM" Then
            Return False
        ElseIf gzSession.User.IsAdministrator Then
            Return True
        ElseIf rzQuery.PublishingOptions.Owner = gzSession.User.ObjectID Then
            Return True
        ElseIf gzSession.GetGroupsICanPublishTo.KeyList.Contains(rzQuery.PublishingOptions.Owner) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Opens a saved query in the given mode. A code of 8 or more from Initialise, which is a
    ''' cancelled first run, gives Nothing, and the form is never shown. Otherwise the caret is
    ''' placed at the end of the query text.
    ''' </summary>
    Public Shared Function Display(ByVal rzQuery As UserQuery, ByVal reMode As PublishableItemDisplayMode) As Form_Query
        If rzQuery.Type = UserQuery.QueryType.reportingdbsql AndAlso gzSession.CimeraDb.IsReportingDbEnabled = False Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG083)
            Return Nothing
        End If
        Dim dlg As New Form_Query
        Dim intRC As Integer = dlg.Initialise(rzQuery, reMode)
        If intRC >= 8 Then
            Return Nothing
        End If

        dlg.Show()
        dlg.txtQuery.Select()
        dlg.txtQuery.SelectionStart = dlg.txtQuery.Text.Length
        Return dlg
    End Function

    ''' <summary>
    ''' Same as the mode overload but always in Run mode, with a caller's symbolic bag that supplies
    ''' values when symbolics are resolved.
    ''' </summary>
    Public Shared Function Display(ByVal rzQuery As UserQuery, ByVal rzSymbolicBag As QuerySymbolicBag) As Form_Query
        If rzQuery.Type = UserQuery.QueryType.reportingdbsql AndAlso gzSession.CimeraDb.IsReportingDbEnabled = False Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG083)
            Return Nothing
        End If
        Dim dlg As New Form_Query
        Dim intRC As Integer = dlg.Initialise(rzQuery, PublishableItemDisplayMode.Run, rzSymbolicBag)
        If intRC >= 8 Then
            Return Nothing
        End If

        dlg.Show()
        dlg.txtQuery.Select()
        dlg.txtQuery.SelectionStart = dlg.txtQuery.Text.Length
        Return dlg
    End Function

    ''' <summary>
    ''' Loads a query by object ID and opens it. A code above 0 shows the error, and a code above 4
    ''' also gives Nothing; codes from 1 to 4 show the message and still open the query.
    ''' </summary>
    Public Shared Function Display(ByVal rstrQueryObjId As String, ByVal reMode As PublishableItemDisplayMode) As Form_Query
        Dim zErrInfo As New ErrorInfo
        Dim zQuery As UserQuery = Nothing
        Dim intRC As Integer = gzSession.GetUserQuery(rstrQueryObjId, zQuery, zErrInfo)
        If intRC > 0 Then
            Form_ErrorDisplay.Display(zErrInfo)
        End If
        If intRC > 4 Then
            Return Nothing
        End If
        Return Display(zQuery, reMode)
    End Function

    ''' <summary>
    ''' Opens a query builder pre-filled with one condition block for the given type and bucket. No
    ''' reporting-database check is needed because the result is always a builder query.
    ''' </summary>
    Public Shared Function Display(ByVal rstrType As String, ByVal rstrBucket As String, ByVal reObjType As CIObject.CIObjectType, ByVal rzSimpleCondition As QueryBlock) As Form_Query
        Dim dlg As New Form_Query
        dlg.Initialise(rstrType, rstrBucket, reObjType, rzSimpleCondition)
        dlg.Show()
        Return dlg
    End Function

    ''' <summary>
    ''' Flag values where EverythingAssignedOrOwnedByMe equals EverythingAssignedToMe Or
    ''' EverythingOwnedByMe, that is 1 Or 2 = 3. Display matches each value exactly rather than
    ''' testing bits.
    ''' </summary>
    <Flags()>
    Public Enum StandardQuery
        EverythingAssignedToMe = 1
        EverythingOwnedByMe = 2
        EverythingAssignedOrOwnedByMe = 3
    End Enum
    ''' <summary>
    ''' Builds and runs one of the standard ownership queries. The tree is an AND of the root-type
    ''' condition, an optional status condition and an OR of owner and/or assignee conditions. Each
    ''' value pairs a group ID with the user's ID, so user U in groups G1 and G2 matches "G1/U" or
    ''' "G2/U". The query is owned by "USR:$SYSTEM", so it loads read-only, saving routes to SaveAs,
    ''' and it opens in Run mode on a doughnut chart grouped by status.
    ''' </summary>
    Public Shared Function Display(ByVal reStandardQuery As StandardQuery) As Form_Query
        ' The Standard Query needs to show Everything owned by the user
        ' I.e. Everything assigned to any user group of which I am a member

        Dim zErrorInfo As New ErrorInfo
        Dim myGroups As GroupCollection = Nothing
        Dim intRC As Integer = gzSession.GetGroupsMemberHasRoleOn(gzSession.User.ObjectID, myGroups, zErrorInfo)
        ' The error is shown whenever ErrorInfo carries one, but only a return code above 4 stops
        ' here. A user with no groups gets a message instead, since no owner or assignee value
        ' could be built.
        If zErrorInfo.RC > 0 Then
            Form_ErrorDisplay.Display(zErrorInfo)
        End If
        If intRC > 4 Then
            Return Nothing
        ElseIf myGroups.Count = 0 Then
            MsgBox("You do not belong to any groups and therefore cannot be the owner/assignee of any items")
            Return Nothing
        End If

        Dim strStandardQueryTitle As String = ""
        Select Case reStandardQuery
            Case StandardQuery.EverythingAssignedToMe
                strStandardQueryTitle = "Items assigned to me"
            Case StandardQuery.EverythingOwnedByMe
                strStandardQueryTitle = "Items owned by me"
            Case StandardQuery.EverythingAssignedOrOwnedByMe
                strStandardQueryTitle = "Items assigned to, or owned by, me"
        End Select

        Dim zQueryRoot As New QueryCondition("FLD:O$CITYPE", QueryCondition.QueryOperator.Equals, "TYP:$ROOT")
        Dim zIsNotFinalState As QueryCondition
        Dim zBaseANDBlock As New QueryAND(zQueryRoot)
        ' When IsHideItemsInFinalState is set, the title says so and a status condition from
        ' GetAllStatuses_FinalState(False) joins the AND. The same flag is also passed into the
        ' CIQuery constructor.
        If IsHideItemsInFinalState Then
            strStandardQueryTitle &= " (ignoring items in final state)"
            zIsNotFinalState = New QueryCondition("FLD:O$CISTATUS", QueryCondition.QueryOperator.IsAnyOf, gzSession.Cache.Statuses.GetAllStatuses_FinalState(False))
            zBaseANDBlock.QueryBlocks.Add(zIsNotFinalState)
        End If

        Dim zMyGroupsQuery As New QueryCondition("FLD:O$CIOWNER", QueryCondition.QueryOperator.IsAnyOf)
        For Each itmGroup As Group In myGroups
            zMyGroupsQuery.AddValue(itmGroup.ObjectID & "/" & gzSession.User.ObjectID)
        Next
        Dim zMyGroupsAssigneeQuery As New QueryCondition("FLD:O$CIASSIGNEE", QueryCondition.QueryOperator.IsAnyOf)
        For Each itmGroup As Group In myGroups
            zMyGroupsAssigneeQuery.AddValue(itmGroup.ObjectID & "/" & gzSession.User.ObjectID)
        Next
        ' Only the matching branch feeds the OR, so EverythingAssignedOrOwnedByMe matches items
        ' where either the assignee or the owner field holds one of the group/user values.
        Dim zOR As New QueryOR
        Select Case reStandardQuery
            Case StandardQuery.EverythingAssignedToMe
                zOR.QueryBlocks.Add(zMyGroupsAssigneeQuery)
            Case StandardQuery.EverythingOwnedByMe
                zOR.QueryBlocks.Add(zMyGroupsQuery)
            Case StandardQuery.EverythingAssignedOrOwnedByMe
                zOR.QueryBlocks.Add(zMyGroupsAssigneeQuery)
                zOR.QueryBlocks.Add(zMyGroupsQuery)
        End Select
        zBaseANDBlock.QueryBlocks.Add(zOR)

        ' The object type combines NonVersionable and Version with Or, so both kinds of item are
        ' searched.
        Dim zQuery As New CIQuery(CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Version, ge_CIDetail.Standard, _
                                  ge_CIDetail.Standard, ge_CIDetail.Summary, _
                                  zBaseANDBlock, IsHideItemsInFinalState, _
                                  False, Nothing, False)

        ' The query is wrapped in an unsaved UserQuery titled with strStandardQueryTitle, stored
        ' as serialized builder text, and handed to the saved-query Display overload in Run mode.
        Return Display(New UserQuery(New PublishingOptions(strStandardQueryTitle, "", "", "USR:$SYSTEM", Nothing), UserQuery.QueryType.querybuilder, zQuery.SerializeObject.ToString, _
            New ChartUserConfig("FLD:O$CISTATUS", "", ChartUserConfig.ChartType.Doughnut__Standard_, _
                ChartUserConfig.ChartDataFormat.Absolute, ChartUserConfig.DateGroupingPeriod.Month, 0, 0, 0, 0), "", UserQuery.ViewType.Chart, Nothing), PublishableItemDisplayMode.Run)
    End Function
#End Region 'Initialise

#Region "Closing"
    ''' <summary>
    ''' Guards closing against lost edits. With unsaved changes the save prompt appears, and Cancel
    ''' or a failed save cancels the close. For CQL, the dictionary's current visibility is stored
    ''' for the next window whenever the close goes ahead.
    ''' </summary>
    Private Sub Form_Query_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' Read-only forms skip the unsaved-changes prompt entirely, and the dictionary setting
            ' is not written for them.
            If Me.ReadOnly Then
                Exit Sub ' lets quicksearch and other user studio dialogs pass through
            End If
            If IsUnsavedChanges() Then
                If OkToDiscardChanges() = False Then
                    e.Cancel = True
                    Exit Sub
                ElseIf meQueryType = UserQuery.QueryType.cql Then
                    Call CimeraCommonFunctions.Settings_SetBoolean("QueryCQL_Dictionary_Show", pnlMain.Controls.Contains(pnlDictionary))
                End If
            ElseIf meQueryType = UserQuery.QueryType.cql Then
                Call CimeraCommonFunctions.Settings_SetBoolean("QueryCQL_Dictionary_Show", pnlMain.Controls.Contains(pnlDictionary))
            End If
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Brings the form to the front and asks whether to save. Yes saves, and allows discarding only
    ''' if Save returns 4 or less. No allows discarding without saving, and Cancel refuses. Callers
    ''' go ahead only on True.
    ''' </summary>
    Private Function OkToDiscardChanges() As Boolean
        Activate()
        Select Case MsgBox("Do you want to save the changes to the existing query?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
            Case MsgBoxResult.Cancel
                Return False
            Case MsgBoxResult.Yes
                If Save() > 4 Then
                    Return False
                End If
        End Select
        Return True
    End Function
#End Region

#Region "Publishing & Saving"
    ''' <summary>
    ''' Save needs a query that is both editable and defined, while Save As needs only a defined
    ''' one, so read-only queries can still be copied under a new name.
    ''' </summary>
    Private Sub SetSaveMenuItemsStatus()
        Dim blnQueryDefined As Boolean = IsQueryDefined()
        If Me.ReadOnly Then
            mnuFile_Save.Enabled = False
        Else
            mnuFile_Save.Enabled = blnQueryDefined
        End If
        mnuFile_SaveAs.Enabled = blnQueryDefined
    End Sub

    ''' <summary>
    ''' A builder query is defined when BuildQuery(False) returns an object. A text query is defined
    ''' when its text is not blank after trimming, so text of only spaces counts as empty.
    ''' </summary>
    Private Function IsQueryDefined() As Boolean
        If meQueryType = UserQuery.QueryType.querybuilder Then
            If QueryEditor.BuildQuery(False) Is Nothing Then
                Return False
            End If
        ElseIf txtQuery.Text.Trim = "" Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' For a never-saved query, any non-blank text or a changed builder counts as unsaved. For a
    ''' saved query the publishing options, then the symbolics, then the query itself are compared,
    ''' and the first difference returns True. Text is trimmed before the comparison, matching how
    ''' GetQueryFromForm saves it, so trailing spaces alone are not a change.
    ''' </summary>
    Private Function IsUnsavedChanges() As Boolean
        If mzOriginalQuery Is Nothing Then ' Unsaved query
            Select Case meQueryType
                Case UserQuery.QueryType.cql, UserQuery.QueryType.reportingdbsql
                    Return txtQuery.Text.Trim <> ""
                Case UserQuery.QueryType.querybuilder
                    Return QueryEditor.IsQueryChanged
            End Select
        End If

        ' Saved query
        If mzOriginalQuery.PublishingOptions.IsChanged(mzPublishingOptions) Then
            Return True
        End If
        If mzOriginalQuery.Symbolics.IsChanged(mzSymbolics) Then
            Return True
        End If
        Select Case meQueryType
            Case UserQuery.QueryType.cql, UserQuery.QueryType.reportingdbsql
                Return mzOriginalQuery.QueryString <> txtQuery.Text.Trim
            Case UserQuery.QueryType.querybuilder
                Return QueryEditor.IsQueryChanged
            Case Else
                Throw New UnexpectedEnumValueException(Of UserQuery.QueryType)(meQueryType)
        End Select
    End Function


    ''' <summary>
    ''' Saves the current content as a new query through the publishing dialog. It returns 0 on
    ''' success, and 8 on undefined symbolics, a cancelled dialog or an exception. On success the
    ''' saved query becomes the new baseline for change detection and the form becomes editable.
    ''' QueryEditor.QuerySaved is called for builder queries, whose change state IsUnsavedChanges
    ''' reads.
    ''' </summary>
    Private Function SaveAs() As Integer
        Dim zUser As PublishableItem
        Try
            zUser = GetQueryFromForm()

            ' Note: Don't validate dependencies can use package - we're not saving a package anyway and 
            '   they will be blocked from running/viewing anyhow if missing. 
            ' They should just be warned if they try to delete one (which we do).
            If IsQueryValid(DirectCast(zUser, UserQuery)) = False Then
                Return 8
            End If

            zUser.PublishingOptions = mzPublishingOptions
            If Form_Publishing.SaveAs(zUser) <> Windows.Forms.DialogResult.OK Then
                Return 8
            End If

            ' The saved query replaces the baseline, and the working options are taken again from
            ' it, so the title shows the name chosen in the dialog.
            mzOriginalQuery = DirectCast(zUser, UserQuery)
            mzPublishingOptions = mzOriginalQuery.PublishingOptions.Clone
            mzSymbolics = mzOriginalQuery.Symbolics
            Me.Text = mzPublishingOptions.Name
            Me.ReadOnly = False

            If meQueryType = UserQuery.QueryType.querybuilder Then
                QueryEditor.QuerySaved()
            End If

            ' The notification carries the new object ID along with the name.
            gzMainForm.DisplayNotification("Query Saved", String.Format("Created '{0}'", mzPublishingOptions.Name), zUser.ObjectID)

            Return 0
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG057(pEx))
            Return 8
        End Try
    End Function


    ''' <summary>
    ''' Updates the existing saved query, with return codes that match SaveAs. A read-only or
    ''' never-saved query is handed to SaveAs instead. A read-only query that reaches Save through
    ''' the unsaved-changes prompt is therefore stored as a new query.
    ''' </summary>
    Private Function Save() As Integer
        Dim zQuery As PublishableItem
        Try
            If Me.ReadOnly OrElse mzOriginalQuery Is Nothing Then
                Return SaveAs()
            End If

            zQuery = GetQueryFromForm()
            ' Note: Don't validate dependencies can use package - we're not saving a package anyway and 
            '   they will be blocked from running/viewing anyhow if missing. 
            ' They should just be warned if they try to delete one (which we do).
            If IsQueryValid(DirectCast(zQuery, UserQuery)) = False Then
                Return 8
            End If

            ' The query built by GetQueryFromForm is new, so the ObjectID of the saved query is
            ' copied onto it to target the existing record.
            zQuery.SetObjectID(mzOriginalQuery.ObjectID)
            zQuery.PublishingOptions = mzPublishingOptions
            If Form_Publishing.Save(zQuery) <> Windows.Forms.DialogResult.OK Then
                Return 8
            End If

            mzOriginalQuery = DirectCast(zQuery, UserQuery)
            mzPublishingOptions = mzOriginalQuery.PublishingOptions.Clone
            Me.Text = mzPublishingOptions.Name
            Me.ReadOnly = False

            If meQueryType = UserQuery.QueryType.querybuilder Then
                QueryEditor.QuerySaved()
            End If

            gzMainForm.DisplayNotification("Query Saved", String.Format("Updated '{0}'", mzPublishingOptions.Name), zQuery.ObjectID)

            Return 0
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG057(pEx))
            Return 8
        End Try
    End Function


    ''' <summary>
    ''' Packs the form into an unsaved UserQuery using the working options and the current chart,
    ''' grid and view from QueryResults. Text types store trimmed text with the working symbolics. A
    ''' builder query stores the serialized result of BuildQuery(False) and no symbolics, so callers
    ''' rely on IsQueryDefined being True. Any other type throws.
    ''' </summary>
    Private Function GetQueryFromForm() As UserQuery
        Dim zQuery As UserQuery
        Select Case meQueryType
            Case UserQuery.QueryType.cql
                zQuery = New UserQuery(mzPublishingOptions, meQueryType, txtQuery.Text.Trim, QueryResults.ChartConfig, QueryResults.GridConfig, QueryResults.CurrentView, mzSymbolics)
            Case UserQuery.QueryType.querybuilder
                zQuery = New UserQuery(mzPublishingOptions, meQueryType, QueryEditor.BuildQuery(False).SerializeObject().ToString, QueryResults.ChartConfig, QueryResults.GridConfig, QueryResults.CurrentView, Nothing)
            Case UserQuery.QueryType.reportingdbsql
                zQuery = New UserQuery(mzPublishingOptions, meQueryType, txtQuery.Text.Trim, QueryResults.ChartConfig, QueryResults.GridConfig, QueryResults.CurrentView, mzSymbolics)
            Case Else
                Throw New UnexpectedEnumValueException(Of UserQuery.QueryType)(meQueryType)
        End Select
        Return zQuery
    End Function


    ''' <summary>
    ''' Rejects a query whose text refers to symbolics that are not defined, listing the missing
    ''' names in a message box; an empty list passes.
    ''' </summary>
    Private Function IsQueryValid(ByVal rzQuery As UserQuery) As Boolean
        Dim objMissingSymbolics As Common.Strings = rzQuery.FindMissingSymbolics

        If objMissingSymbolics.Count > 0 Then
            MsgBox("The following symbolics are referenced but have not been defined: " & objMissingSymbolics.ToString, MsgBoxStyle.Critical, "Query Validation")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' F5 runs the query when Run is enabled. Plain F5 keeps symbolic values already held, while
    ''' Ctrl+F5 passes False so every symbolic is asked for again. Whether the user cancelled is
    ''' ignored here.
    ''' </summary>
    Private Sub Form_Query_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode <> Keys.F5 Then Exit Sub
            If mnuRun.Enabled = False Then Exit Sub
            Dim blnIncludeSymbolicsinDefault As Boolean = My.Computer.Keyboard.CtrlKeyDown = False ' If Ctrl is down then reset symbolics
            Dim blnSymbolicsMissing As Boolean = False
            RunQuery(blnIncludeSymbolicsinDefault, blnSymbolicsMissing)
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub


#Region "Query Editor"
    Private mblnReadOnly As Boolean = False
    ''' <summary>
    ''' Setting it only enables or disables Save; it does not lock the editors. Callers therefore
    ''' follow it with SetSaveMenuItemsStatus to account for whether a query is defined.
    ''' </summary>
    Private Property [ReadOnly]() As Boolean
        Get
            Return mblnReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mblnReadOnly = Value
            mnuFile_Save.Enabled = Not mblnReadOnly
        End Set
    End Property

    ''' <summary>
    ''' The splitter and criteria panel are added and removed as a pair, so the query pane is only
    ''' split while criteria are shown. Layout is suspended during the change, and the View menu
    ''' check mark follows it.
    ''' </summary>
    Private Sub ShowCriteria()
        pnlQuery.SuspendLayout()
        pnlQuery.Controls.Add(SplitterResults)
        pnlQuery.Controls.Add(pnlQueryCriteria)
        pnlQuery.ResumeLayout()
        mnuView_ShowCriteria.Checked = True
    End Sub

    ''' <summary>
    ''' Removes the criteria and splitter together so results fill the pane; a successful Run-mode
    ''' load uses this.
    ''' </summary>
    Private Sub HideCriteria()
        pnlQuery.SuspendLayout()
        pnlQuery.Controls.Remove(pnlQueryCriteria)
        pnlQuery.Controls.Remove(SplitterResults)
        pnlQuery.ResumeLayout()
        mnuView_ShowCriteria.Checked = False
    End Sub
#End Region 'Query Editor

#Region "CQL"
    Private mintEditorHeight As Integer

    ''' <summary>
    ''' Run is available only when the text is not blank. The save state is recalculated on each
    ''' change because IsQueryDefined tests the same text.
    ''' </summary>
    Private Sub txtQuery_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuery.TextChanged
        Try
            mnuRun.Enabled = (txtQuery.Text.Trim() <> "")
            SetSaveMenuItemsStatus()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+A selects all query text when the key is released.
    ''' </summary>
    Private Sub txtQuery_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuery.KeyUp
        Try
            If e.KeyCode = Keys.A AndAlso e.Control Then
                txtQuery.SelectAll()
            End If
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Returns only the selected text when there is a selection, so a highlighted sub-query can be
    ''' run on its own; otherwise returns the whole text.
    ''' </summary>
    Private Function GetQueryText() As String
        If txtQuery.SelectionLength > 0 Then
            Return txtQuery.SelectedText
        Else
            Return txtQuery.Text
        End If
    End Function

    ''' <summary>
    ''' History of combo items for the dictionary's Back link. cboType_ValueChanged pushes the
    ''' selected item after a page is shown, so the top is the page on screen and the one beneath it
    ''' is the previous page.
    ''' </summary>
    Private mzDictStack As New Stack
#End Region 'CQL

#Region "Query Builder"
    Private Sub cmdAssistant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAssistant.Click
        Try
            ShowReportingDbAssistant()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Opens the reporting database helper; used by the SQL-only assistant button and View menu
    ''' item.
    ''' </summary>
    Private Sub ShowReportingDbAssistant()
        Form_ReportingDbHelper.Display()
    End Sub

    ''' <summary>
    ''' The builder raises these as its query becomes complete or incomplete, so Run and the save
    ''' items track whether the builder can produce a query.
    ''' </summary>
    Private Sub CIQueryEditor_QueryComplete() Handles QueryEditor.QueryComplete
        mnuRun.Enabled = True
        SetSaveMenuItemsStatus()
    End Sub

    Private Sub CIQueryEditor_QueryIncomplete() Handles QueryEditor.QueryIncomplete
        mnuRun.Enabled = False
        SetSaveMenuItemsStatus()
    End Sub
#End Region 'Query Builder

#Region "Dictionary"
    Private Sub cmdShowDictionary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdToggleDictionary.Click
        Try
            ToggleDictionary()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Uses whether pnlDictionary is a child of pnlMain as the visibility flag; the Closing handler
    ''' saves that same test.
    ''' </summary>
    Private Sub ToggleDictionary()
        If pnlMain.Controls.Contains(pnlDictionary) Then
            HideDictionary()
        Else
            ShowDictionary()
        End If
    End Sub

    ''' <summary>
    ''' pnlQuery is taken out and added back after the dictionary and splitter, then docked left at
    ''' a fixed 560 pixels wide beside the dictionary. Layout is suspended until every move is done.
    ''' </summary>
    Private Sub ShowDictionary()
        pnlMain.SuspendLayout()
        pnlMain.Controls.Remove(pnlQuery)
        pnlMain.Controls.Add(pnlDictionary)
        pnlMain.Controls.Add(SplitterDictionary)
        pnlQuery.Dock = DockStyle.Left
        pnlQuery.Width = 560
        pnlMain.Controls.Add(pnlQuery)
        mnuView_ShowDictionary.Checked = True
        cmdToggleDictionary.Text = "Hide Dictionary <<"
        pnlMain.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Removes the splitter and dictionary and lets pnlQuery fill pnlMain again. The type layout
    ''' also calls this, so every form starts without the dictionary.
    ''' </summary>
    Private Sub HideDictionary()
        pnlMain.SuspendLayout()
        pnlMain.Controls.Remove(SplitterDictionary)
        pnlMain.Controls.Remove(pnlDictionary)
        pnlQuery.Dock = DockStyle.Fill
        mnuView_ShowDictionary.Checked = False
        cmdToggleDictionary.Text = "Show Dictionary >>"
        pnlMain.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Builds the dictionary page for the selected item type as HTML and shows it in DictBrowser.
    ''' The page lists the type's name with a Back link, ancestors, descendants, buckets and
    ''' statuses, fields and links, plus version fields and links for versionable types. Each
    ''' clickable entry is a DATA: link handled by DictBrowser_RequestData. A cleared combo blanks
    ''' the page, and the item is pushed on mzDictStack only after a page is shown.
    ''' </summary>
    Private Sub cboType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.ValueChanged
        Try
            DictBrowser.Text = ""
            If cboType.Value Is Nothing Then Exit Sub

            Dim strHTML As New Text.StringBuilder
            ' A script at the top of the page turns off the browser's context menu.
            strHTML.Append("<script>")
            strHTML.Append("document.oncontextmenu=new Function(""return false"")")
            strHTML.Append("</script>")

            Dim itmType As ItemType = Nothing
            itmType = gzSession.Cache.CITypes.BuiltItemTypes.Item(CStr(cboType.Value))
            ' A root-category type is shown as a new ItemType built from the cached "TYP:$VER" or
            ' "TYP:$NONVER" type together with the selected type, chosen by IsVersionable.
            If itmType.Category = ItemType.CategoryType.Root Then
                If itmType.IsVersionable Then
                    itmType = New ItemType(gzSession.Cache.CITypes.Item("TYP:$VER"), itmType)
                Else
                    itmType = New ItemType(gzSession.Cache.CITypes.Item("TYP:$NONVER"), itmType)
                End If
            End If

            ' Name & hierarchy information
            strHTML.Append("<table>")
            strHTML.Append("<tr><td class=TypeHeader>")
            strHTML.Append("Item Type: <a href=""DATA:TYPE|" & itmType.Name & """>" & itmType.Name & "</a>")
            strHTML.Append("</td></tr>")
            ' The Back link appears only when an earlier page exists. It shows the display text of
            ' the top stack item, the page being left.
            If mzDictStack.Count > 0 Then
                strHTML.Append(" << Back to <a href=""DATA:PREVTYPE"">")
                strHTML.Append(DirectCast(mzDictStack.Peek(), Infragistics.Win.ValueListItem).DisplayText & "<br><br>")
            End If
            strHTML.Append("</table>")
            If itmType.IsCreatable = False Then
                strHTML.Append("This Item Type is used for inheritance - No Items will exist of this type<br>")
            End If

            ' Buckets/Statuses
            strHTML.Append("<table>")
            strHTML.Append("<tr><td class=SectionHeader colspan=2>Type Information</td></tr>")
            ' Ancestors and descendants exclude the type itself and link by type ID, so a click
            ' reselects the combo through the TYPEID case.
            Dim zAncestors As KeyList = gzSession.Cache.CITypes.GetAncestorsExclusive(itmType.ObjectID)
            If zAncestors.Count > 0 Then
                Dim zAncestorNames As New StringCollection
                For Each strAncestorID As String In zAncestors
                    Dim zType As ItemType = gzSession.Cache.CITypes.Item(strAncestorID)
                    zAncestorNames.Add("<a href=""DATA:TYPEID|" & zType.ObjectID & """>" & zType.Name & "</a>", zType.ObjectID)
                Next
                strHTML.Append("<tr><td class=InfoName>Inherits from</td><td class=InfoData>" & zAncestorNames.ToStringDelim(", ") & "</td></tr>")
            End If
            Dim zDescendants As KeyList = gzSession.Cache.CITypes.GetDescendentsExclusive(itmType.ObjectID)
            If zDescendants.Count > 0 Then
                Dim zDescendantNames As New StringCollection
                For Each strDescendantID As String In zDescendants
                    Dim zType As ItemType = gzSession.Cache.CITypes.Item(strDescendantID)
                    zDescendantNames.Add("<a href=""DATA:TYPEID|" & zType.ObjectID & """>" & zType.Name & "</a>", zType.Name)
                Next
                strHTML.Append("<tr><td class=InfoName>Inherited by</td><td class=InfoData>" & zDescendantNames.ToStringDelim(", ") & "</td></tr>")
            End If
            ' Buckets and statuses are shown only for creatable types. Statuses also need a life
            ' cycle that is set and is not "LCY:$SINGLESTATE".
            If itmType.IsCreatable Then
                strHTML.Append("<tr><td class=InfoName>Buckets</td><td class=InfoData>" & GetSortedBucketListHTML(itmType).ToStringDelim(", ") & "</td></tr>")
                If CStr(itmType.LifeCycleObjectId) <> "" AndAlso itmType.LifeCycleObjectId <> "LCY:$SINGLESTATE" Then
                    strHTML.Append("<tr><td class=InfoName>Statuses</td><td class=InfoData>" & GetSortedStatusListHTML(itmType).ToStringDelim(", ") & "</td></tr>")
                End If
            End If
            strHTML.Append("</table>")

            ' Fields
            strHTML.Append("<table>")
            strHTML.Append("<tr><td class=SectionHeader colspan=5>Fields</td></tr>")
            strHTML.Append("<tr><td class=ColumnHeader>Field Name</td>")
            strHTML.Append("<td class=ColumnHeader>Section</td>")
            strHTML.Append("<td class=ColumnHeader>Display Name</td>")
            strHTML.Append("<td class=ColumnHeader>Format</td><td class=ColumnHeader>Description</td>")
            ' Summary fields are left out. Each row comes from GetFieldHTML with its
            ' section/label/name key, and the rows are ordered with SortByKey before being joined.
            Dim zFieldKVPList As New StringCollection
            For Each zFieldDef As FieldDef In itmType.CIFields
                If zFieldDef.Type <> FieldDef.FieldType.Summary Then
                    zFieldKVPList.Add(GetFieldHTML(zFieldDef, itmType.CIDisplayItems, itmType.CISections))
                End If
            Next
            zFieldKVPList.SortByKey(StringCollection.ge_CollectionKeyType.Value, False)
            strHTML.Append(zFieldKVPList.ToStringDelim(" "))
            strHTML.Append("</table>")

            ' Links
            ' zParentIDs contains a list of all parent (ancestor) item type ids for the selected type (including this type)
            ' This is used a kind of filter to find all links applicable to this type
            Dim zParentIDs As KeyList = gzSession.Cache.CITypes.GetAncestors(itmType.ObjectID)
            strHTML.Append("<table>")
            strHTML.Append("<tr><td colspan=2 class=SectionHeader>Links</td></tr>")
            Dim objStrings As New Common.Strings
            ' Every valid link is tested against zParentIDs, so links declared on any ancestor
            ' also appear for this type. One link adds two entries when both of its parts match.
            For Each objValidLink As ValidLink In gzSession.Cache.ValidLinks
                Dim strLinkText As String = ""
                ' Part 1 matches use the forward text and list the Part 2 types. Part 2 matches
                ' use the backward text and list the Part 1 types, except for Owner
                ' links.
                If objValidLink.GetAllTypeIDsPart1(ge_BasicObjectType.CIObject).Intersect(zParentIDs).Any Then
                    strLinkText = gzSession.Cache.Links(objValidLink.LinkObjectID).ForwardText
                    objStrings.Add(BuildLinkedTypesText(strLinkText, objValidLink.Part2).ToString)
                End If
                If objValidLink.Type <> ValidLink.LinkType.Owner AndAlso _
                objValidLink.GetAllTypeIDsPart2(ge_BasicObjectType.CIObject).Intersect(zParentIDs).Any Then
                    strLinkText = gzSession.Cache.Links(objValidLink.LinkObjectID).BackwardText
                    objStrings.Add(BuildLinkedTypesText(strLinkText, objValidLink.Part1).ToString)
                End If
            Next
            ' Each entry starts with the same row markup followed by the link text, so sorting the
            ' strings orders the entries by link text.
            objStrings.Sort()
            strHTML.Append(objStrings.ToString(" "))
            strHTML.Append("</table>")

            ' Version Fields & Links
            If itmType.IsVersionable Then
                strHTML.Append("<table>")
                strHTML.Append("<tr><td class=SectionHeader colspan=5>Version Fields</td></tr>")
                strHTML.Append("<tr><td class=ColumnHeader>Field Name</td>")
                strHTML.Append("<td class=ColumnHeader>Section</td>")
                strHTML.Append("<td class=ColumnHeader>Display Name</td>")
                strHTML.Append("<td class=ColumnHeader>Format</td><td class=ColumnHeader>Description</td>")
                zFieldKVPList.Clear()
                For Each zFieldDef As FieldDef In itmType.CIVFields
                    If zFieldDef.ID = "FLD:A$CIVCIID" OrElse zFieldDef.Type <> FieldDef.FieldType.Summary Then
                        zFieldKVPList.Add(GetFieldHTML(zFieldDef, itmType.CIVDisplayItems, itmType.CIVSections))
                    End If
                Next
                zFieldKVPList.SortByKey(StringCollection.ge_CollectionKeyType.Value, False)
                strHTML.Append(zFieldKVPList.ToStringDelim(" "))
                strHTML.Append("</table>")

                strHTML.Append("<table>")
                strHTML.Append("<tr><td colspan=2 class=SectionHeader>Links</td></tr>")
                objStrings.Clear()
                For Each objValidLink As ValidLink In gzSession.Cache.ValidLinks
                    Dim strLinkText As String = ""
                    If objValidLink.GetAllTypeIDsPart1(ge_BasicObjectType.CIVersion).Intersect(zParentIDs).Any Then
                        strLinkText = gzSession.Cache.Links(objValidLink.LinkObjectID).ForwardText
                        objStrings.Add(BuildLinkedTypesText(strLinkText, objValidLink.Part2).ToString)
                    End If
                    If objValidLink.Type <> ValidLink.LinkType.Owner AndAlso _
                    objValidLink.GetAllTypeIDsPart2(ge_BasicObjectType.CIVersion).Intersect(zParentIDs).Any Then
                        strLinkText = gzSession.Cache.Links(objValidLink.LinkObjectID).BackwardText
                        objStrings.Add(BuildLinkedTypesText(strLinkText, objValidLink.Part1).ToString)
                    End If
                Next
                objStrings.Sort()
                strHTML.Append(objStrings.ToString(" "))
                strHTML.Append("</table>")
            End If

            ' Add content to our page
            Dim objHTML As New HTMLReport
            objHTML.ReportBody = strHTML.ToString
            Dim strContent As String = ""
            Dim objErrInfo As New ErrorInfo
            Dim intRC As Integer = objHTML.GetHTML("CQL Dictionary Template.htm", strContent, objErrInfo)
            If intRC > 0 Then
                Form_ErrorDisplay.Display(objErrInfo)
                If intRC > 4 Then Exit Sub
            End If

            DictBrowser.DisplayHTML(strContent, "", False)
            ' Pushing only after display keeps failed pages out of the Back history. Focus then
            ' moves to the browser, which is why the LINK case starts FocusTimer to return it to
            ' txtQuery.
            mzDictStack.Push(cboType.SelectedItem)
            DictBrowser.Focus()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Lists every bucket for the type as a BUCKET link carrying the bucket name, sorted on the
    ''' name key. A click inserts the name in single quotes into the query.
    ''' </summary>
    Private Function GetSortedBucketListHTML(ByVal rzItemType As ItemType) As StringCollection
        Dim zBucketKVPList As New StringCollection

        For Each zBucket As Bucket In gzSession.Cache.Buckets.GetAllBucketsForType(rzItemType.ObjectID)
            zBucketKVPList.Add("<a href=""DATA:BUCKET|" & zBucket.Name & """>" & zBucket.Name & "</a>", zBucket.Name)
        Next
        zBucketKVPList.SortByKey(StringCollection.ge_CollectionKeyType.Key, False)
        Return zBucketKVPList
    End Function

    ''' <summary>
    ''' Works like the bucket list, but for every status in the type's life cycle, as STATUS links.
    ''' </summary>
    Private Function GetSortedStatusListHTML(ByVal rzItemType As ItemType) As StringCollection
        Dim zStatusKVPList As New StringCollection

        For Each zStatus As Status In gzSession.Cache.LifeCycles.Item(rzItemType.LifeCycleObjectId).GetAllStatuses(gzSession.Cache)
            zStatusKVPList.Add("<a href=""DATA:STATUS|" & zStatus.Name & """>" & zStatus.Name & "</a>", zStatus.Name)
        Next
        zStatusKVPList.SortByKey(StringCollection.ge_CollectionKeyType.Key, False)
        Return zStatusKVPList
    End Function

    ''' <summary>
    ''' Builds one table row per valid target type of a link part. Each row names the link and links
    ''' to the target type, with that type's exclusive descendants in parentheses. Link text with a
    ''' space after its first character is bracketed, so "Affected Build" becomes "[Affected Build]"
    ''' while "hosts" stays as it is. A target counts as a version when its object type flags
    ''' include Version.
    ''' </summary>
    Private Function BuildLinkedTypesText(ByVal rstrLinkText As String, ByVal rzTargetLinkPart As ValidLinkPart) As Text.StringBuilder
        Dim strHTML As New Text.StringBuilder
        Dim strQuerySafeLinkText As String = ""
        If rstrLinkText.IndexOf(" "c) > 0 Then
            strQuerySafeLinkText = "[" & rstrLinkText & "]"
        Else
            strQuerySafeLinkText = rstrLinkText
        End If
        For Each objValidLinkType As ValidTypeCriteria In rzTargetLinkPart.ValidLinkTypes
            Dim blnVersion As Boolean = False
            If (objValidLinkType.CIObjType And CIObject.CIObjectType.Version) = CIObject.CIObjectType.Version Then
                blnVersion = True
            End If
            strHTML.Append("<tr><td class=LinkName>" & rstrLinkText & "</td><td class=LinkTypes>")
            strHTML.Append(BuildLinkedTypeHTML(strQuerySafeLinkText, objValidLinkType.CITypeID, blnVersion))
            Dim zDescendents As KeyList = gzSession.Cache.CITypes.GetDescendentsExclusive(objValidLinkType.CITypeID)
            If zDescendents.Count > 0 Then
                strHTML.Append(" ( ")
                Dim zDescendentsHTMLKVPList As New StringCollection
                For Each strDescendentTypeID As String In zDescendents
                    zDescendentsHTMLKVPList.Add(BuildLinkedTypeHTML(strQuerySafeLinkText, strDescendentTypeID, blnVersion).ToString, gzSession.Cache.CITypes.Item(strDescendentTypeID).Name)
                Next
                zDescendentsHTMLKVPList.SortByKey(StringCollection.ge_CollectionKeyType.Value, False)
                strHTML.Append(zDescendentsHTMLKVPList.ToStringDelim(", ") & ")")
            End If
            strHTML.Append("</a></td></tr>")
        Next

        Return strHTML
    End Function

    ''' <summary>
    ''' Builds an opening anchor whose href carries a CQL fragment and the target type ID, separated
    ''' by "|". For link text "hosts", type "Application" with ID T and rblnVersion True, the href
    ''' is "DATA:LINK|hosts(FIND Application VERSION WHERE|T" and the label reads "Application
    ''' version". A type name with a space is bracketed, and BuildLinkedTypesText closes the anchor
    ''' at the end of the row.
    ''' </summary>
    Private Function BuildLinkedTypeHTML(ByVal rstrDelimitedLinkText As String, ByVal rstrTypeID As String, ByVal rblnVersion As Boolean) As Text.StringBuilder
        Dim strHTML As New Text.StringBuilder
        strHTML.Append("<a href=""DATA:LINK|" & rstrDelimitedLinkText & "(FIND ")
        Dim strTypeName As String = gzSession.Cache.CITypes.Item(rstrTypeID).Name
        If strTypeName.IndexOf(" "c) > 0 Then
            strHTML.Append("[" & strTypeName & "]")
        Else
            strHTML.Append(strTypeName)
        End If
        If rblnVersion Then
            strHTML.Append(" VERSION")
        End If
        strHTML.Append(" WHERE|" & rstrTypeID & """>" & strTypeName)
        If rblnVersion Then
            strHTML.Append(" version")
        End If
        Return strHTML
    End Function

    ''' <summary>
    ''' Returns one table row keyed "section/label/field name" for sorting. Example: section
    ''' "Network", label "IP", field "CIIP" gives "Network/IP/CIIP". Fields not on the form get
    ''' "//CIIP". Multi-line text and history fields get no link, so they cannot be inserted by clicking. The
    ''' first matching display item wins, and an unknown section shows as "General".
    ''' </summary>
    Private Function GetFieldHTML(ByVal rzFieldDef As FieldDef, ByVal rzDisplayItems As FormDisplayItemCollection, ByVal rzSections As FormSectionCollection) As Common.KeyValuePair
        Dim strHTML As New Text.StringBuilder
        strHTML.Append("<tr>")
        If rzFieldDef.Format = FieldDef.FieldFormat.MultiLineText OrElse rzFieldDef.Format = FieldDef.FieldFormat.hHistory Then
            strHTML.Append("<td class=FieldName title='Internal id: " & rzFieldDef.ID & "'>" & rzFieldDef.Name & "</td>")
        Else
            strHTML.Append("<td class=FieldName title='Internal id: " & rzFieldDef.ID & "'><a href=""DATA:FIELD|" & rzFieldDef.Name & """>" & rzFieldDef.Name & "</a></td>")
        End If
        Dim blnSectionInfoPresent As Boolean = False
        Dim strSectionLabelFieldName As String = ""
        For Each zDisplayItem As FormDisplayItem In rzDisplayItems
            If zDisplayItem.ObjectID = rzFieldDef.ID Then
                Dim strSectionName As String = "General"
                If rzSections.Exists(zDisplayItem.SectionID) Then
                    strSectionName = rzSections.Item(zDisplayItem.SectionID).Name
                End If
                strHTML.Append("<td class=FieldData>" & strSectionName & "</td><td class=FieldData>" & zDisplayItem.LabelText & "</td>")
                strSectionLabelFieldName = strSectionName & "/" & zDisplayItem.LabelText & "/" & rzFieldDef.Name
                blnSectionInfoPresent = True
                Exit For
            End If
        Next
        If blnSectionInfoPresent = False Then
            strHTML.Append("<td></td><td></td>")
            strSectionLabelFieldName = "//" & rzFieldDef.Name
        End If
        ' The format cell holds the type description followed by any range in parentheses; for
        ' example, a range of "1-10" gives "(1-10)", and an empty range adds nothing.
        strHTML.Append("<td class=FieldData>" & rzFieldDef.GetFieldTypeDescription)
        Dim strRange As String = GetRangeText(rzFieldDef)
        If strRange <> "" Then
            strHTML.Append("(" & strRange.Trim & ")")
        End If
        strHTML.Append("</td>")
        strHTML.Append("<td class=FieldData>" & rzFieldDef.Description & "</td>")
        strHTML.Append("</tr>")
        ' The key is the section/label/name text built above, and the value is the finished row
        ' markup.
        Return New Common.KeyValuePair(strSectionLabelFieldName, strHTML.ToString)
    End Function

    ''' <summary>
    ''' Builds a short range description from RangeLow and RangeHigh, joined by "-". Low "1" and
    ''' high "10" give "1-10", and a high of "10" alone gives "-10". Date lows starting "00" and
    ''' date highs starting "31/12/9999" are omitted. For selection lists the low side becomes one
    ''' VALUE link per list entry, joined by commas with the trailing comma trimmed.
    ''' </summary>
    Private Function GetRangeText(ByVal rzFieldDef As FieldDef) As String
        Dim strRange As String = ""
        If CStr(rzFieldDef.RangeLow) <> "" Then
            Select Case rzFieldDef.Type
                Case FieldDef.FieldType.Date, FieldDef.FieldType.DateTime
                    If Not CStr(rzFieldDef.RangeLow).StartsWith("00") Then
                        strRange = CStr(rzFieldDef.RangeLow)
                    End If
                Case FieldDef.FieldType.StandardSelectionList, FieldDef.FieldType.UserSelectionList
                    For Each strRangeValue As String In rzFieldDef.GetRangeSelectionList
                        strRange &= "<a href=""DATA:VALUE|" & strRangeValue & """>" & strRangeValue & "</a>" & ","
                    Next
                    strRange = strRange.Trim(","c)
                Case Else
                    strRange = CStr(rzFieldDef.RangeLow)
            End Select
        End If
        If CStr(rzFieldDef.RangeHigh) <> "" Then
            Select Case rzFieldDef.Type
                Case FieldDef.FieldType.Date, FieldDef.FieldType.DateTime
                    If Not CStr(rzFieldDef.RangeHigh).StartsWith("31/12/9999") Then
                        strRange &= "-" & CStr(rzFieldDef.RangeHigh)
                    End If
                Case Else
                    strRange &= "-" & CStr(rzFieldDef.RangeHigh)
            End Select
        End If
        Return strRange
    End Function

    ''' <summary>
    ''' Handles clicks on the dictionary's DATA: links. The first five characters, "DATA:", are
    ''' dropped, and the rest is URL-decoded and split on "|" into an action and its arguments.
    ''' BUCKET, STATUS and VALUE insert the text in single quotes. FIELD and TYPE insert the name
    ''' through GetNameRef. TYPEID and LINK switch the combo to another type, which rebuilds the
    ''' page.
    ''' </summary>
    Private Sub DictBrowser_RequestData(ByVal rstrDataURL As String, ByRef rstrHTML As String) Handles DictBrowser.RequestData
        Dim strElements() As String = System.Web.HttpUtility.UrlDecode(rstrDataURL.Substring(5)).Split("|"c)
        Select Case strElements(0).ToUpper
            Case "PREVTYPE"
                ' The top of the stack is the page on screen, so it is discarded and the next one
                ' taken. Setting cboType.Value reruns cboType_ValueChanged, which pushes that item
                ' back on as the new top.
                mzDictStack.Pop()
                cboType.Value = CStr(CType(mzDictStack.Pop, Infragistics.Win.ValueListItem).DataValue)
            Case "TYPEID"
                cboType.Value = strElements(1)
                txtQuery.Select()
            Case "BUCKET", "STATUS", "VALUE"
                InsertCQL("'" & strElements(1) & "'")
            ' For a link, a fragment such as "hosts(FIND Application VERSION WHERE" goes into the
            ' query and the dictionary moves to the linked type. FocusTimer returns focus to
            ' txtQuery after the rebuild has moved it to the browser.
            Case "LINK"
                InsertCQL(strElements(1))
                cboType.Value = strElements(2) ' Will reload the dictionary with the linked item type data
                FocusTimer.Start()
            Case "TYPE"
                Dim strPrefix As String = ""
                strPrefix = GetNameRef(strElements(1))
                ' The FIND prefix is added only when the query is blank, so clicking a type first
                ' starts a query such as "FIND server WHERE".
                If txtQuery.Text.Trim = "" Then
                    strPrefix = "FIND " & strPrefix & " WHERE"
                End If
                InsertCQL(strPrefix)
            Case "FIELD"
                InsertCQL(GetNameRef(strElements(1)))
        End Select
    End Sub

    ''' <summary>
    ''' Brackets a name containing any character other than letters, digits, ".", ":", "$", "@", "_"
    ''' or "-". So "Change Request" becomes "[Change Request]", while "FLD:A$CINAME" and "CIName"
    ''' stay unchanged.
    ''' </summary>
    Private Function GetNameRef(ByVal rstrName As String) As String
        For Each chrItem As Char In rstrName.ToCharArray
            If Not Char.IsLetterOrDigit(chrItem) AndAlso Not Char.IsDigit(chrItem) _
            AndAlso chrItem <> "."c AndAlso chrItem <> ":"c AndAlso chrItem <> "$"c _
            AndAlso chrItem <> "@"c AndAlso chrItem <> "_"c AndAlso chrItem <> "-"c Then
                Return "[" & rstrName & "]"
            End If
        Next
        Return rstrName
    End Function


    ''' <summary>
    ''' Inserts text at the caret, replacing any selection. A space goes before the text unless it
    ''' starts the query or follows a space or "(", and one always goes after it. For example, with
    ''' "FIND server WHERE" and the caret at 17, inserting "name" adds " name " and leaves the caret
    ''' at 23.
    ''' </summary>
    Private Sub InsertCQL(ByVal rstrText As String)
        Dim intSelectionStart As Integer = txtQuery.SelectionStart
        ' If we have a selection, remove it
        If txtQuery.SelectionLength > 0 Then
            ' The selection is cut first and the caret is put back at its start, because assigning
            ' Text resets the caret position.
            txtQuery.Text = txtQuery.Text.Remove(txtQuery.SelectionStart, txtQuery.SelectionLength)
            txtQuery.SelectionStart = intSelectionStart
        End If
        If txtQuery.SelectionStart > 0 AndAlso txtQuery.Text.Substring(txtQuery.SelectionStart - 1, 1) <> " " _
        AndAlso txtQuery.Text.Substring(txtQuery.SelectionStart - 1, 1) <> "(" Then
            rstrText = " " & rstrText
        End If
        rstrText &= " "
        txtQuery.Text = txtQuery.Text.Insert(txtQuery.SelectionStart, rstrText)
        txtQuery.SelectionStart = intSelectionStart + rstrText.Length
        txtQuery.Select()
    End Sub
#End Region

#End Region

#Region "Menu # Toolbar"
    Private Sub mnuFile_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_New.Click
        Try
            NewQuery()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    Private Sub mnuFile_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_Save.Click
        Try
            Save()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    Private Sub mnuFile_SaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_SaveAs.Click
        Try
            SaveAs()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' The working symbolics go to the dialog; IsUnsavedChanges later compares them with the saved
    ''' ones, and the next CQL or SQL run resolves them.
    ''' </summary>
    Private Sub mnuSymbolics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_Symbolics.Click
        Try
            ' Never readonly as symbolics supply is run-time, not run-at time
            Form_QuerySymbolics.DisplayModal(mzSymbolics)
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    Private Sub mnuFile_Properties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_Properties.Click
        Try
            ' The publishing dialog works on the working options and opens read-only when the
            ' query is. On OK the window title follows the name.
            If Form_Publishing.DisplayPublishingDetails(mzPublishingOptions, Me.ReadOnly) = Windows.Forms.DialogResult.OK Then
                Me.Text = mzPublishingOptions.Name
            End If
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub


    ''' <summary>
    ''' Toggles by whether the criteria panel is currently a child of pnlQuery.
    ''' </summary>
    Private Sub mnuView_ShowCriteria_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuView_ShowCriteria.Click
        Try
            If pnlQuery.Controls.Contains(pnlQueryCriteria) Then
                HideCriteria()
            Else
                ShowCriteria()
            End If
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    Private Sub mnuView_ShowDictionary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuView_ShowDictionary.Click
        Try
            ToggleDictionary()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    Private Sub mnuView_ShowReportingDbAssistant_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuView_ShowReportingDbAssistant.Click
        Try
            ShowReportingDbAssistant()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Shows the query text as QueryResults last resolved it. The menu item is visible only after a
    ''' CQL or SQL run produced a non-empty resolved string.
    ''' </summary>
    Private Sub mnuView_ShowResolvedQueryString_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuView_ShowResolvedQueryString.Click
        Try
            MsgBox(QueryResults.ResolvedQueryString, MsgBoxStyle.OkOnly, "Query with symbolics resolved")
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub


    ''' <summary>
    ''' Run gets a dropdown with Run and Reset Symbolics only when the query defines symbolics and a
    ''' non-empty bag came from the caller. Otherwise the dropdown is emptied, which lets
    ''' mnuRun_Click run the query directly. The Contains checks stop repeated openings from adding
    ''' the items twice.
    ''' </summary>
    Private Sub mnuRun_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRun.DropDownOpening
        Try
            If mzSymbolics.Count > 0 AndAlso Not mzSymbolicBag Is Nothing AndAlso mzSymbolicBag.Count > 0 Then
                If mnuRun.DropDownItems.Contains(mnuRun_Run) = False Then
                    mnuRun.DropDownItems.Add(mnuRun_Run)
                End If
                If mnuRun.DropDownItems.Contains(mnuRun_ResetSymbolics) = False Then
                    mnuRun.DropDownItems.Add(mnuRun_ResetSymbolics)
                End If
            Else
                mnuRun.DropDownItems.Clear()
            End If
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' With dropdown items present, a click on the button itself does nothing, leaving the choice
    ''' to Run or Reset Symbolics.
    ''' </summary>
    Private Sub mnuRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRun.Click
        Try
            ' Only called from the button, not from the shortcut key
            If mnuRun.DropDownItems.Count = 0 Then
                Dim blnIncludeSymbolicsinDefault As Boolean = True
                Dim blnSymbolicsMissing As Boolean = False
                RunQuery(blnIncludeSymbolicsinDefault, blnSymbolicsMissing)
            End If
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Runs while keeping symbolic values already held, the same as plain F5.
    ''' </summary>
    Private Sub mnuRun_Run_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRun_Run.Click
        Try
            Dim blnIncludeSymbolicsinDefault As Boolean = True
            Dim blnSymbolicsMissing As Boolean = False
            RunQuery(blnIncludeSymbolicsinDefault, blnSymbolicsMissing)
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

    ''' <summary>
    ''' Runs while asking again for every symbolic, the same as Ctrl+F5.
    ''' </summary>
    Private Sub mnuRun_ResetSymbolics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRun_ResetSymbolics.Click
        Try
            Dim blnIncludeSymbolicsinDefault As Boolean = False
            Dim blnSymbolicsMissing As Boolean = False
            RunQuery(blnIncludeSymbolicsinDefault, blnSymbolicsMissing)
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub


    ''' <summary>
    ''' Shows the CQL syntax guide from GetHelpText_CQLSyntax in a browser window titled "CQL
    ''' Syntax".
    ''' </summary>
    Private Sub mnuHelp_CQLSyntax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp_CQLSyntax.Click
        Try
            Form_DisplayBrowser.Display(GetHelpText_CQLSyntax, "CQL Syntax")
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub
#End Region 'Menu # Toolbar

#Region "Run"
    ''' <summary>
    ''' Runs the current query in QueryResults and returns its code, which Initialise treats as
    ''' failure above 4. Text queries first resolve symbolics from mzSymbolics and mzSymbolicBag:
    ''' True keeps values already known, and False asks for all of them again. A non-zero code from
    ''' resolving counts as a user cancel, so rblnUserCancelled is set and 8 returned without
    ''' running. Builder queries skip symbolics and run BuildQuery(True).
    ''' </summary>
    Private Function RunQuery(ByVal rblnDontAskForSymbolicIfAlreadyHaveValue As Boolean, ByRef rblnUserCancelled As Boolean) As Integer
        Select Case meQueryType
            Case UserQuery.QueryType.cql
                mnuView_ShowResolvedQueryString.Visible = False
                Dim strQueryText As String = GetQueryText()
                Dim intRC As Integer = 0
                intRC = QueryResults.ResolveSymbolics(strQueryText, mzSymbolics, mzSymbolicBag, rblnDontAskForSymbolicIfAlreadyHaveValue)
                If intRC > 0 Then
                    rblnUserCancelled = True
                    Return 8
                End If
                intRC = QueryResults.RunCqlQuery(strQueryText)
                txtQuery.Select()
                ' The resolved-string menu appears only when resolving produced text for this run.
                mnuView_ShowResolvedQueryString.Visible = (QueryResults.ResolvedQueryString <> "")
                Return intRC
            Case UserQuery.QueryType.querybuilder
                Return QueryResults.RunQueryBuilderQuery(QueryEditor.BuildQuery(True))
            Case UserQuery.QueryType.reportingdbsql
                mnuView_ShowResolvedQueryString.Visible = False
                Dim strQueryText As String = GetQueryText()
                Dim intRC As Integer = 0
                intRC = QueryResults.ResolveSymbolics(strQueryText, mzSymbolics, mzSymbolicBag, rblnDontAskForSymbolicIfAlreadyHaveValue)
                If intRC > 0 Then
                    rblnUserCancelled = True
                    Return 8
                End If
                intRC = QueryResults.RunReportingDbQuery(strQueryText)
                txtQuery.Select()
                mnuView_ShowResolvedQueryString.Visible = (QueryResults.ResolvedQueryString <> "")
                Return intRC
        End Select
        ' A query type outside the three cases runs nothing and reports 0.
        Return 0
    End Function
#End Region 'Run

#Region "Help Text"
    ''' <summary>
    ''' Builds the CQL syntax help page with HelpTextFormatter. Literal syntax is wrapped in "#EX"
    ''' and "#/EX" markers and mixed with inline HTML tags, all passed to the formatter as written.
    ''' The page covers query form, condition operators, link subqueries, date symbolics and
    ''' examples.
    ''' </summary>
    Private Function GetHelpText_CQLSyntax() As String
        Dim objHTextFmtr As New HelpTextFormatter
        objHTextFmtr.Initialise()

        objHTextFmtr.AddHead("CQL (Cimera Query Language) Syntax")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("The syntax of a CQL query is:")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddExample("FIND item-type [VERSION] [ WHERE [NOT] <i>condition</i> [logical-operator [NOT] <i>condition</i>...] ]")
        objHTextFmtr.NewLine()

        objHTextFmtr.AddText("Where:")
        objHTextFmtr.AddText("<ul><li>Square brackets #EX[ ]#/EX indicate an optional clause</li>")
        objHTextFmtr.AddText("<li>'#EX...#/EX' indicates a repeating (0 or more occurences) clause</li>")
        objHTextFmtr.AddText("<li>#EXlogical-operator#/EX is #EXAND#/EX or #EXOR#/EX</li>")
        objHTextFmtr.AddText("<li>Conditions can be surrounded by parentheses to give the correct precedence, e.g. #EXA AND (B OR C)#/EX</li>")
        objHTextFmtr.AddText("<li>Use quotes to delimit string values, e.g. #EX'In Use'#/EX</li>")
        objHTextFmtr.AddText("<li>Use square brackets to specify Item Types, Field or Link names that contain spaces, e.g. #EX[Environment Component]#/EX</li>")
        objHTextFmtr.AddText("<li>Comments can be included within queries between #EX/*#/EX and #EX*/#/EX</li>")
        objHTextFmtr.AddText("<li>#EXVERSION#/EX must be specified if the query is searching for Versionable items. If omitted only non versionable items are returned.")
        objHTextFmtr.AddText("</ul>")

        objHTextFmtr.AddText("<i>Note: queries are case insensitive, keywords are represented here in uppercase for clarity</i>")
        objHTextFmtr.NewLine()

        objHTextFmtr.AddHead("<i>Condition</i> syntax")
        objHTextFmtr.NewLine()

        objHTextFmtr.AddText("<u>For Fields:</u>")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("#EXfieldname-or-id <i>operator</i> [value-or-valuelist]#/EX")
        objHTextFmtr.AddText("Note: The fieldname can be the field's form label (e.g. #EXName#/EX), its unique fieldname (e.g. #EXCIName#/EX) or its unique ID (e.g. #EXFLD:A$CINAME#/EX)")
        objHTextFmtr.AddText("If there are duplicate labels then you must use the unique fieldname")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Operators that take no values: #EXISNULL#/EX and #EXISNOTNULL#/EX e.g. #EX[defect priority] ISNULL#/EX")
        objHTextFmtr.AddText("Operators that take a single value: #EX=#/EX , #EX<>#/EX , #EX>#/EX , #EX>=#/EX , #EX<#/EX , #EX<=#/EX , #EXLIKE#/EX e.g #EXCINAME LIKE 'ab%'#/EX")
        objHTextFmtr.AddText("Operators that take multiple values: #EXIN#/EX , #EXNOTIN#/EX , #EXINLIKE#/EX e.g. #EXCISTATUS in ('in use', 'out of service')#/EX")
        objHTextFmtr.NewLine()

        objHTextFmtr.AddText("For #EXLIKE#/EX use #EX%#/EX to represent multiple wild characters and #EX_#/EX as a single wild character, e.g. #EXLIKE 'A%'#/EX or #EXLIKE 'A_S'#/EX")
        objHTextFmtr.AddText("Specify multiple values in parentheses, e.g. #EX('value1','value2','value3')#/EX")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("#EXLIKE#/EX has special usage for combined group/user fields:")
        objHTextFmtr.AddText("Use #EXLIKE 'group-name/%'#/EX to specify all users within group-name")
        objHTextFmtr.AddText("Use #EXLIKE '%/user-name'#/EX to specify a particular user regardless of group")

        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("There are special symbolics that may be used for group / user processing:")
        objHTextFmtr.AddText("#EX$$MYUSERID$$#/EX - the userid of the executing user")
        objHTextFmtr.AddText("#EX$$MYNAME$#/EX - the full name (firstname followed by surname) of the executing user")
        objHTextFmtr.AddText("#EX$$HOMEGROUP$$#/EX - the name of the Homegroup of the executing user")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("<u>For Links:</u>")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("#EXlinkname-or-key(subquery)#/EX")
        objHTextFmtr.AddText("Note: The linkname can be the link's form label (e.g. #EXAffects#/EX), its valid linkname (e.g. #EX[Affected Build]#/EX) or its unique ID (e.g. #EXVLK:12:R#/EX)")
        objHTextFmtr.AddText("Specify #EXVERSION#/EX in the subquery if the link is to a versionable item")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("For example: #EXFIND server WHERE hosts(FIND application VERSION WHERE CISTATUS='released')#/EX")
        objHTextFmtr.AddText("or: #EXFIND server WHERE VLK:3:F(FIND application VERSION where CISTATUS='released')#/EX")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddHead("Dates and Times")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Standard date formats accepted, for example: #EX'3/8/2012'#/EX, #EX3-8-2012#/EX, #EX'3/8/2012 22:00'#/EX, #EX'3/8/2012 10:00PM'#/EX")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddHead("        Date and Time Symbolics")
        objHTextFmtr.AddText("        #EX[basedate with modifiers]#/EX substitute the current date in format yyyy-MM-dd or date & time in format yyyy-MM-dd hh:mm:ss")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("        #EXbasedate#/EX is one of the following:")
        objHTextFmtr.AddText("        #EXTODAY#/EX Today at midnight")
        objHTextFmtr.AddText("        #EXNOW#/EX Today with current time")
        objHTextFmtr.AddText("        #EXSOMONTH#/EX First day of current month")
        objHTextFmtr.AddText("        #EXEOMONTH#/EX Last day of current month")
        objHTextFmtr.AddText("        #EXSOWEEK#/EX Monday of this week")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("        #EXmodifiers#/EX is a series of date/time modifiers each starting with + or -")
        objHTextFmtr.AddText("        where a modifier is a number followed by the units it refers to:")
        objHTextFmtr.AddText("        #EXY#/EX Years")
        objHTextFmtr.AddText("        #EXMO#/EX Months")
        objHTextFmtr.AddText("        #EXD#/EX Days (default if unit not specified")
        objHTextFmtr.AddText("        #EXH#/EX Hours")
        objHTextFmtr.AddText("        #EXM#/EX Minutes")
        objHTextFmtr.AddText("        #EXWD#/EX Working Days (according to working calendar")
        objHTextFmtr.AddText("        #EXWH#/EX Working Hours (according to working calendar")
        objHTextFmtr.AddText("        #EXWM#/EX Working Minutes (according to working calendar")
        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("        For example:")
        objHTextFmtr.AddText("        #EX[TODAY+5D]#/EX  Midnight today + 5 days")
        objHTextFmtr.AddText("        #EX[TODAY+5]#/EX  Midnight today + 5 days (Day is the default unit)")
        objHTextFmtr.AddText("        #EX[TODAY+23H+59M]#/EX  1 minute to midnight tonight")
        objHTextFmtr.AddText("        #EX[TODAY+1-1M]#/EX  1 minute to midnight tonight")
        objHTextFmtr.AddText("        #EX[SOMONTH-1MO]#/EX  First day of last month")
        objHTextFmtr.AddText("        #EX[NOW+8WH]#/EX  8 working hours from now")
        objHTextFmtr.AddText("        #EX[SOMONTH+1MO+12H]#/EX  Midday on the first day of the next month")

        objHTextFmtr.NewLine()
        objHTextFmtr.AddHead("Examples")

        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Find all servers")
        objHTextFmtr.AddExample("FIND server")

        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Find servers added since Monday with a name beginning SVR:")
        objHTextFmtr.AddExample("FIND server WHERE name like 'svr%' AND created>soweek")

        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Find servers that are in use containing application builds that aren't in a released state:")
        objHTextFmtr.AddExample("FIND server WHERE cistatus='In Use' AND hosts(FIND application VERSION where cistatus <> 'released')")


        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Find servers that are in use but don't contain an application build:")
        objHTextFmtr.AddExample("FIND server WHERE status='In Use' AND NOT hosts(FIND application VERSION)")

        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Find servers containing application builds developed for a particular change request:")
        objHTextFmtr.AddExample("FIND server WHERE hosts(FIND application VERSION where [built for](FIND [change request] WHERE ciname='CR-73'))")

        objHTextFmtr.NewLine()
        objHTextFmtr.AddText("Note that #EXF5#/EX executes the query as well as the 'Run Query' button. And if a portion of text is selected then only this text will be executed.")
        objHTextFmtr.AddText("This can be used to execute sub-queries in isolation whilst building more complex queries")
        Return objHTextFmtr.HTMLToString
    End Function
#End Region

#End Region 'Public properties/methods

    ''' <summary>
    ''' Receives object change notifications because the type layout adds the form to
    ''' gzUpdateHandlers, and passes every argument unchanged to QueryResults.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
        QueryResults.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
    End Sub

    ''' <summary>
    ''' Fires once: it stops itself and then selects txtQuery, moving focus back after a dictionary
    ''' LINK click.
    ''' </summary>
    Private Sub FocusTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FocusTimer.Tick
        Try
            FocusTimer.Stop()
            txtQuery.Select()
        Catch pEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pEx))
        End Try
    End Sub

End Class
