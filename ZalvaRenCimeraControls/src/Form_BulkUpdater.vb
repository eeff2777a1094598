Option Explicit On
Option Strict On

Imports ZalvaRen.Cimera.Common

Public Class Form_BulkUpdater

    ''' <summary>
    ''' The mode selects which field is written: FLD:O$CIBUCKET, FLD:O$CIOWNER or FLD:O$CIASSIGNEE.
    ''' </summary>
    Public Enum Mode
        Bucket
        Owner
        Assignee
    End Enum

    Private meMode As Mode
    Private mzCIs As LiveObjects
    Private mzItemType As ItemType
    Private mzReasonRule As ReasonRule
    Private mzReasonInfo As ReasonInfo
    Private mzContextList As ContextList

    Public Shared Function Display(ByVal reMode As Mode, _
                                   ByVal rzCIs As LiveObjects) As Form_BulkUpdater

        Dim lzForm As New Form_BulkUpdater

        lzForm.Initialize(reMode, rzCIs)
        ' Show is non-modal, and the form is returned so the caller holds a reference to it.
        lzForm.Show()

        Return lzForm

    End Function

    Private Sub Initialize(ByVal reMode As Mode, _
                           ByVal rzCIs As LiveObjects)

        Me.LoadLocationAndSize()

        meMode = reMode
        mzCIs = rzCIs

        'Get the ItemType of the CIs to be updated (assumes that all CIs
        'to be updated are of the same ItemType so we just take the ItemType
        'from the first one to be updated)
        mzItemType = CimeraGlobal.gzSession.Cache.CITypes(DirectCast(rzCIs.GetLiveObject(1), CIObject).CIType)

        'Now go through the CIs to be updated and get their ItemType - all of
        'these must be the same ItemType
        For Each lzCI As CIObject In rzCIs
            ' The first item of a different type clears mzItemType. With no common type, the
            ' reason rule lookup below is skipped, and OK does not enforce a reason.
            If lzCI.CIType <> mzItemType.ObjectID Then
                'If all the CIs are not of the same ItemType then we clear the
                'ItemType of the CIs to be updated
                mzItemType = Nothing
                Exit For
            End If
        Next

        Select Case meMode

            Case Mode.Bucket

                Me.Text = Me.Text + "Bucket"
                Me.lblHeading.Text = "Select a new Bucket for the items"

                ' Each mode keeps only its own editor in pnlFieldControlInner. The other is
                ' removed because both are docked in the same panel.
                Me.pnlFieldControlInner.Controls.Remove(Me.uscGroupUser)

                Dim lzBuckets As BucketCollection = CimeraGlobal.gzSession.Cache.Buckets.GetAllBucketsForType(mzItemType.ObjectID)

                Me.cboNewBucket.Items.Clear()

                For Each lzBucket As Bucket In lzBuckets

                    Me.cboNewBucket.Items.Add(lzBucket, _
                                              lzBucket.Name)

                Next

                Me.cboNewBucket.SelectedIndex = 0

            Case Mode.Owner

                Me.Text = Me.Text + "Owner"
                Me.lblHeading.Text = "Select a new Owner for the items"

                Me.uscGroupUser.InitialiseControl()
                Me.pnlFieldControlInner.Controls.Remove(Me.cboNewBucket)

            Case Mode.Assignee

                Me.lblHeading.Text = "Select a new Assignee for the items"

                Me.Text = Me.Text + "Assignee"

                Me.uscGroupUser.InitialiseControl()
                Me.pnlFieldControlInner.Controls.Remove(Me.cboNewBucket)

        End Select

        'Now look down the reason rules to determine what type of reason
        'we'll need for this type of Bulk Update
        If mzItemType IsNot Nothing Then
            If mzItemType.IsVersionable Then
                If meMode = Mode.Bucket OrElse _
                    meMode = Mode.Owner Then
                    ' Versionable items use the Version rule for Bucket and Owner, and the
                    ' Assignment rule for Assignee. Non-versionable items use the Item rule in
                    ' every mode.
                    mzReasonRule = mzItemType.ReasonRules.FindRule(CIObject.CIObjectType.Version, _
                                                                   Activity.ActivityType.Update)
                Else
                    mzReasonRule = mzItemType.ReasonRules.FindRule(CIObject.CIObjectType.Stem, _
                                                                   Activity.ActivityType.Update)
                End If
            Else
                mzReasonRule = mzItemType.ReasonRules.FindRule(CIObject.CIObjectType.NonVersionable, _
                                                               Activity.ActivityType.Update)
            End If

            If mzReasonRule IsNot Nothing Then
                ' Red marks the reason as required by a rule. It turns black once reason info has
                ' been supplied.
                Me.cmdReason.ForeColor = Color.Red
            End If
        End If

        Dim lzItem As ListViewItem

        For Each lzCI As CIObject In mzCIs

            ' The row's Tag carries the CIObject, so the update loop can work row by row in
            ' display order.
            lzItem = New ListViewItem(CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzCI.ToString))
            lzItem.SubItems.Add("")
            lzItem.Tag = lzCI
            Me.lvwItems.Items.Add(lzItem)

        Next

        'Autosize the first field of the ListView
        Me.lvwItems.Columns(0).Width = -1

    End Sub

    Private Sub cmdReason_Click(ByVal sender As Object, _
                                ByVal e As EventArgs) Handles cmdReason.Click

        Try

            Call Form_Reason.DisplayModal(mzItemType, _
                                          mzReasonInfo, _
                                          mzReasonRule, _
                                          mzContextList)

            If mzReasonInfo Is Nothing Then

                Me.cmdReason.Text = "Add &Reason"

                If mzReasonRule IsNot Nothing Then
                    Me.cmdReason.ForeColor = Color.Red
                End If

            Else

                Me.cmdReason.Text = "Modify &Reason..."
                Me.cmdReason.ForeColor = Color.Black

            End If

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, _
                            ByVal e As EventArgs) Handles cmdOK.Click

        Dim lzCI As CIObject
        Dim lzErrorInfo As ErrorInfo
        Dim lintResult As Integer
        Dim lintSuccessCount As Integer = 0
        Dim lintFailedCount As Integer = 0
        Dim lintWarningCount As Integer = 0
        Dim lintUnchangedCount As Integer = 0

        ' Bucket mode always has a selection, because the combo starts at index 0. Owner and
        ' Assignee need an explicit group or user.
        If Me.meMode <> Mode.Bucket AndAlso _
            Me.uscGroupUser.SelectedGroupUser = "" Then

            MsgBox("Please specify a Group and/or User first", _
                   MsgBoxStyle.Critical, _
                   "Error")

            Me.uscGroupUser.Focus()

            Exit Sub

        End If

        If Me.mzReasonRule IsNot Nothing Then

            ' When a rule applies, a reason must exist. It must also have text when a comment is
            ' required, and at least one CI when a CI is required.
            If Me.mzReasonInfo Is Nothing OrElse _
                (Me.mzReasonRule.IsCommentRequired = True AndAlso _
                 Me.mzReasonInfo.ReasonText = "") OrElse _
                (Me.mzReasonRule.IsCIRequired = True AndAlso _
                 Me.mzReasonInfo.ReasonCIInfos.Count = 0) Then

                MsgBox("A reason is required for this action", _
                       MsgBoxStyle.Critical, _
                       "Error")

                Me.cmdReason.Focus()

                Exit Sub

            End If

        End If

        ' The maximum is one step per row. Failed and unchanged rows advance the bar too, so it
        ' fills completely only on a full run.
        Me.UpdateProgressBar.Maximum = Me.lvwItems.Items.Count
        Me.UpdateProgressBar.Value = 0

        Me.UpdateProgressBar.Refresh()

        'These controls are disabled while the update is in progress 
        'because it is a long-winded, laborious process so we don't
        'want the user to be able to inadvertently execute any actions
        'while it's in progress.  
        'Specifically, we want to disable the "Add comment" link because 
        'a centralised comment band would conflict with the comments added 
        'by BulkUpdater.  We could instead allow users to add comments and 
        'use ManageEventMessage() to create a comment for each item individually 
        'but that won't work as comments would be hidden if "Show far object" 
        'is not checked (and this would be very complex to implement)
        Me.cmdReason.Enabled = False
        Me.cmdOK.Enabled = False
        Me.cboNewBucket.ReadOnly = True
        Me.uscGroupUser.ReadOnly = True

        ' Without a CancelButton, Escape does not trigger cmdCancel. During the run, Escape is
        ' handled by KeyDown_Click as a stop request instead. The CancelButton is restored in
        ' Finally.
        Me.CancelButton = Nothing
        Me.cmdCancel.Text = "Stop"

        ' Both flags are set before the loop. The stop handlers only raise mblnCancelUpdate while
        ' mblnUpdateInProgress is True.
        Me.mblnCancelUpdate = False
        Me.mblnUpdateInProgress = True

        Try

            lzCI = Nothing

            ' The loop runs on the UI thread, so Stop, Escape and close requests only set
            ' mblnCancelUpdate when DoEvents pumps messages. That happens after every 10th row, so
            ' a stop pressed during item 3 takes effect before item 11.
            For Each lzItem As ListViewItem In Me.lvwItems.Items

                If mblnCancelUpdate Then

                    'For the update to have been cancelled it must mean 
                    'that the user has pressed escape so we need to go back
                    'to them and let them know that we stopped and for that,
                    'we need a message box
                    MsgBox("Bulk update cancelled", _
                           MsgBoxStyle.Information, _
                           "Bulk Update")

                    ' Exit Sub inside the Try still runs the Finally block, so Stop becomes Close
                    ' and mblnUpdateInProgress is cleared. Rows not yet reached keep an empty
                    ' Result and no summary is shown.
                    Exit Sub

                End If

                ' A new ErrorInfo is created for each call, so Errors(0) is read from this call's
                ' result object.
                lzErrorInfo = New ErrorInfo

                ' Each item is fetched again by ObjectID for update. The CIObject held in the
                ' row's Tag is only used for its ID.
                lintResult = CimeraGlobal.gzSession.GetCIForUpdate(DirectCast(lzItem.Tag, CIObject).ObjectID, _
                                                                   lzCI, _
                                                                   lzErrorInfo, _
                                                                   ge_CIDetail.Standard, _
                                                                   False, _
                                                                   True, _
                                                                   Nothing)

                ' GetCIForUpdate and UpdateCI share this scale: 0 is success, up to 4 is a
                ' warning, above 4 fails the item, and above 8 aborts the whole run.
                If lintResult > 4 Then

                    'If we couldn't get the CI for update then record that
                    'and move on to the next (or abort on a severe error)
                    lzItem.SubItems(1).Text = "Failed: " & lzErrorInfo.Errors(0).MessageText

                    If lintResult > 8 Then
                        Form_ErrorDisplay.Display(lzErrorInfo)
                        MsgBox("Bulk update aborted", _
                               MsgBoxStyle.Critical, _
                               "Error")
                        Exit Sub
                    End If

                    lintFailedCount = lintFailedCount + 1

                Else

                    'Now update the field(s)
                    Dim lblnFieldUpdated As Boolean = False

                    Select Case meMode

                        Case Mode.Bucket
                            ' The value is compared before writing, so items that already hold the
                            ' target value skip UpdateCI. They are counted as "No change" rather
                            ' than as updated.
                            If lzCI.Fields("FLD:O$CIBUCKET").Value <> DirectCast(cboNewBucket.SelectedItem.DataValue, Bucket).ObjectID Then
                                lzCI.Fields("FLD:O$CIBUCKET").Value = DirectCast(cboNewBucket.SelectedItem.DataValue, Bucket).ObjectID
                                lblnFieldUpdated = True
                            End If
                        Case Mode.Owner
                            If lzCI.Fields("FLD:O$CIOWNER").Value <> Me.uscGroupUser.SelectedGroupUser Then
                                lzCI.Fields("FLD:O$CIOWNER").Value = Me.uscGroupUser.SelectedGroupUser
                                lblnFieldUpdated = True
                            End If
                        Case Mode.Assignee
                            If lzCI.Fields("FLD:O$CIASSIGNEE").Value <> Me.uscGroupUser.SelectedGroupUser Then
                                lzCI.Fields("FLD:O$CIASSIGNEE").Value = Me.uscGroupUser.SelectedGroupUser
                                lblnFieldUpdated = True
                            End If
                    End Select

                    If lblnFieldUpdated Then

                        lzErrorInfo = New ErrorInfo

                        lintResult = CimeraGlobal.gzSession.UpdateCI(lzCI, _
                                                                     mzReasonInfo, _
                                                                     lzErrorInfo)

                        If lintResult = 0 Then

                            lzItem.SubItems(1).Text = "Updated successfully"
                            lintSuccessCount = lintSuccessCount + 1

                        ElseIf lintResult <= 4 Then

                            lzItem.SubItems(1).Text = "Warning: " & lzErrorInfo.Errors(0).MessageText
                            lintWarningCount = lintWarningCount + 1
                            ' Warnings are also counted as successes. For example, "5 succeeded (2
                            ' with warnings)" means 5 items were updated in total.
                            lintSuccessCount = lintSuccessCount + 1

                        Else

                            lzItem.SubItems(1).Text = "Failed: " & lzErrorInfo.Errors(0).MessageText

                            If lintResult > 8 Then
                                Form_ErrorDisplay.Display(lzErrorInfo)
                                MsgBox("Bulk update aborted", _
                                       MsgBoxStyle.Critical, _
                                       "Error")
                                Exit Sub
                            End If

                            lintFailedCount = lintFailedCount + 1

                        End If

                    Else

                        lzItem.SubItems(1).Text = "No change"
                        lintUnchangedCount = lintUnchangedCount + 1

                    End If

                End If

                'Autosize the second field of the ListView
                Me.lvwItems.Columns(1).Width = -1

                Me.lvwItems.Refresh()

                Me.UpdateProgressBar.Value += 1

                Me.UpdateProgressBar.Refresh()

                ' If the status bar has been updated 10 times then tell the system to do everything
                ' in the messaging queue including updating the visuals so that the user can see the progress bar
                ' otherwise the form appears to be frozen because painting is queued
                If Me.UpdateProgressBar.Value Mod 10 = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                End If

            Next

            Dim lstrResult As String

            ' For example, 10 rows with 7 updated (1 with a warning), 2 failed and 1 unchanged
            ' give "7 succeeded (1 with a warning)", then "2 failed", then "1 unchanged". The
            ' counts add up to the row count only when the run was not stopped or aborted.
            lstrResult = "Bulk update completed:" & vbCrLf & _
                          lintSuccessCount & " succeeded"
            If lintWarningCount > 0 Then
                If lintWarningCount = 1 Then
                    lstrResult += " (" & lintWarningCount & " with a warning)"
                Else
                    lstrResult += " (" & lintWarningCount & " with warnings)"
                End If
            End If
            lstrResult += vbCrLf & _
                          lintFailedCount & " failed" & vbCrLf & _
                          lintUnchangedCount & " unchanged"

            MsgBox(lstrResult, _
                   MsgBoxStyle.Information, _
                   "Bulk Update")

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        Finally

            ' This runs on every exit path, including stop, abort and exception, so the form can
            ' be closed again. OK and the editors stay disabled, so each window runs the update
            ' once.
            Me.cmdCancel.Text = "Close"
            Me.CancelButton = cmdCancel
            mblnUpdateInProgress = False

        End Try

    End Sub

    Private mblnUpdateInProgress As Boolean = False

    Private mblnCancelUpdate As Boolean = False

    Private Sub cmdCancel_Click(ByVal sender As Object, _
                                ByVal e As EventArgs) Handles cmdCancel.Click

        Try

            ' During a run this only requests a stop. The loop notices it at the next row after
            ' messages are pumped.
            If Me.mblnUpdateInProgress Then
                Me.mblnCancelUpdate = True
            Else
                Me.Close()
                Me.Dispose()
            End If

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Private Sub KeyDown_Click(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try

            If Me.mblnUpdateInProgress AndAlso _
                e.KeyCode = Keys.Escape Then

                Me.mblnCancelUpdate = True

            End If

        Catch ex As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    Protected Overrides Function CanClose() As Boolean

        'An update will be in progress in two scenarios:

        'the first is when the update is actually in progress and the
        'second is when it's finished but the final message box has
        'not been read and acknowledged

        'In both these cases we do not want to close this form and so we
        'need to stop users from being able to log out (cause they won't
        'know that they should not and can't until they read the message
        'box - in fact in the second scenario we would need to assume
        'that they have left the box anyway and so they won't see it when
        'they come back to Cimera) and from being able to close Cimera
        'so that the form just sits there until the user can respond to
        'the dialogs

        'The CanClose() function is called when the user tries to exit
        'so we can return False from here to stop users trying to close
        'Cimera whilst a Bulk Update is in progress

        Try

            If mblnUpdateInProgress Then
                ' A close request during a run also counts as a stop request. It returns False, so
                ' the form stays open until the loop ends.
                mblnCancelUpdate = True
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Return False
        End Try

    End Function

End Class
