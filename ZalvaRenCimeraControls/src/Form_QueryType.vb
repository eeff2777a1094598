' Opens a non-modal Find window for one CI type, hosting QueryControl in CI search mode where
' items can only be opened. Display initialises the form, shows it, then focuses the query control
' once it is on screen. Updates for IDs starting with "CI" are forwarded to the control. Choosing
' an advanced query hands the type, bucket and current query to Form_Query at this window's
' position, then closes this window.
Imports ZalvaRen.Cimera.Common

Public Class Form_QueryType
    Implements IUpdateHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shared Function Display(ByVal rstrBucketObjID As String, ByVal rstrTypeObjID As String) As Form_QueryType
        Dim lfrmQueryType As New Form_QueryType

        lfrmQueryType.Initialise(rstrBucketObjID, rstrTypeObjID)

        lfrmQueryType.Show()

        lfrmQueryType.QueryControl.SetInitialFocus()

        Return lfrmQueryType
    End Function

    Private Sub Initialise(ByVal rstrBucketObjID As String, ByVal rstrTypeObjID As String)
        LoadLocationAndSize()
        ' The title uses the type's name from the session cache, looked up by rstrTypeObjID.
        Me.Text = "Find " & CimeraGlobal.gzSession.Cache.CITypes(rstrTypeObjID).Name

        QueryControl.Initialise(UserControl_CIsAndVersions.DisplayMode.CISearch, rstrBucketObjID, rstrTypeObjID, UserControl_CIsAndVersions.ActionMode.OpenOnly, True, Nothing, Nothing, CimeraGlobal.IsHideItemsInFinalState)
        CimeraGlobal.gzUpdateHandlers.Add(Me)
    End Sub

    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        If rstrObjID.StartsWith("CI") Then
            QueryControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If
    End Sub

    Private Sub QueryControl_AdvancedQueryClicked(ByVal rstrTypeObjID As String, rstrBucketObjID As String, ByVal rzExistingQuery As ZalvaRen.Cimera.Common.QueryBlock) Handles QueryControl.AdvancedQueryClicked
        ' Form_Query gets both object kinds combined as flags and is placed over this window
        ' before it closes.
        Form_Query.Display(rstrTypeObjID, rstrBucketObjID, CIObject.CIObjectType.NonVersionable Or CIObject.CIObjectType.Stem, rzExistingQuery).Location = Me.Location
        Me.Close()
    End Sub

    Private Sub cmdHiddenCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHiddenCancelButton.Click
        Try

            'us it as the close the event handler fo this form and close the form.  
            'This handles the case when the user presses the esacpe key.

            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
