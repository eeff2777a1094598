' Lets the user move a list of items into one chosen bucket in a single run. Display builds the
' form, fills its two combo boxes through Initialize and shows it without blocking the caller. The
' Update click walks the item IDs in order: it fetches each item for update, sets its bucket field
' and saves it, reporting progress in the status bar. During the run the Stop button, Escape and
' Close only set a shared cancel flag, which the loop checks before each item. SetScreenBusy and
' SetScreenNotBusy switch the buttons and flags between the running and idle states.
Imports Infragistics.Win.UltraWinGrid
Imports System.Windows.Forms
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.UltraWinToolbars

Partial Public Class Form_BulkUpdate
    Inherits CimeraForm

#Region "Class Level Variables"

    Private mzReasonRule As ReasonRule
    Private mzReasonInfo As ReasonInfo
    Private mzPromoteCI As CIObject
    Private mzContextList As ContextList
    Private mzItemType As ItemType
    Private mzCIObjIDsToUpdate As KeyList
    Private mblnUpdateCancelled As Boolean = False
    Private mblnUpdateInProgress As Boolean = False

#End Region

#Region "Constructors - Display/Construction/Initialisation"

    ''' <summary>
    ''' Uses Show rather than ShowDialog, so the caller keeps running and gets the live form back.
    ''' </summary>
    Public Shared Function Display(ByVal rzCIObjIDsToUpdate As KeyList, ByVal rzObjSpecsToUpdate As Common.Strings, ByVal rzItemType As ItemType) As Form_BulkUpdate

        Dim xzForm As New Form_BulkUpdate
        xzForm.Initialize(rzCIObjIDsToUpdate, rzObjSpecsToUpdate, rzItemType)

        xzForm.Show()

        Return xzForm

    End Function

    ''' <summary>
    ''' Always returns 0. Setting SelectedIndex to 0 on both combos expects at least one bucket for
    ''' the type and at least one spec.
    ''' </summary>
    Private Function Initialize(ByVal rzCIObjIDsToUpdate As KeyList, ByVal rzObjSpecsToUpdate As Common.Strings, ByVal rzItemType As ItemType) As Integer

        mzCIObjIDsToUpdate = rzCIObjIDsToUpdate
        mzItemType = rzItemType

        lblHeading.Text = "Update the Bucket of the selected " & rzCIObjIDsToUpdate.Count & " Items."
        lblBucketDesc.Text = lblBucketDesc.Text.Replace("<ITEMTYPE>", rzItemType.Name)

        ' Buckets come from the session cache, filtered to the given item type's ObjectID.
        Dim xzBucketCollection As BucketCollection = CimeraGlobal.gzSession.Cache.Buckets.GetAllBucketsForType(mzItemType.ObjectID)

        cboNewBucket.Items.Clear()
        For Each xzBucket As Bucket In xzBucketCollection
            cboNewBucket.Items.Add(xzBucket, xzBucket.Name)
        Next

        cboNewBucket.SelectedIndex = 0

        cboItemsToUpdate.Items.Clear()
        For Each xzStringURI As String In rzObjSpecsToUpdate
            cboItemsToUpdate.Items.Add(xzStringURI, xzStringURI)
        Next

        cboItemsToUpdate.SelectedIndex = 0

        cmdUpdate.TabIndex = 0

        ' Puts the form in its idle state, which also makes Escape trigger cmdClose.
        Me.SetScreenNotBusy()

        Return 0

    End Function

#End Region

    Private Function GetBucket() As Bucket
        ' DataValue holds the Bucket object that Initialize stored in the combo item.
        Return DirectCast(cboNewBucket.SelectedItem.DataValue, Bucket)
    End Function

#Region "Form Control Event Handlers"

    ' N.B. Several control event handers MUST be tested together, ie. very carefully

    Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdate.Click

        Dim xiResult As Integer
        ' The bucket is read once before the loop, and SetScreenBusy makes the combo read-only, so
        ' every item in one run gets the same bucket.
        Dim xzBucket As Bucket = GetBucket()

        Me.SetScreenBusy()
        Dim xzErrorInfo As New ErrorInfo()

        Try

            Dim xiCount As Integer = 0
            Dim xzItem As CIObject
            For Each xszURI As String In mzCIObjIDsToUpdate 'If storing ObjectID's then use GuidList collection instead of string collection

                ' Check if cancel button has been pressed
                If mblnUpdateCancelled Then
                    ' The flag is checked only at the top of each pass, so a cancel lets the
                    ' current item finish first.
                    Me.SetScreenNotBusy()
                    Exit Sub
                End If

                'Update the status bar with the current item
                staStatusBar.Panels(0).Text = "Updating Item " & (xiCount + 1) & " of " & mzCIObjIDsToUpdate.Count
                ' Pumping messages here is what lets Stop, Escape and Close run during the loop
                ' and set the cancel flag.
                Application.DoEvents()

                'Get the Item to be updated
                xiResult = CimeraGlobal.gzSession.GetCIForUpdate(xszURI, xzItem, xzErrorInfo)
                ' A result of 1 to 4 shows the error and carries on with the item. Above 4 it
                ' stops the run, so a result of 5 aborts after the message.
                If xiResult > 0 Then
                    'There is an error, display it
                    Form_ErrorDisplay.Display(xzErrorInfo)
                    If xiResult > 4 Then
                        staStatusBar.Panels(0).Text &= "       Update aborted."
                        Me.SetScreenNotBusy()
                        Exit Sub
                    End If
                End If
                ' Counts items as they are fetched, so the next status line shows this item's
                ' position plus one.
                xiCount = xiCount + 1

                'Change the Bucket
                xzItem.Fields("FLD:O$CIBUCKET").Value = xzBucket.ObjectID

                'Update the Item
                xiResult = CimeraGlobal.gzSession.UpdateCI(xzItem, New ReasonInfo, xzErrorInfo)
                If xiResult > 0 Then
                    'There is an error, display it
                    Form_ErrorDisplay.Display(xzErrorInfo)
                    If xiResult > 4 Then
                        staStatusBar.Panels(0).Text &= "       Update aborted."
                        Me.SetScreenNotBusy()
                        Exit Sub
                    End If
                End If

            Next
            staStatusBar.Panels(0).Text = mzCIObjIDsToUpdate.Count & " Items successfully updated"

        Catch xzException As Exception

            ' Any exception ends the whole run after a wrapped error is shown.
            Form_ErrorDisplay.Display(CimeraError.CIM001(xzException))
            Me.SetScreenNotBusy()

            Exit Sub

        End Try

        Me.SetScreenNotBusy()

    End Sub

#End Region

    Private Sub SetScreenBusy()

        cmdUpdate.Enabled = False
        cmdClose.Enabled = False
        cmdStop.Enabled = True
        mblnUpdateInProgress = True
        ' The cancel flag is cleared at the start, so a leftover Stop from an earlier run cannot
        ' end this one.
        mblnUpdateCancelled = False
        cboNewBucket.ReadOnly = True
        ' Removing the CancelButton stops Escape from clicking cmdClose while a run is active.
        Me.CancelButton = Nothing

    End Sub

    Private Sub SetScreenNotBusy()

        cmdUpdate.Enabled = True
        cmdClose.Enabled = True
        cmdStop.Enabled = False
        mblnUpdateInProgress = False
        mblnUpdateCancelled = False
        cboNewBucket.ReadOnly = False
        Me.CancelButton = cmdClose

    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click

        mblnUpdateCancelled = True

    End Sub

    Private Sub KeyDown_Click(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape only requests a cancel while a run is in progress.
        If mblnUpdateInProgress Then
            If e.KeyCode = Keys.Escape Then
                mblnUpdateCancelled = True
            End If
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click

        ' During a run, Close only asks the loop to stop. When idle, it closes and disposes the
        ' form.
        If mblnUpdateInProgress Then
            mblnUpdateCancelled = True
        Else
            Me.Close()
            Me.Dispose()
        End If

    End Sub

End Class
