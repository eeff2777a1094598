' Shows a modal dialog where the user picks one or more statuses from the session cache, filtered
' by include and exclude lists. DisplayModal fills in defaults for missing lists, builds the form
' and calls Initialise to load and preselect the list before showing it. The chosen statuses are
' handed back only when the dialog ends with OK. The form registers as an update handler, so a
' status reported as created while it is open is added to the list and selected. OK stays disabled
' while nothing is selected.
Imports ZalvaRen.Cimera.Common

Public Class Form_Admin_SelectSTA
    Inherits CimeraForm
    Implements IUpdateHandler

#Region " MEMBER VARIABLES "
    Private WithEvents mlvwStatuses As New ListView_Admin_Statuses

#End Region

#Region " PUBLIC METHODS "

    ''' <summary>
    ''' rzSelectedStatuses is written only on OK, so after Cancel the caller's variable keeps
    ''' whatever it held before.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal rzStatusIDsToInclude As KeyList, ByVal rzStatusIDsToExclude As KeyList, ByVal rzStatusIDsToSelect As KeyList, ByVal rblnMultiSelect As Boolean, ByVal rstrTitleBarText As String, ByVal rstrHeaderText As String, ByRef rzSelectedStatuses As StatusCollection) As DialogResult

        ' Nothing for the include list offers every cached status. Nothing for exclude or select
        ' becomes an empty list, so Initialise can call Contains and look-ups without null checks.
        If rzStatusIDsToInclude Is Nothing Then rzStatusIDsToInclude = gzSession.Cache.Statuses.KeyList
        If rzStatusIDsToExclude Is Nothing Then rzStatusIDsToExclude = New KeyList
        If rzStatusIDsToSelect Is Nothing Then rzStatusIDsToSelect = New KeyList

        Using dlgNew As New Form_Admin_SelectSTA
            dlgNew.Initialise(rzStatusIDsToInclude, rzStatusIDsToExclude, rzStatusIDsToSelect, rblnMultiSelect, rstrTitleBarText, rstrHeaderText)
            Dim oResult As DialogResult = dlgNew.ShowDialog

            If oResult = Windows.Forms.DialogResult.OK Then
                ' The selection is read here, inside the Using block, before the form and its list
                ' are disposed.
                rzSelectedStatuses = dlgNew.GetAllSelectedStatuses
            End If

            Return oResult
        End Using
    End Function

#End Region

#Region " PRIVATE METHODS "

    Private Sub Initialise(ByVal rzStatusIDsToInclude As KeyList, ByVal rzStatusIDsToExclude As KeyList, ByVal rzStatusIDsToSelect As KeyList, ByVal rblnMultiSelect As Boolean, ByVal rstrTitleBarText As String, ByVal rstrHeaderText As String)
        LoadLocationAndSize()
        '--------------------------------
        ' Initialise the listview control
        Me.CimeraListControl1.Initialise(Me.mlvwStatuses, True)

        Me.mlvwStatuses.MultiSelect = rblnMultiSelect

        Me.Text = rstrTitleBarText
        ' An empty header collapses the label to zero height instead of leaving a blank band.
        If rstrHeaderText = "" Then
            Me.lblHeaderText.Height = 0
        Else
            Me.lblHeaderText.Text = rstrHeaderText
        End If

        '----------------------------
        ' Populate the listview
        Dim colStatuses As New StatusCollection
        ' For example, include {A, B, C} with exclude {B} loads A and C. AddReplace keeps a
        ' duplicated ID to a single entry.
        For Each strID As String In rzStatusIDsToInclude
            Dim zStatus As Status = gzSession.Cache.Statuses(strID)
            If Not rzStatusIDsToExclude.Contains(zStatus.ObjectID) Then
                colStatuses.AddReplace(zStatus)
            End If
        Next

        mlvwStatuses.Load(colStatuses)

        ' This runs after Load because only items already in the list can be selected.
        Me.mlvwStatuses.SelectStatuses(gzSession.Cache.Statuses.GetStatusesFromStatusIDs(rzStatusIDsToSelect))

        Dim oContextMenu As New ContextMenu_Listview_Statuses
        oContextMenu.DefaultItem = -1

        Me.mlvwStatuses.Select()

        ' Called after preselection, so a preselected status enables OK at once.
        Call SetOkButtonStatus()

        gzUpdateHandlers.Add(Me)
    End Sub
    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
        Me.mlvwStatuses.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

        ' The list applies the change first. A newly created status is then selected and focus
        ' moves to OK so it can be confirmed straight away.
        If CacheBase.IsStatus(rstrObjID) Then
            If reAction = ObjectAction.Create Then
                mlvwStatuses.SelectStatuses(gzSession.Cache.Statuses.GetStatusesFromStatusIDs(New KeyList(rstrObjID)))
                Me.cmdOK.Focus()
            End If
        End If
    End Sub
#End Region


#Region " PUBLIC PROPERTIES "

    Public Function GetAllSelectedStatuses() As StatusCollection
        Return Me.mlvwStatuses.GetSelectedStatuses
    End Function

#End Region

#Region " EVENT HANDLERS "

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Item_DoubleClicked() Handles mlvwStatuses.DoubleClickStatus
        ' Setting DialogResult on a modal form closes it, so a double-click acts like pressing OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdCreateStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateStatus.Click
        Try
            ' The editor opens in Create mode with no source status. A status it creates reaches
            ' this dialog through UpdateHandler.
            Form_StatusEditor.Display(CType(Nothing, Status), DisplayMode.Create)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Both selection events share one handler, so OK is re-evaluated whether items were selected
    ''' or cleared.
    ''' </summary>
    Private Sub mlvwStatuses_SelectionChanged() Handles mlvwStatuses.NoStatusesSelected, mlvwStatuses.StatusesSelected
        SetOkButtonStatus()
    End Sub

#End Region


    Private Sub SetOkButtonStatus()
        Me.cmdOK.Enabled = (Me.mlvwStatuses.SelectedItems.Count > 0)
    End Sub

End Class
