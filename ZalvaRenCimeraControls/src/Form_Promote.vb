Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.Activity
Imports ZalvaRen.Cimera.UI

Public Class Form_Promote

    ' Class level variables for this form
    Private mzReasonRule As ReasonRule
    Private mzReasonInfo As ReasonInfo
    Private mzPromoteCI As CIObject
    Private mstrLifeCycleTransitionUsed As LifeCycleTransition
    Private mzContextList As ContextList

    ''' <summary>
    ''' Display the Promote CI dialog box.
    ''' </summary>
    ''' <returns>The Dialog Result of OK or Cancel</returns>
    Public Overloads Shared Function DisplayModal(ByVal rstrItemObjID As String,
                                                 ByVal rzContextList As ContextList) _
                                                 As System.Windows.Forms.DialogResult

        Dim mzPromotedItem As CIObject
        Dim mzLifeCycleTransition As LifeCycleTransition

        mzPromotedItem = Nothing
        mzLifeCycleTransition = Nothing

        Return DisplayModal(rstrItemObjID, "", mzPromotedItem, mzLifeCycleTransition, rzContextList)
    End Function

    ''' <summary>
    ''' Display the Promote CI dialog box.
    ''' </summary>
    ''' <returns>The Dialog Result of OK or Cancel</returns>
    Public Overloads Shared Function DisplayModal(ByVal rstrItemObjID As String,
                                                  ByVal rstrToStatusObjID As String,
                                                  ByRef rzPromotedItem As CIObject,
                                                  ByRef rzLifeCycleTransition As LifeCycleTransition,
                                                  ByVal rzContextList As ContextList) _
                                                  As System.Windows.Forms.DialogResult

        Using loPromoteForm As New Form_Promote

            Dim lzCurrentCI As CIObject = Nothing
            Dim lzErrorInfo As New ErrorInfo

            ' Call to UI layer to get the current version of the CI
            Dim lintReturn As Integer = CimeraGlobal.gzSession.GetCIForUpdate(rstrItemObjID, lzCurrentCI,
                    lzErrorInfo, ge_CIDetail.Full, False, True, Nothing)
            ' Any positive code has error details to show, even when the dialog continues.
            If lintReturn > 0 Then
                Form_ErrorDisplay.Display(lzErrorInfo)
            End If
            ' Check that the call to UI layer was successful 
            ' (possible locked CI, User does not have access, etc...)
            If lintReturn > 4 Then
                ' Codes 1 to 4 are non-fatal: the errors are shown and the dialog still opens.
                ' Only codes above 4, such as a locked item or no access, stop here.
                Return DialogResult.Abort
            End If

            ' Initialize form and current version of the CI.
            loPromoteForm.Initialize(lzCurrentCI, rstrToStatusObjID, rzContextList)
            ' Display the form.
            Dim lintDialogResult As DialogResult = loPromoteForm.ShowDialog()

            If lintDialogResult = DialogResult.OK Then
                ' Get the promoted item back from the form
                rzPromotedItem = loPromoteForm.GetPromotedCI()
                ' The promoted item and the transition are only handed back on OK. Otherwise the
                ' caller's references stay as they were passed in.
                rzLifeCycleTransition = loPromoteForm.GetLifecycleTransitionUsed()
            End If
            Return lintDialogResult
        End Using
    End Function

    ''' <summary>
    ''' Initialize the form
    ''' </summary>
    Private Function Initialize(ByRef rzCI As CIObject, ByVal rstrToStateObjID As String,
                                rzContextList As ContextList) As Integer

        mzPromoteCI = rzCI

        ' The dialog adds its own context to the caller's list. The reason dialog and the item
        ' editor receive this combined list.
        mzContextList = New ContextList(rzContextList, New Context(Me))

        ' Load the current CI specification
        txtCIObjSpec.Text = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(mzPromoteCI.ToString)

        ' Populate the combo box of statuses from
        ' which the user can choose
        Dim lzSpec As ObjectSpec = rzCI.ToObjectSpec
        Dim lzLifecycleTransitions As LifeCycleTransitionCollection =
            CimeraGlobal.gzSession.Cache.GetValidTransitions(lzSpec.CIType, lzSpec.Status, CimeraGlobal.gzSession.IsElevatedAdminMode)
        If lzLifecycleTransitions.Count = 0 Then
            'disable control
            cboToStatus.Items.Clear()
            cboToStatus.Items.Add("<no further states>")
            cboToStatus.SelectedItem = cboToStatus.Items(0)
            cmdPromote.Enabled = False
            cmdReason.Enabled = False
            ' With no valid transitions only Cancel stays usable. The placeholder item has no
            ' transition behind it.
            Return 8
        Else
            cboToStatus.Items.Clear()
            For Each lzLifecycleTransition As LifeCycleTransition In lzLifecycleTransitions
                Dim lzItem As New Infragistics.Win.ValueListItem(lzLifecycleTransition,
                    CimeraGlobal.gzSession.Cache.Statuses(lzLifecycleTransition.ToStatusObjectID).Name)
                cboToStatus.Items.Add(lzItem)
                ' If we are given a target status, select it. Otherwise select the first status/normal transition
                If (lzLifecycleTransition.ToStatusObjectID = rstrToStateObjID OrElse
                   (cboToStatus.SelectedItem Is Nothing AndAlso lzLifecycleTransition.IsNormal)) Then
                    ' Selection follows the collection's order, not the sorted display order. A
                    ' transition matching the requested target overrides an earlier default. The
                    ' first normal transition is taken only while nothing is selected yet. If
                    ' neither is found, nothing is selected and cmdPromote_Click asks for a
                    ' status.
                    cboToStatus.SelectedItem = lzItem
                End If
            Next
            ' Load the reason
            mzReasonRule = CimeraGlobal.gzSession.Cache.CITypes(mzPromoteCI.CIType).ReasonRules.FindRule(mzPromoteCI.ObjType, ActivityType.PromoteCI)
            ' Red marks that a reason rule applies to this item type and action.
            If Not mzReasonRule Is Nothing Then
                cmdReason.ForeColor = Color.Red
            End If
            cmdReason.Text = "Add &Reason"

            ' If the default pushbutton is enabled, 
            ' select it so that Enter click works.
            AcceptButton = cmdPromote
            ' This puts the initial focus on Promote.
            cmdPromote.TabIndex = 0
        End If
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
            Me.Dispose()
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub cmdReason_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReason.Click
        Try

            ' The button's caption and colour are worked out again from mzReasonInfo after the
            ' reason dialog closes.
            Form_Reason.DisplayModal(mzPromoteCI.CIType, mzReasonInfo, mzReasonRule, mzContextList)
            ' Process reason info
            If mzReasonInfo Is Nothing Then
                ' Red is kept only while a rule exists and no reason has been given.
                cmdReason.Text = "Add &Reason"
                If Not mzReasonRule Is Nothing Then
                    cmdReason.ForeColor = Color.Red
                End If
            Else
                cmdReason.Text = "Modify &Reason"
                cmdReason.ForeColor = Color.Black
            End If
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub cmdPromote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPromote.Click
        Try

            ' Add current CI to recent items list.
            ' Ok to ignore, but it just doesn't get added to Recent Items.
            CimeraGlobal.gzSession.RecentItemsList.Add(mzPromoteCI.ObjectID)

            ' Validate Reason info
            If Not mzReasonRule Is Nothing Then
                ' A rule blocks promotion if no reason was given at all, if it needs a comment and
                ' the text is empty, or if it needs linked items and none are attached. The reason
                ' is checked before the status.
                If mzReasonInfo Is Nothing OrElse
                  ((mzReasonRule.IsCommentRequired AndAlso mzReasonInfo.ReasonText = "") OrElse
                      (mzReasonRule.IsCIRequired AndAlso mzReasonInfo.ReasonCIInfos.Count = 0)) Then
                    MsgBox("A reason is required for this action", MsgBoxStyle.Critical, "Error")
                    cmdReason.Focus()
                    Exit Sub
                End If
            End If

            ' Check there is a status selected in the combo
            If cboToStatus.SelectedItem Is Nothing Then
                MsgBox("Please select the Status you wish to promote the Item to.", MsgBoxStyle.Critical, "Error")
                cboToStatus.Focus()
                Exit Sub
            End If
            'Update the life cycle status of the version
            Dim lzTransition As LifeCycleTransition = cboToStatus.SelectedItem.DataValue
            ' The transition is kept so that DisplayModal can hand it back to the caller once the
            ' result is OK.
            mstrLifeCycleTransitionUsed = lzTransition
            Dim lintReturn As Integer = 0
            ' The status is written into the item's fields before UpdateItem so that the update
            ' carries the new status.
            mzPromoteCI.Fields.Item("FLD:O$CISTATUS").Value = lzTransition.ToStatusObjectID

            'Call UpdateItem
            Dim lzErrorInfo As New ErrorInfo
            lintReturn = CimeraCommonFunctions.UpdateItem(mzPromoteCI, mzReasonInfo, lzErrorInfo)

            ' Check UpdateItem return code here
            If lintReturn > 0 Then
                ' An RC of 1 is reported as a notification rather than an error dialog.
                If lzErrorInfo.RC = 1 Then
                    ' Notify user, with a more detailed statement
                    Dim lstrMessage As String = ""
                    ' Any other CIObject type leaves the message empty.
                    Select Case True
                        Case TypeOf mzPromoteCI Is NonVersionableCI
                            lstrMessage = $"{DirectCast(mzPromoteCI, NonVersionableCI).CIName} promoted"
                        Case TypeOf mzPromoteCI Is CIVersion
                            lstrMessage = $"{DirectCast(mzPromoteCI, CIVersion).CIVersionName} promoted"
                    End Select
                    CimeraGlobal.gzMainForm.DisplayNotification(lstrMessage, lzErrorInfo, mzPromoteCI.ObjectID)
                    ' Display any non-fatal errors.
                Else
                    Form_ErrorDisplay.Display(lzErrorInfo)
                End If
                ' If we got a locked CI from UpdateItem, then try to get for update and display the item
                If Not lzErrorInfo Is Nothing AndAlso lzErrorInfo.Errors.Count > 0 AndAlso lzErrorInfo.Errors(0).MessageID = "CIS020E" Then
                    lzErrorInfo = New ErrorInfo
                    Dim lzLocks As LiveObjects = Nothing
                    ' GetCIForUpdate refills mzPromoteCI, so the chosen status must be applied
                    ' again before the editor opens.
                    lintReturn = CimeraGlobal.gzSession.GetCIForUpdate(mzPromoteCI.ObjectID, mzPromoteCI,
                                                                       lzErrorInfo, ge_CIDetail.Standard, True, True, lzLocks)
                    If lintReturn > 0 Then
                        If lintReturn > 4 Then
                            lzErrorInfo.AddError(CimeraGUIError.CIG084)
                        End If
                        Form_ErrorDisplay.Display(lzErrorInfo)
                        ' The dialog stays open when the item cannot be fetched.
                        If lintReturn > 4 Then Exit Sub
                    End If
                    mzPromoteCI.Fields.Item("FLD:O$CISTATUS").Value = lzTransition.ToStatusObjectID
                    Dim lzDisplayItem As LiveObject = mzPromoteCI
                    ' The editor's result becomes this dialog's result. The caller then receives
                    ' the re-fetched item and the chosen transition only when the editor returns
                    ' OK.
                    DialogResult = Form_DisplayItem.DisplayModal(lzDisplayItem, lzLocks, Form_DisplayItem.DisplayMode.Update, mzContextList)
                    Exit Sub
                End If
                ' Codes 1 to 4 fall through and still count as a successful promotion.
                If lintReturn > 4 Then Exit Sub
            End If
            ' Everything is set. Say the form was successful, which will also close it.
            DialogResult = Windows.Forms.DialogResult.OK
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Function GetPromotedCI() As CIObject
        Return mzPromoteCI
    End Function

    ' Return's the lifecycle transition used for promotion
    Private Function GetLifecycleTransitionUsed() As LifeCycleTransition
        Return mstrLifeCycleTransitionUsed
    End Function
End Class
