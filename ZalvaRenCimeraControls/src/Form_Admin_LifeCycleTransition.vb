' A modal dialog for adding or editing one lifecycle transition, which is a 'from' status, a 'to'
' status and a normal flag. DisplayModal builds the form, calls Initialise to fill both combos
' with the lifecycle's statuses, shows it, and on OK reads the result back through
' GetTransitionFromScreen. The chosen 'to' status is held in txtStatusTo.Tag, which is set either
' from cboStatusTo or from the separate status picker. cmdOK_Click validates the pair and sets
' DialogResult to OK only when every check passes; otherwise it sets None so the dialog stays
' open.
Partial Public Class Form_Admin_LifeCycleTransition
    Inherits CimeraForm

  Public Enum Mode
    eAdd
    eUpdate
  End Enum

  ''' <summary>
  ''' Set only outside add mode; cmdOK_Click compares against it in update mode to tell whether the
  ''' status pair was changed.
  ''' </summary>
  Private mzTransitionOriginal As Common.LifeCycleTransition
  Private meMode As Mode
  Private mzLifecycle As Common.LifeCycle

  Public Sub New()
    InitializeComponent()
  End Sub

#Region " Call Code "

  Public Shared Function DisplayModal(ByVal rzLifeCycle As Common.LifeCycle, _
                                 ByVal reMode As Form_Admin_LifeCycleTransition.Mode, _
                                 ByVal rzTransitionOrig As Common.LifeCycleTransition, _
                                 ByRef rzTransitionNew As Common.LifeCycleTransition) As DialogResult

    Using rForm As New Form_Admin_LifeCycleTransition()
      Dim reErr As Integer
      Dim rzErr As New Common.ErrorInfo()

      reErr = rForm.Initialise(rzLifeCycle, reMode, rzTransitionOrig, rzErr)
      ' Codes above 0 show the error; codes above 4 also return Abort without showing the dialog,
      ' while lower codes still show it.
      If reErr > 0 Then
        Form_ErrorDisplay.Display(rzErr)
        If reErr > 4 Then
          Return DialogResult.Abort
        End If
      End If

      Dim mr As DialogResult

      mr = rForm.ShowDialog()
      If mr = DialogResult.OK Then
        ' rzTransitionNew is ByRef and is written only on OK, so on Cancel the caller's variable
        ' keeps its previous value.
        rzTransitionNew = rForm.GetTransitionFromScreen()
      End If

      Return mr
    End Using

  End Function

#End Region

