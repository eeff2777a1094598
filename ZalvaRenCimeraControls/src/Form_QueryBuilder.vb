' A window for building, running and saving CI queries, embedding a query editor (CIQueryEditor)
' and a results list (QueryResults). Each Display overload creates the form and calls one of the
' Initialise overloads. That overload sets the mode and the name, then calls the shared
' parameterless Initialise for layout and registration, then loads the editor. In Run mode it also
' executes the query at once. RunQuery sends the editor's query to the session and fills the
' results. SaveQuery writes the query to the settings and cascades an update. UpdateHandler
' forwards object changes that concern the current results to the results list.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region ' Option Statements

#Region " Imports "

Imports ZalvaRen.Cimera.Common
#End Region ' Imports

Public Class Form_QueryBuilder
    Inherits Cimera.Controls.CimeraForm
    Implements IUpdateHandler

#Region " Constructors and Destructors"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region ' Constructors and Destructors

#Region " Private Declarations "

    ''' <summary>
    ''' Decides whether the criteria editor starts visible (Edit and NewQuery) or hidden (Run), and
    ''' whether the query is run during initialisation.
    ''' </summary>
    Private meMode As Mode
    ''' <summary>
    ''' Nothing until a named query is loaded or saved. SaveQuery uses it to choose between minting
    ''' a new object ID and resaving under the existing one.
    ''' </summary>
    Private mzQuery As NamedQuery
    ''' <summary>
    ''' Full editor height, captured once, so that ShowQueryEditor can restore it after
    ''' HideQueryEditor has set the height to 0.
    ''' </summary>
    Private mintEditorHeight As Integer
    ''' <summary>
    ''' Name as loaded or last saved. SaveQuery compares it case-insensitively to detect "no
    ''' changes".
    ''' </summary>
    Private mstrInitialName As String

#End Region ' Private Declarations

#Region " Public Enumerations "

    Public Enum Mode
        NewQuery
        Edit
        Run
    End Enum

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Opens a blank query. Nothing is checked because Initialise_NewQuery reports no status.
    ''' </summary>
    Public Overloads Shared Function Display() As Form_QueryBuilder
        Dim lForm As New Form_QueryBuilder
        lForm.Initialise_NewQuery()
        lForm.Show()
        lForm.cmdClose.Focus()
        Display = lForm
    End Function

    Public Overloads Shared Function Display(ByVal rzQuery As NamedQuery, ByVal reMode As Mode) As Form_QueryBuilder
        Dim lintRet As Integer
        Dim lform As New Form_QueryBuilder
        lintRet = lform.Initialise(rzQuery, reMode)
        ' Failure codes of 8 or more return Nothing and leave the form unshown. A code of 5 to 7
        ' from the editor still shows the form.
        If lintRet >= 8 Then
            Return Nothing
        End If
        lform.Show()
        lform.cmdClose.Focus()
        Return lform
    End Function

    Public Overloads Shared Function Display(ByVal rstrStandardQueryName As String, ByVal reMode As Form_QueryBuilder.Mode) As Form_QueryBuilder
        Dim lintRet As Integer
        Dim lform As New Form_QueryBuilder
        lintRet = lform.Initialise(rstrStandardQueryName, reMode)
        If lintRet >= 8 Then
            Return Nothing
        End If
        lform.Show()
        lform.cmdClose.Focus()
        Return lform
    End Function

    ''' <summary>
    ''' Unlike the other overloads, this Initialise is a Sub, so there is no status to test.
    ''' </summary>
    Public Overloads Shared Function Display(ByVal rstrType As String, ByVal rstrBucket As String, ByVal reObjType As CIObject.CIObjectType, ByVal rzSimpleCondition As QueryBlock) As Form_QueryBuilder
        Dim lform As New Form_QueryBuilder
        lform.Initialise(rstrType, rstrBucket, reObjType, rzSimpleCondition)
        lform.Show()
        lform.cmdClose.Focus()
        Return lform
    End Function

#End Region ' Public Functions

