Imports ZalvaRen.Cimera.Common

''' <summary>
''' A simple search within one item type (and bucket): the user types part of a name and the
''' matching items are listed below. Used where a type is too large to list in full.
''' </summary>
Public Class UserControl_QueryWithinType
    Implements IUpdateHandler

    ''' <summary>
    ''' Gives a name search within one item type and bucket, showing the results in an embedded item
    ''' list. Initialise stores the modes, IDs and criteria and hides the list, so it must run
    ''' before any search. The Search button or Enter calls RunSearch, which builds a query from the
    ''' typed text and the caller's criteria, reloads the list and shows it. The Advanced button
    ''' passes that same query out in an event. List events are passed on unchanged, and updates
    ''' reach the list only once a search has shown it.
    ''' </summary>
    Public Event AdvancedQueryClicked(ByVal rstrTypeObjID As String, ByVal rstrBucketObjID As String, ByVal rzExistingQuery As QueryBlock)
    Public Event CIDoubleClicked()
    Public Event CIObjectsSelected(ByRef rzCIObjects As LiveObjects)
    Public Event NoCIObjectsSelected()

    Private meDisplayMode As UserControl_CIsAndVersions.DisplayMode
    Private meActionMode As UserControl_CIsAndVersions.ActionMode
    Private mstrBucketObjID As String = ""
    Private mstrTypeObjID As String = ""
    Private mzCICriteria As QueryBlock
    Private mzVersionCriteria As QueryBlock
    Private mblnHideFinalState As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Initialise(ByVal reDisplayMode As UserControl_CIsAndVersions.DisplayMode, ByVal rstrBucketObjID As String, ByVal rstrTypeObjID As String,
                          ByVal reActionMode As UserControl_CIsAndVersions.ActionMode, ByVal rblnShowAdvancedQuery As Boolean,
                          ByVal rzCICriteria As QueryBlock, ByVal rzVersionCriteria As QueryBlock, ByVal rblnHideFinalState As Boolean)
        meDisplayMode = reDisplayMode
        meActionMode = reActionMode
        ' Nothing is stored as "", so the type check below and the list's Initialise always
        ' receive a string.
        mstrBucketObjID = If(rstrBucketObjID, "")
        mstrTypeObjID = If(rstrTypeObjID, "")
        mzCICriteria = rzCICriteria
        mzVersionCriteria = rzVersionCriteria
        mblnHideFinalState = rblnHideFinalState

        cmdAdvanced.Visible = rblnShowAdvancedQuery
        ' An empty type ID, or one missing from the cache, leaves the label's existing text.
        If mstrTypeObjID <> "" AndAlso gzSession.Cache.CITypes.Exists(mstrTypeObjID) Then
            lblSearch.Text = "Find " & gzSession.Cache.CITypes(mstrTypeObjID).Name & " where name contains:"
        End If
        ' Stays hidden until the first RunSearch, and UpdateHandler uses this to skip updates.
        CIsAndVersionsList.Visible = False
    End Sub

    Public Sub SetInitialFocus()
        txtSearch.Focus()
    End Sub

    ''' <summary>
    ''' The conditions of the current search: the name holds the typed text, and any criteria the
    ''' caller gave.
    ''' </summary>
    Private Function BuildSearchBlock() As QueryBlock
        Dim lzBlocks As New List(Of QueryBlock)
        ' Trimmed, so text made only of spaces adds no name condition.
        Dim lstrText As String = txtSearch.Text.Trim
        If lstrText <> "" Then
            ' In Versions mode the version name is matched; in any other mode the item name is.
            Dim lstrField As String = If(meDisplayMode = UserControl_CIsAndVersions.DisplayMode.Versions, CIObject.FLD_VERSIONNAME, CIObject.FLD_NAME)
            ' Wrapped in % on both sides so it matches anywhere, e.g. "pump" becomes "%pump%".
            lzBlocks.Add(New QueryCondition(lstrField, QueryCondition.QueryOperator.Like, "%" & lstrText & "%"))
        End If
        If mzCICriteria IsNot Nothing Then lzBlocks.Add(mzCICriteria)
        ' Blank text and no caller criteria give Nothing rather than an empty AND.
        If lzBlocks.Count = 0 Then Return Nothing
        ' For example, text "pump" with criteria C gives AND(name like "%pump%", C).
        Return New QueryAND(lzBlocks.ToArray)
    End Function

    Private Sub RunSearch()
        SetCursorBusy()
        Try
            CIsAndVersionsList.ClearFilter()
            ' The list is rebuilt in full on each search, with no bucket-independent filter text
            ' and the version criteria applied as given.
            CIsAndVersionsList.Initialise(meDisplayMode, meActionMode, mstrTypeObjID, mstrBucketObjID, "", BuildSearchBlock(), mzVersionCriteria, mblnHideFinalState)
            CIsAndVersionsList.Visible = True
        Finally
            ' Runs even when Initialise throws, so the cursor is restored before the caller's
            ' handler shows the error.
            SetCursorNotBusy()
        End Try
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSearch.Click
        Try
            RunSearch()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSearch.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Stops the Enter key press from also reaching the text box.
                e.SuppressKeyPress = True
                RunSearch()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdAdvanced_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAdvanced.Click
        Try
            ' Passes the current search so the advanced query can start from it; Nothing if
            ' nothing has been entered.
            RaiseEvent AdvancedQueryClicked(mstrTypeObjID, mstrBucketObjID, BuildSearchBlock())
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Before the first search there is no list to keep up to date.
        If CIsAndVersionsList.Visible Then CIsAndVersionsList.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
    End Sub

    Private Sub CIsAndVersionsList_CIDoubleClicked() Handles CIsAndVersionsList.CIDoubleClicked
        RaiseEvent CIDoubleClicked()
    End Sub

    Private Sub CIsAndVersionsList_CIObjectsSelected(ByRef rzCIObjects As LiveObjects) Handles CIsAndVersionsList.CIObjectsSelected
        RaiseEvent CIObjectsSelected(rzCIObjects)
    End Sub

    Private Sub CIsAndVersionsList_NoCIObjectsSelected() Handles CIsAndVersionsList.NoCIObjectsSelected
        RaiseEvent NoCIObjectsSelected()
    End Sub

End Class