#Region " Initialise "

  Public Function Initialise(ByVal rzLifeCycle As Common.LifeCycle, _
                             ByVal reMode As Form_Admin_LifeCycleTransition.Mode, _
                             ByVal rzTransition As Common.LifeCycleTransition, _
                             ByVal rzErr As Common.ErrorInfo) As Integer

    LoadLocation()
    meMode = reMode
    mzLifecycle = rzLifeCycle
    ' In add mode mzTransitionOriginal stays Nothing, which is fine because only the update branch
    ' of cmdOK_Click reads it.
    If meMode <> Mode.eAdd Then
      mzTransitionOriginal = rzTransition
    End If

    lblNotes.Text = "Notes: " & vbNewLine & "A LifeCycle Transition is a pair of a From Status and a To Status and defines part of a path through a LifeCycle." & _
                    vbNewLine & vbNewLine & _
                    "Select a 'From' Status from the list of valid statuses currently used in the Lifecycle." & vbNewLine & vbNewLine & _
                    "Select a 'To' Status either from the list of all Statuses currently used in the LifeCycle, or from a list of all the Statuses. " & _
                    vbNewLine & vbNewLine & _
                    "A Transition is defined as 'Normal' if it is the expected next stage in the Lifecycle."

    PopulateCombosWithStatusList(mzLifecycle)

    Select Case meMode
      Case Mode.eUpdate
        ' Selection matches on display text, so the status is looked up in the cache by ID and
        ' formatted the same way the combo items were.
        SelectComboValue(cboStatusFrom, CimeraGlobal.gzSession.Cache.Statuses(rzTransition.FromStatusObjectID))
        SelectComboValue(cboStatusTo, CimeraGlobal.gzSession.Cache.Statuses(rzTransition.ToStatusObjectID))
        PopulateStatusTo(rzTransition.ToStatusObjectID)
        chkNormal.Checked = rzTransition.IsNormal
      Case Mode.eAdd
        ' Clearing the 'to' status leaves the Tag empty, so OK fails the mandatory check until one
        ' is chosen.
        PopulateStatusTo("")
        chkNormal.Checked = True
    End Select

    Select Case meMode
      Case Mode.eAdd
        Me.Text = "Create New Lifecycle Transition"
      Case Mode.eUpdate
        Me.Text = "Update Status Lifecycle Transition"
    End Select

    cmdOK.Visible = True

    Select Case reMode
      Case Mode.eUpdate
        cmdOK.Text = "&Update"
      Case Mode.eAdd
        cmdOK.Text = "Cre&ate"
    End Select

    cmdCancel.Text = "&Cancel"

    Me.cmdOK.Focus()

  End Function

  Private Sub PopulateCombosWithStatusList(ByVal rzLifecycle As Common.LifeCycle)

    Dim rzStatuses As Common.StatusCollection
    Dim rzStatus As Common.Status

    cboStatusFrom.Items.Clear()
    cboStatusTo.Items.Clear()

    ' Both combos get the same list, with each status's ObjectID as the item's data value and its
    ' formatted name as the text.
    rzStatuses = rzLifecycle.GetAllStatuses(CimeraGlobal.gzSession.Cache)

    For Each rzStatus In rzStatuses
      cboStatusFrom.Items.Add(rzStatus.ObjectID, GetStatusNameAndFinal(rzStatus))
      cboStatusTo.Items.Add(rzStatus.ObjectID, GetStatusNameAndFinal(rzStatus))
    Next

  End Sub

  Private Sub PopulateStatusTo(ByVal rstrStatusID As String)

    ' The Tag must stay in step with the text, because GetTransitionFromScreen reads the ID from
    ' the Tag and not from the text.
    If rstrStatusID = "" Then
      txtStatusTo.Text = ""
      txtStatusTo.Tag = ""
    Else
      txtStatusTo.Text = GetStatusNameAndFinal(CimeraGlobal.gzSession.Cache.Statuses(rstrStatusID))
      txtStatusTo.Tag = rstrStatusID
    End If

  End Sub

  Private Sub SelectComboValue(ByVal rcboCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor, ByVal rzStatus As Common.Status)

    Dim rl As Integer
    ' FindStringExact returns -1 when no item text matches; in that case the combo keeps its
    ' current selection.
    rl = rcboCombo.FindStringExact(GetStatusNameAndFinal(rzStatus))
    If rl <> -1 Then
      rcboCombo.SelectedIndex = rl
    End If

  End Sub

  Private Function GetStatusNameAndFinal(ByVal rzStatus As Common.Status) As String

    ' For example, a final status named "Closed" is shown as "Closed (Final)", and a non-final one
    ' as just its name.
    If rzStatus.IsFinal Then
      Return rzStatus.Name & " (Final)"
    Else
      Return rzStatus.Name
    End If

  End Function

