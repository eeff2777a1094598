' Shows a modal picker that hosts either a list control or a query control, chosen by the list
' type, and hands back the objects the user selected. DisplayModal creates the form and calls
' Initialise, which restores the saved position, docks the chosen control into the panel and
' registers the form in gzUpdateHandlers; only after that is ShowDialog called. Selection events
' from the hosted controls store the chosen objects in mzSelectedCIs and switch the OK button on
' or off. OK or a double-click closes the dialog with DialogResult.OK, and DisplayModal then
' returns the stored selection through its ByRef parameter. While the form is open, update
' notifications whose ID starts with "CI" are passed on to the list control.
Imports ZalvaRen.Cimera.Common

Public Class Form_CISelect
    Implements IUpdateHandler
    Public Enum eListType
        ListAllItems
        SimpleQuery
        ListAllItems_TargetCIsSupplied
    End Enum
    Public Enum eSelectType
        [Single]
        Multi
    End Enum
    Public Enum DisplayMode
        CI
        Version
        CIAndVersion
    End Enum
    Private meMode As DisplayMode
    Private meListType As eListType
    Private mzCICriteria As CIMERA.Common.QueryBlock
    Private mzVersionCriteria As CIMERA.Common.QueryBlock
    Private mstrItemTypeID As String
    Private mzTargetCIs_CIObjects As CIMERA.Common.LiveObjects
    Private mstrCIStemID_ParentOfAllVersions As String
    Private mzContextList As ContextList
    ''' <summary>
    ''' Set by either hosted control's selection event and reset to Nothing when that control
    ''' reports no selection; DisplayModal reads it only after the dialog returns OK.
    ''' </summary>
    Private mzSelectedCIs As CIMERA.Common.LiveObjects
    Private mblnHideFinalState As Boolean
    ''' <summary>
    ''' A return of 1 to 4 from Initialise shows the error but still opens the dialog, while
    ''' anything above 4 returns Abort without showing it; rzSelectedCIs is assigned only when the
    ''' result is OK.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reMode As DisplayMode, ByVal reSelectType As eSelectType, ByVal reListType As eListType, ByVal rzCICriteria As CIMERA.Common.QueryBlock, ByVal rzVersionCriteria As CIMERA.Common.QueryBlock, ByVal rstrItemTypeID As String, ByVal rzTargetCIs_CIObjects As CIMERA.Common.LiveObjects, ByVal rstrCIStemID_ParentOfAllVersions As String, ByVal rstrTitleBarText As String, ByVal rstrHeaderText As String, ByVal rstrFormSubName As String, ByVal rblnHideFinalState As Boolean, ByRef rzSelectedCIs As CIMERA.Common.LiveObjects, ByRef rzContextList As ContextList) As System.Windows.Forms.DialogResult
        Dim liRetVal As Integer
        Dim leDialogBoxResult As DialogResult
        Using lzForm As New Form_CISelect
            Dim lzErr As New CIMERA.Common.ErrorInfo

            liRetVal = lzForm.Initialise(reMode, reSelectType, reListType, rzCICriteria, rzVersionCriteria, rstrItemTypeID, rzTargetCIs_CIObjects, rstrCIStemID_ParentOfAllVersions, rstrTitleBarText, rstrHeaderText, rstrFormSubName, rblnHideFinalState, lzErr, rzContextList)

            If liRetVal > 0 Then
                Form_ErrorDisplay.Display(lzErr)
                If liRetVal > 4 Then
                    Return DialogResult.Abort
                End If
            End If

            leDialogBoxResult = lzForm.ShowDialog

            If leDialogBoxResult = DialogResult.OK Then
                'Added 24 May 2010 This is to add Double Clicked items to a Recent Items List stored in Cimera Session.
                rzSelectedCIs = lzForm.mzSelectedCIs
                ' For example, a selection of 9 objects is added to the recent items list, but a
                ' selection of 10 or more is not.
                If rzSelectedCIs.Count < 10 Then
                    'Only add to the Recent items if less than 10, to stop us adding All Items to the Recent Items list.
                    gzSession.RecentItemsList.Add(rzSelectedCIs.KeyList)
                End If
                'Up to here 24 May 2010
            End If

            Return leDialogBoxResult
        End Using

    End Function
    Private Function Initialise(ByVal reMode As DisplayMode, ByVal reSelectType As eSelectType, ByVal reListType As eListType, ByRef rzCICriteria As CIMERA.Common.QueryBlock, ByRef rzVersionCriteria As CIMERA.Common.QueryBlock, ByVal rstrItemTypeID As String, ByVal rzTargetCIs_CIObjects As CIMERA.Common.LiveObjects, ByVal rstrCIStemID_ParentOfAllVersions As String, ByVal rstrTitleBarText As String, ByVal rstrHeaderText As String, ByVal rstrFormSubName As String, ByVal rblnHideFinalState As Boolean, ByRef rzErr As CIMERA.Common.ErrorInfo, ByRef rzContextList As ContextList) As Integer
        Dim leActionmode As Controls.UserControl_CIsAndVersions.ActionMode
        ' Select Case True takes the first true case, so a form sub name wins over the item type;
        ' for example, item type "ABC" in Version mode with no sub name loads the position key
        ' "ABCVersion".
        Select Case True
            Case rstrFormSubName <> ""
                LoadPosition(rstrFormSubName)
            Case rstrItemTypeID <> ""
                LoadPosition(rstrItemTypeID + reMode.ToString)
            Case Else
                LoadPosition(reMode.ToString)
        End Select

        meMode = reMode
        meListType = reListType

        ' Builds a new context list from the caller's list plus a context for this form; the
        ' caller's variable itself is not reassigned here.
        mzContextList = New ContextList(rzContextList, New Context(Me))

        mzCICriteria = rzCICriteria
        mzVersionCriteria = rzVersionCriteria
        mstrItemTypeID = rstrItemTypeID
        mzTargetCIs_CIObjects = rzTargetCIs_CIObjects
        mstrCIStemID_ParentOfAllVersions = rstrCIStemID_ParentOfAllVersions
        mblnHideFinalState = rblnHideFinalState


        If rstrTitleBarText <> "" Then
            Me.Text = rstrTitleBarText
        Else
            Me.Text = "Select Items(s)"
        End If

        If rstrHeaderText <> "" Then
            Me.lblHeadingText.Text = rstrHeaderText
        Else
            Me.lblHeadingText.Text = ""
            ' With no header text, a height of 0 collapses the header panel so that the list fills
            ' the space.
            Me.pnlHeader.Height = 0
        End If

        pnlCIsAndVersionsList_Or_Search.Dock = DockStyle.Fill
        leActionmode = UserControl_CIsAndVersions.ActionMode.MultiSelect
        If reSelectType = eSelectType.Single Then leActionmode = UserControl_CIsAndVersions.ActionMode.SingleSelect

        ' Only one of the two hosted controls is kept in the panel; the other is removed and
        ' hidden, so the list type decides which control's events drive the selection.
        Select Case Me.meListType
            Case eListType.ListAllItems, eListType.ListAllItems_TargetCIsSupplied
                pnlCIsAndVersionsList_Or_Search.Controls.Remove(Me.UC_QueryWithinType)
                pnlCIsAndVersionsList_Or_Search.Controls.Add(Me.CIsAndVersionList)
                Me.CIsAndVersionList.Dock = DockStyle.Fill

                Me.UC_QueryWithinType.Visible = False
                If Me.meListType = eListType.ListAllItems Then
                    ' CType converts between the two DisplayMode enums by their underlying values,
                    ' so the members of the two enums must line up in the same order.
                    Me.CIsAndVersionList.Initialise(CType(Me.meMode, Controls.UserControl_CIsAndVersions.DisplayMode), leActionmode, Me.mstrItemTypeID, "", Me.mstrCIStemID_ParentOfAllVersions, Me.mzCICriteria, Me.mzVersionCriteria, mblnHideFinalState)
                Else 'ALL_ITEMS_TARGET_CIS_SUPPLIED
                    ' On this path the list is given the supplied target objects instead of the
                    ' criteria, the stem ID and the hide-final-state flag.
                    Me.CIsAndVersionList.Initialise(CType(Me.meMode, Controls.UserControl_CIsAndVersions.DisplayMode), leActionmode, Me.mstrItemTypeID, Me.mzTargetCIs_CIObjects)
                End If

            Case eListType.SimpleQuery
                pnlCIsAndVersionsList_Or_Search.Controls.Remove(Me.CIsAndVersionList)
                pnlCIsAndVersionsList_Or_Search.Controls.Add(Me.UC_QueryWithinType)
                Me.UC_QueryWithinType.Dock = DockStyle.Fill
                Me.CIsAndVersionList.Visible = False

                Me.UC_QueryWithinType.Initialise(CType(Me.meMode, Controls.UserControl_CIsAndVersions.DisplayMode), "", Me.mstrItemTypeID, leActionmode, False, mzCICriteria, mzVersionCriteria, mblnHideFinalState)
                ' Clearing AcceptButton stops Enter from closing the form, so the key stays with
                ' the query control.
                Me.AcceptButton = Nothing
            Case Else

        End Select
        ' OK starts disabled and is enabled only by a selection event, so OK cannot be pressed
        ' before something has been selected.
        Me.cmdOK.Enabled = False

        gzUpdateHandlers.Add(Me)

        Return 0
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try

            Me.Close()
            MyBase.Dispose()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult on a modal form closes it and makes ShowDialog in DisplayModal
        ' return this value.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag limits the initial focus
    ''' call to the first activation.
    ''' </summary>
    Private mblnActivated As Boolean = False
    Private Sub Form_CISelect_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            If mblnActivated = True Then Exit Sub
            mblnActivated = True
            If Me.meListType = eListType.SimpleQuery Then UC_QueryWithinType.SetInitialFocus()
        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    ''' <summary>
    ''' A double-click closes the dialog with OK and relies on the selection already stored by the
    ''' control's selection event.
    ''' </summary>
    Private Sub Item_DoubleClicked() Handles CIsAndVersionList.CIDoubleClicked
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub UC_QueryWithinType_DoubleClick() Handles UC_QueryWithinType.CIDoubleClicked
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub CIsAndVersionList_CIObjectsSelected(ByRef rzCIObjects As CIMERA.Common.LiveObjects) Handles CIsAndVersionList.CIObjectsSelected
        mzSelectedCIs = rzCIObjects
        Me.cmdOK.Enabled = True
    End Sub
    Private Sub UC_QueryWithinType_CIObjectsSelected(ByRef rzCIObjects As CIMERA.Common.LiveObjects) Handles UC_QueryWithinType.CIObjectsSelected

        mzSelectedCIs = rzCIObjects
        Me.cmdOK.Enabled = True
    End Sub
    ''' <summary>
    ''' Clearing the selection and disabling OK means an earlier choice cannot be returned after the
    ''' control reports that nothing is selected.
    ''' </summary>
    Private Sub CIsAndVersionList_NoCIObjectsSelected() Handles CIsAndVersionList.NoCIObjectsSelected
        mzSelectedCIs = Nothing
        Me.cmdOK.Enabled = False
    End Sub
    Private Sub UC_QueryWithinType_NoCIObjectsSelected2() Handles UC_QueryWithinType.NoCIObjectsSelected
        mzSelectedCIs = Nothing
        Me.cmdOK.Enabled = False
    End Sub


    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only IDs beginning with "CI" are forwarded, and only to the list control, even when the
        ' query control is the one being shown.
        If rstrObjID.StartsWith("CI") Then
            Me.CIsAndVersionList.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If

    End Sub


End Class
