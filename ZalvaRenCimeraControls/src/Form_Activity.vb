''' <summary>
''' Shows one logged activity in a form. Display looks the activity up in the session's transaction
''' log by its ID, reports any errors, and returns Nothing when nothing usable comes back. Otherwise
''' Initialize fills the form's fields and the audit history before the form is shown.
''' </summary>
Public Class Form_Activity

  ''' <summary>
  ''' Set only by Initialize; the other fields come from it.
  ''' </summary>
  Private mzActivity As Common.Activity

  Public Shared Function Display(ByVal rstrActivityID As String) As Form_Activity

    Dim frmActivity As New Form_Activity


    ' CIMERA ENHANCEMENT - Use QueryTransactionLog
    Dim lzQueryCondition As New Common.QueryCondition("FLD:A$ACVID", Common.QueryCondition.QueryOperator.Equals, rstrActivityID)
    Dim lzQuery As New Common.TransactionLogQuery(True, lzQueryCondition)
    Dim lzResults As Common.ActivityCollection = Nothing

    Dim lzErrorInfo As New Common.ErrorInfo

    ' The query fills lzResults and lzErrorInfo through their arguments, and the return value is
    ' the error count.
    Dim liErrors As Integer = gzSession.QueryTransactionLog(lzQuery, lzResults, lzErrorInfo)

    If liErrors > 0 Then
      Form_ErrorDisplay.Display(lzErrorInfo)
    End If
    ' Errors are shown whenever the count is above zero, but only a count above four stops here;
    ' lower counts still go on to load the result, when it holds one.
    If liErrors > 4 OrElse lzResults Is Nothing OrElse lzResults.Count = 0 Then
      ' The form is never shown on this path, so it is disposed here, and callers must handle a
      ' Nothing return.
      frmActivity.Dispose()
      Return Nothing
    End If

    ' Initialize runs before Show, so the fields are filled before the form is seen.
    frmActivity.Initialize(lzResults(rstrActivityID))

    frmActivity.Show()

    Return frmActivity

  End Function

  Private Sub Initialize(ByVal rzActivity As Common.Activity)

    LoadLocationAndSize()

    mzActivity = rzActivity

    Me.Text = "Display Activity - " & Common.Activity.ToString(mzActivity.Type)

    ' Only the title checks for an empty primary object ID; the fields, audit history and recent
    ' items below use it either way.
    If mzActivity.PrimaryObjectID <> "" Then
      Me.Text &= " " & gzSession.Cache.ResolveObjectReferences(mzActivity.PrimaryObjectSpec.ToString)
    End If

    txtActivityID.Text = mzActivity.ID
    txtDateTime.Text = mzActivity.DateTime.ToString
    txtSessionID.Text = mzActivity.SessionID
    txtUser.Text = gzSession.Cache.ToString(mzActivity.UserObjectID)
    txtAffectedObject.Text = gzSession.Cache.ResolveObjectReferences(mzActivity.PrimaryObjectSpec)
    txtType.Text = Common.Activity.ToString(mzActivity.Type)
    txtReason.Text = mzActivity.ReasonInfo.ReasonText

    lvwReasonCIs.Items.Clear()

    For Each lzSimpleObjectSpec As Common.SimpleObjectSpec In mzActivity.ReasonInfo.ReasonCIInfos
      Dim lzItem As New ListViewItem(gzSession.Cache.ResolveObjectReferences(lzSimpleObjectSpec.ObjectSpec.ToString))
      ' The Tag keeps each reason's spec with its list row.
      lzItem.Tag = lzSimpleObjectSpec
      lvwReasonCIs.Items.Add(lzItem)
    Next

    ' In WinForms, a width of -1 sizes the column to its longest item.
    lvwReasonCIs.Columns(0).Width = -1

    Dim lzActivities As New Common.ActivityCollection

    lzActivities.Add(rzActivity)

    ' The audit history gets a collection holding just this one activity.
    AuditHistory.Initialise(mzActivity.PrimaryObjectID, lzActivities)

    gzSession.RecentItemsList.Add(mzActivity.PrimaryObjectID)

  End Sub

  Private Sub cmdHiddenClose_Click(sender As Object, e As EventArgs)

    Try

      Me.Close()
      Me.Dispose()

    Catch lzEx As Exception

      Form_ErrorDisplay.Display(Common.CimeraError.CIM001(lzEx))

    End Try

  End Sub

End Class