#End Region

 
#Region " Event Handlers "

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

    Dim rzTrans As Common.LifeCycleTransition

    rzTrans = GetTransitionFromScreen()

    Dim rFail As Boolean

    ' Clearing the previous marks first stops errors from an earlier failed attempt lingering
    ' after they are fixed.
    ErrorProvider1.SetError(Me.cboStatusFrom, "")
    ErrorProvider1.SetError(Me.txtStatusTo, "")

    rFail = False

    If rzTrans.FromStatusObjectID = "" Then
      ErrorProvider1.SetError(Me.cboStatusFrom, "Mandatory field not completed")
      rFail = True
    End If

    If rzTrans.ToStatusObjectID = "" Then
      ErrorProvider1.SetError(Me.txtStatusTo, "Mandatory field not completed")
      rFail = True
    End If

    ' When both IDs are empty this also matches, and its message replaces the mandatory one on
    ' txtStatusTo.
    If rzTrans.FromStatusObjectID = rzTrans.ToStatusObjectID Then
      ErrorProvider1.SetError(Me.txtStatusTo, "'From' Status and 'To' Status must be different")
      rFail = True
    End If

    If rFail Then
      MsgBox("Some supplied information is in error. Please correct and resubmit")
      Me.DialogResult = DialogResult.None
      Exit Sub
    End If

    If meMode = Mode.eAdd Then
      ' Transitions are keyed by joining the two IDs, so 'from' "A1" and 'to' "B2" are checked as
      ' "A1B2".
      If mzLifecycle.TransitionSets.GetTransitionsAll().Exists(rzTrans.FromStatusObjectID & rzTrans.ToStatusObjectID) Then
        MsgBox("A Transition already exists between these two Statuses")
        Me.DialogResult = DialogResult.None
        Exit Sub
      End If
    End If

    If meMode = Mode.eUpdate Then
      ' The duplicate check runs only when a status changed; otherwise an edit that only flips
      ' IsNormal would find itself and be rejected.
      If (Not (mzTransitionOriginal.FromStatusObjectID = rzTrans.FromStatusObjectID)) _
              Or (Not (mzTransitionOriginal.ToStatusObjectID = rzTrans.ToStatusObjectID)) Then
        If mzLifecycle.TransitionSets.GetTransitionsAll().Exists(rzTrans.FromStatusObjectID & rzTrans.ToStatusObjectID) Then
          MsgBox("The Statuses have been changed and a Transition already exists between these two Statuses")
          Me.DialogResult = DialogResult.None
          Exit Sub
        End If
      End If
    End If

    ' Setting DialogResult on a modal form closes it and makes ShowDialog return this value.
    Me.DialogResult = DialogResult.OK

  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

    ' Closing a modal form this way makes ShowDialog return Cancel, so DisplayModal does not read
    ' the screen.
    Me.Close()

  End Sub

#End Region

#Region " Utilities "

  Private Function GetTransitionFromScreen() As Common.LifeCycleTransition

    ' An unselected 'from' combo therefore yields an empty ID, which cmdOK_Click rejects as
    ' missing.
    Dim restrFrom As String = ""
    Dim restrTo As String
    Dim rblnIsNormal As Boolean

    If Not (cboStatusFrom.SelectedItem Is Nothing) Then
      restrFrom = DirectCast(cboStatusFrom.SelectedItem.DataValue, String)
    End If
    restrTo = DirectCast(txtStatusTo.Tag, String)
    rblnIsNormal = chkNormal.Checked

    Return (New Common.LifeCycleTransition(restrFrom, restrTo, rblnIsNormal))

  End Function

#End Region

#Region " Select Additional Status "

  Private Sub cmdStatusToSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatusToSelect.Click

    Dim rzStatusesToDisplay As Common.KeyList
    Dim rzStatusDisplayed As Common.StatusCollection

    rzStatusesToDisplay = New Common.KeyList("STA:$EXISTS")
    rzStatusDisplayed = New Common.StatusCollection()

    ' The picker returns its choices in rzStatusDisplayed; only the first one is used.
    If Form_Admin_SelectSTA.DisplayModal(CimeraGlobal.gzSession.Cache.Statuses.KeyList, _
                                        rzStatusesToDisplay, _
                                        New Common.KeyList, _
                                        False, _
                                        "Select 'to' Status", _
                                        "", _
                                        rzStatusDisplayed) = DialogResult.OK Then

      If rzStatusDisplayed.Count > 0 Then
        ' The collection is indexed from 1, so this is the first status the picker returned.
        PopulateStatusTo(rzStatusDisplayed(1).ObjectID)
      End If
    End If

  End Sub

#End Region

  Private Sub cboStatusTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStatusTo.ValueChanged
    ' Clearing the combo leaves no selected item; the text box and Tag then keep their last value.
    If cboStatusTo.SelectedItem Is Nothing Then
      Exit Sub
    End If
    Dim rstrStatusID As String = DirectCast(cboStatusTo.SelectedItem.DataValue, String)
    ' Whichever source was used last, combo or picker, decides the 'to' status.
    PopulateStatusTo(rstrStatusID)
  End Sub
End Class
