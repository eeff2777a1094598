' A modal dialog that lists the objects about to be deleted and collects a deletion reason before
' confirming. A shared DisplayModal creates the form and runs one of two Initialize overloads,
' which fill the list and look up the Delete reason rule from a single CI. It then shows the
' dialog and copies the collected ReasonInfo back only when the result is OK. cmdReason edits
' mzReasonInfo through Form_Reason, and cmdDelete checks it against mzReasonRule before it
' confirms.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.SparseConverter
Imports ZalvaRen.Cimera.UI

Public Class Form_Delete
    Inherits CimeraForm
    ''' <summary>
    ''' Nothing means deleting this object type needs no reason; otherwise cmdDelete enforces the
    ''' rule's flags.
    ''' </summary>
    Private mzReasonRule As ReasonRule
    Private mzReasonInfo As ReasonInfo
    Private mzCI As CIObject
    Private mzContextList As ContextList

    ''' <summary>
    ''' rzReason is assigned only when the dialog ends with OK; on Cancel or Abort the caller's
    ''' value is left as it was.
    ''' </summary>
    Public Shared Function DisplayModal(ByRef rstrCIObjID As String, ByRef rzReason As ReasonInfo, ByRef rzContextList As ContextList) As DialogResult
        Dim result As Integer
        Using myForm As New Form_Delete()
            result = myForm.Initialize(rstrCIObjID, rzContextList)
            ' Initialize returns 0 on success or a code above 4 on failure; a failure aborts
            ' before the form is ever shown.
            If result > 4 Then
                Return Windows.Forms.DialogResult.Abort
            End If
            DisplayModal = myForm.ShowDialog()
            If DisplayModal = DialogResult.OK Then
                rzReason = myForm.mzReasonInfo
            End If
        End Using
    End Function
    Public Shared Function DisplayModal(ByRef rzCimeraObjects As CimeraObjects, ByRef rzReason As ReasonInfo, ByRef rzContextList As ContextList) As DialogResult
        Dim result As Integer
        Using myForm As New Form_Delete()
            result = myForm.Initialize(rzCimeraObjects, rzContextList)
            If result > 4 Then
                Return Windows.Forms.DialogResult.Abort
            End If
            DisplayModal = myForm.ShowDialog()
            If DisplayModal = DialogResult.OK Then
                rzReason = myForm.mzReasonInfo
            End If
        End Using
    End Function
    Private Function Initialize(ByVal rstrCIObjID As String, ByRef rzContextList As ContextList) As Integer
        ' The caller's context list is chained with one for this form, and that chain is later
        ' handed to Form_Reason.
        mzContextList = New ContextList(rzContextList, New Context(Me))

        Dim lzErr As New ErrorInfo
        'Get CI
        Dim lintRC As Integer = gzSession.GetCI(rstrCIObjID, mzCI, lzErr, ge_CIDetail.WithLinks, False, True, Nothing)
        ' Any code above 0 shows the error, but codes 1 to 4 still continue with the fetched CI.
        If lintRC > 0 Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > 4 Then Return lintRC

        lstCIs.Items.Add(gzSession.Cache.ResolveObjectReferences(mzCI.ToString))

        SetReasonMandatoryness(mzCI)

        Return 0

    End Function

    Private Function Initialize(ByRef rzCimeraObjects As CimeraObjects, ByRef rzContextList As ContextList) As Integer
        mzContextList = New ContextList(rzContextList, New Context(Me))
        Dim lblnHasCI As Boolean = False
        Dim lzFirstCI As CimeraObject = Nothing
        'Get CI
        For Each lzCimeraObject As CimeraObject In rzCimeraObjects
            Dim lstrList As String = ""
            ' Only CIObject and ObjectSpec items count as CIs and have their text resolved through
            ' the cache. For example, a list holding two plain objects and one ObjectSpec takes
            ' its reason rule from that spec's CI.
            If TypeOf lzCimeraObject Is CIObject OrElse TypeOf lzCimeraObject Is ObjectSpec Then
                lstrList = gzSession.Cache.ResolveObjectReferences(lzCimeraObject.ToString)
                lblnHasCI = True
                If lzFirstCI Is Nothing Then lzFirstCI = lzCimeraObject
            Else
                lstrList = lzCimeraObject.ToString
            End If

            lstCIs.Items.Add(lstrList)
        Next

        If lblnHasCI Then
            ' The reason rule comes from the first CI or ObjectSpec listed only, and the reason
            ' given applies to every listed item.
            If TypeOf lzFirstCI Is ObjectSpec Then
                Dim lzErr As New ErrorInfo
                'Get CI
                Dim lintRC As Integer = gzSession.GetCI(lzFirstCI.ObjectID, mzCI, lzErr, ge_CIDetail.WithLinks, False, True, Nothing)
                If lzErr.RC > 0 Then Form_ErrorDisplay.Display(lzErr)
                If lintRC > 4 Then Return 8
            Else
                ' lzFirstCI only ever holds a CIObject or an ObjectSpec, so in this branch it is
                ' the CIObject itself.
                mzCI = lzFirstCI
            End If

            SetReasonMandatoryness(mzCI)
        Else
            ' With no CI listed, mzReasonRule stays Nothing and no reason can be entered. The
            ' reason controls are hidden, and the form shrinks by the height of each removed
            ' label.
            cmdReason.Visible = False
            Controls.Remove(lblReasonText)
            Height -= lblReasonText.Height
            Controls.Remove(lblCIText)
            Height -= lblCIText.Height
        End If

        Return 0

    End Function
    Public Sub SetReasonMandatoryness(ByVal rzCI As CIObject)
        ' The rule is chosen by the CI's type and object type for the Delete activity, and a red
        ' button marks the reason as mandatory.
        mzReasonRule = gzSession.Cache.CITypes(rzCI.CIType).ReasonRules.FindRule(rzCI.ObjType, ZalvaRen.Cimera.Common.Activity.ActivityType.Delete)
        If mzReasonRule IsNot Nothing Then
            cmdReason.ForeColor = Color.Red
        End If
        cmdReason.Text = "Add &Reason"
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            ' Closing without setting DialogResult makes ShowDialog return Cancel, so no reason is
            ' passed back.
            Me.Close()
            MyBase.Dispose()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdReason_Click(sender As Object, e As EventArgs) Handles cmdReason.Click
        Try
            ' The state of mzReasonInfo after this dialog sets the button's label, and its colour
            ' turns red again if a rule applies and the reason is still missing.
            Form_Reason.DisplayModal(mzCI.CIType, mzReasonInfo, mzReasonRule, mzContextList)
            If mzReasonInfo Is Nothing Then
                cmdReason.Text = "Add &Reason"
                If mzReasonRule IsNot Nothing Then
                    cmdReason.ForeColor = Color.Red
                End If
            Else
                cmdReason.Text = "Modify &Reason"
                cmdReason.ForeColor = Color.Black
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Try
            If mzReasonRule IsNot Nothing Then
                ' AndAlso binds tighter than OrElse, so deletion is blocked when there is no
                ' reason, when a required comment is empty, or when required reason CIs are
                ' absent. For example, a rule needing only a comment with ReasonText "" is
                ' rejected.
                If mzReasonInfo Is Nothing OrElse (mzReasonRule.IsCommentRequired AndAlso mzReasonInfo.ReasonText = "" OrElse mzReasonRule.IsCIRequired AndAlso mzReasonInfo.ReasonCIInfos.Count = 0) Then
                    MsgBox("A reason is required for this action", MsgBoxStyle.Critical, "Error")
                    cmdReason.Focus()
                    Return
                End If
            End If

            ' Setting DialogResult ends the modal loop, and DisplayModal then copies mzReasonInfo
            ' to the caller.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing if no reason was entered.
    ''' </summary>
    Public Function GetReason() As ReasonInfo
        Return mzReasonInfo
    End Function

End Class