#Region " Private Functions "

    ''' <summary>
    ''' Common setup shared by every Initialise overload. Callers must set meMode first, because it
    ''' chooses between showing and hiding the editor.
    ''' </summary>
    Private Sub Initialise()
        Call LoadLocationAndSize()

        ' This must run before HideQueryEditor. Otherwise, in Run mode the stored height would
        ' become 0 and the criteria could never be shown again.
        mintEditorHeight = Me.CIQueryEditor.Height 'Assumes no resizing of the CIQueryEditor during the session

        If (Me.meMode = Mode.Edit) OrElse (Me.meMode = Mode.NewQuery) Then
            ShowQueryEditor()
        Else
            HideQueryEditor()
        End If
        Call LoadLocationAndSize()
        ' Run stays disabled until the editor raises QueryComplete.
        Me.cmdQuery.Enabled = False

        ' Registers this form so that UpdateHandler receives object change notifications.
        gzUpdateHandlers.Add(Me)
    End Sub

    Private Sub Initialise_NewQuery()
        meMode = Mode.NewQuery
        txtQueryName.Text = ""
        mstrInitialName = txtQueryName.Text

        Call Initialise()
        Call Me.CIQueryEditor.Initialise(Nothing)
    End Sub

    ''' <summary>
    ''' Returns the editor's code only when it is above 4. Otherwise the function reaches End
    ''' Function and returns VB's default of 0, and any RunQuery result is discarded.
    ''' </summary>
    Private Function Initialise(ByVal rzNamedQuery As NamedQuery, ByVal reMode As Mode) As Integer
        Dim lintRet As Integer

        meMode = reMode

        mzQuery = rzNamedQuery
        txtQueryName.Text = rzNamedQuery.Name
        mstrInitialName = txtQueryName.Text

        Call Initialise()
        lintRet = CIQueryEditor.Initialise(rzNamedQuery.CIQuery)
        If lintRet > 4 Then
            Return lintRet
        End If

        If meMode = Mode.Run Then
            Call RunQuery()
        End If

    End Function

    ''' <summary>
    ''' Builds the query for a reserved "Standard:" name. An unrecognised name leaves lzQuery as
    ''' Nothing, so the editor is initialised empty, as for a new query.
    ''' </summary>
    Private Function Initialise(ByVal rstrStandardQueryName As String, ByVal reMode As Mode) As Integer
        Dim lintRet As Integer, lzQuery As CIQuery

        meMode = reMode
        txtQueryName.Text = rstrStandardQueryName
        mstrInitialName = txtQueryName.Text

        Call Initialise()

        'This type of query disables the CIQueryEditor
        Dim lzTypeCondition As New QueryCondition("FLD:O$CITYPE", QueryCondition.QueryOperator.Like)

        'Standard queries
        'Note: names are reserved in the UI
        If rstrStandardQueryName = "Standard: Find everything owned by me" _
                OrElse rstrStandardQueryName = "Standard: Find everything assigned to me" _
                Then

            ' Restricts the CI type to the root type value under the Like operator.
            lzTypeCondition.AddValue("TYP:$ROOT")

            'Build the main query block
            Dim lzRootCondition As QueryCondition
            If rstrStandardQueryName = "Standard: Find everything owned by me" Then
                lzRootCondition = New QueryCondition("FLD:O$CIOWNER", QueryCondition.QueryOperator.Equals)
            Else
                lzRootCondition = New QueryCondition("FLD:O$CIASSIGNEE", QueryCondition.QueryOperator.Equals)
            End If

            ' One value is added per group membership, in the form groupID/userID. For example,
            ' two groups give two values. A user with no memberships gets a condition with no
            ' values.
            Dim lstrUserID As String = gzSession.User.ObjectID
            For Each liGroup As GroupMembership In gzSession.MemberPrivileges.GroupMemberships
                lzRootCondition.AddValue(liGroup.GroupObjectID & "/" & lstrUserID)
            Next

            Dim lzRootBlock As New QueryAND(New QueryBlock() {lzTypeCondition, lzRootCondition})

            'Add CIStatus condition
            If CimeraCommonFunctions.Settings_GetBoolean("CIExplorer_HideFinalState", True) Then
                Dim lzStatusCondition As New QueryCondition("FLD:O$CISTATUS", QueryCondition.QueryOperator.NotEquals)
                For Each liStatus As Status In gzSession.Cache.Statuses
                    If liStatus.IsFinal Then lzStatusCondition.AddValue(liStatus.ObjectID)
                Next
                If lzStatusCondition.ValueCount > 0 Then lzRootBlock.QueryBlocks.Add(lzStatusCondition)
            End If

            ' Builds the query over all object types at minimum detail.
            lzQuery = New CIQuery(CIObject.CIObjectType.All, ge_CIDetail.Minimum, ge_CIDetail.Minimum, ge_CIDetail.Minimum, lzRootBlock)
        End If

        Call Me.CIQueryEditor.Initialise(lzQuery)

        If meMode = Mode.Run Then
            Call RunQuery()
        End If

    End Function

    ''' <summary>
    ''' Always opens in Edit mode, named after the cached CI type. The editor is seeded from the
    ''' type, bucket, object type and block.
    ''' </summary>
    Private Sub Initialise(ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String, ByVal reObjType As CIObject.CIObjectType, ByVal rzQueryBlock As QueryBlock)
        meMode = Mode.Edit
        txtQueryName.Text = gzSession.Cache.CITypes(rstrTypeObjID).Name
        mstrInitialName = txtQueryName.Text

        Call Initialise()
        Call Me.CIQueryEditor.Initialise(rstrTypeObjID, rstrBucketObjID, reObjType, rzQueryBlock)
    End Sub

    Private Sub cmdQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuery.Click
        Call RunQuery()
    End Sub

    ''' <summary>
    ''' Builds the query from the editor and executes it through the session. Error codes 1 to 7 are
    ''' shown but processing continues, while 8 or more returns 8. An empty result clears the list
    ''' and also returns 8. Success returns 0.
    ''' </summary>
    Private Function RunQuery() As Integer
        Dim lzQuery As CIQuery = CIQueryEditor.BuildQuery(True)
        Dim lzErr As New ErrorInfo
        Dim lintRet As Integer
        Dim lzObjects As LiveObjects
        lintRet = gzSession.Query(lzQuery, lzObjects, lzErr)
        If lintRet > 0 Then
            Call Form_ErrorDisplay.Display(lzErr)
            If lintRet >= 8 Then Return 8
        End If
        If lzObjects.Count = 0 Then
            Me.QueryResults.Clear()
            Return 8
        End If
        Me.QueryResults.Initialise(lzObjects)
        Return 0
    End Function

    Private Sub txtQueryName_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQueryName.ValueChanged
        Call SetSaveButton()
    End Sub

    ''' <summary>
    ''' Save is disabled for blank names and for reserved names, matched after trimming and
    ''' uppercasing. For example, "  standard: mine" becomes "STANDARD: MINE", which starts with
    ''' "STANDARD:", so Save is disabled.
    ''' </summary>
    Private Sub SetSaveButton()
        Dim lstrName As String = txtQueryName.Text.Trim.ToUpper
        If (lstrName = "") _
                OrElse lstrName.StartsWith("Standard:".ToUpper) Then
            cmdSave.Enabled = False
        Else
            cmdSave.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The button caption doubles as the visibility state. Any change to the captions set in
    ''' ShowQueryEditor and HideQueryEditor must keep these exact prefixes, including the "&amp;"
    ''' accelerators.
    ''' </summary>
    Private Sub cmdShowHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowHide.Click
        If Me.cmdShowHide.Text.StartsWith("S&how") Then
            Call ShowQueryEditor()
        Else
            Call HideQueryEditor()
        End If
    End Sub

    Private Sub ShowQueryEditor()
        ' The guard keeps a repeated call from reapplying the height.
        If Me.cmdShowHide.Text.StartsWith("&Hide") Then Exit Sub 'Already visible

        cmdShowHide.Text = "&Hide Criteria"
        Me.CIQueryEditor.Height = mintEditorHeight
    End Sub

    Private Sub HideQueryEditor()
        If Me.cmdShowHide.Text.StartsWith("S&how") Then Exit Sub 'Already hidden

        cmdShowHide.Text = "S&how Criteria"
        ' A height of 0 hides the criteria while keeping the editor's contents.
        Me.CIQueryEditor.Height = 0
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' With unsaved editor changes: Yes saves, and the close is cancelled if SaveQuery returns
    ''' above 4. No closes without saving. Cancel keeps the form open.
    ''' </summary>
    Private Sub Form_QueryBuilder_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.CIQueryEditor.IsQueryChanged Then
            Me.Activate()
            Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                Case MsgBoxResult.Yes
                    ' SaveQuery returns 0 both after a real save and when there is nothing to
                    ' save, so either result lets the close proceed.
                    If Me.SaveQuery() > 4 Then
                        e.Cancel = True
                    End If
                Case MsgBoxResult.No
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub CIQueryEditor_QueryComplete() Handles CIQueryEditor.QueryComplete
        Me.cmdQuery.Enabled = True
    End Sub

    Private Sub CIQueryEditor_QueryIncomplete() Handles CIQueryEditor.QueryIncomplete
        Me.cmdQuery.Enabled = False
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Call SaveQuery()
    End Sub

    ''' <summary>
    ''' The checks run in order: blank name, then unchanged, then reserved prefix, then name clash.
    ''' Validation failures return 8. Success, including "no changes", falls through to End Function
    ''' and returns 0.
    ''' </summary>
    Private Function SaveQuery() As Integer
        Try
            Dim lintRet As Integer, lstrSetting As String

            Dim lstrName As String = txtQueryName.Text.Trim()
            If lstrName = "" Then
                MsgBox("Please give the query a name")
                txtQueryName.Focus()
                Return 8
            End If

            'No changes, so nothing to save
            If (lstrName.ToUpper = mstrInitialName.ToUpper) AndAlso Not Me.CIQueryEditor.IsQueryChanged() Then
                MsgBox("No changes made", MsgBoxStyle.Exclamation)
                Return 0
            End If

            'The query name "standard" is reserved in the UI
            If lstrName.ToUpper.StartsWith("Standard:".ToUpper) Then
                MsgBox("Query names starting ""Standard:"" are reserved for system use and cannot be saved or overwritten")
                Me.txtQueryName.Select()
                Return 8
            End If

            'Create the named query object
            If mzQuery Is Nothing _
                    OrElse (mzQuery.Name <> lstrName) _
                    Then
                'New name

                'Check for clashes
                For Each lzQuery As NamedQuery In Form_Queries.GetPrivateQueries()
                    ' Only the private query list is searched, and the match ignores case.
                    If lzQuery.Name.ToUpper = lstrName.ToUpper Then
                        MsgBox("A query already exists with the name """ & lstrName & """. Please choose a different name")
                        txtQueryName.Select()
                        Return 8
                    End If
                Next

                'No clashes
                'Create new query object
                mzQuery = New NamedQuery("QRY:" & System.Guid.NewGuid.ToString, lstrName, Me.CIQueryEditor.BuildQuery(False))

            Else
                'Resave
                mzQuery = New NamedQuery(mzQuery.ObjectID, lstrName, Me.CIQueryEditor.BuildQuery(False))
            End If

            'Save the named query object to the settings
            lstrSetting = "QUERY_" & mzQuery.ObjectID
            ' The setting key is "QUERY_" followed by the object ID. The value is the query's XML
            ' serialisation.
            CimeraCommonFunctions.Settings_SetString(lstrSetting, _
                mzQuery.XMLSerializeObject(New CimeraXMLSerializer).OuterXml)

            Dim lzErr As New ErrorInfo
            ' A settings save failure is displayed, but the method still completes and returns 0.
            lintRet = gzSettings.SaveSettings(lzErr)
            If lintRet > 0 Then
                Call Form_ErrorDisplay.Display(lzErr)
            End If

            ' Updates the editor's saved state and the reference name before the cascade.
            Call CIQueryEditor.QuerySaved()
            mstrInitialName = lstrName
            ' Notifies every registered update handler that this query was updated.
            Call CascadeObjectUpdate(ObjectAction.Update, mzQuery.ObjectID, mzQuery)
            MsgBox("Query Saved", MsgBoxStyle.Information)
        Catch ex As Exception
            ' Any exception is reported as a CIG057 error and returns 8, which also cancels a
            ' pending close.
            Call Form_ErrorDisplay.Display(CimeraGUIError.CIG057(ex))
            Return 8
        End Try
    End Function

    ''' <summary>
    ''' Clearing mzQuery means the next save mints a new object ID, even if the name typed matches
    ''' the previous query.
    ''' </summary>
    Private Sub cmdNewQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewQuery.Click
        meMode = Mode.NewQuery
        mzQuery = Nothing
        txtQueryName.Text = ""
        Call ShowQueryEditor()
        Call Me.CIQueryEditor.Initialise(Nothing)
        Call Me.QueryResults.Clear()
    End Sub


    ''' <summary>
    ''' Ignores non-CIs, notifications received before any query has run, and SuperUpdates for
    ''' non-version objects. Everything else passes to the filters below.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        'Ignore non-CIs
        If Not CIObject.IsCI(rstrObjID) Then Exit Sub

        'Ignore if we don't yet have a query
        If Me.QueryResults.LiveObjects Is Nothing Then Exit Sub

        'Ignore super updates (they are only relevent to CIExplorer)
        If reAction = ObjectAction.SuperUpdate AndAlso Not CIObject.IsVersion(rstrObjID) Then Exit Sub

        'Refresh so if the changed items display as expected
        If reAction = ObjectAction.Create Then
            ' Any creation is passed on with no object, because a new CI cannot yet be checked
            ' against the current results.
            Call Me.QueryResults.ScreenedUpdateHandler(reAction, rstrObjID, Nothing)
            Exit Sub
        End If

        'If the item is current in the tree or is the id of a CIVersion and its parent is current then refresh
        If Me.QueryResults.LiveObjects.Exists(rstrObjID) OrElse (CIObject.IsVersion(rstrObjID) AndAlso Me.QueryResults.LiveObjects.Exists(CType(rzCimeraObject, CIVersion).CIStem)) Then
            Call Me.QueryResults.ScreenedUpdateHandler(reAction, rstrObjID, CType(rzCimeraObject, CIObject))
            Exit Sub
        End If
    End Sub

#End Region ' Private Functions


End Class
