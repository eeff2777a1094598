Imports ZalvaRen.Cimera.Common

''' <summary>
''' Lists the transaction-log activities of an object, newest first: one row per action, as seen
''' from the object, followed by a row per field it changed. Double-clicking a row opens its activity.
''' </summary>
Public Class UserControl_AuditHistory

    Private mstrObjID As String = ""

    Public Sub New()
        InitializeComponent()
        lvwHistory.Font = CimeraDefaultFont
    End Sub

    Public Sub Initialise(ByVal rstrObjID As String, ByVal rzActivities As ActivityCollection)
        ' A Nothing object ID is stored as "", so the action text is always worked out against a
        ' string.
        mstrObjID = If(rstrObjID, "")
        lvwHistory.BeginUpdate()
        Try
            lvwHistory.Items.Clear()
            If rzActivities IsNot Nothing Then
                ' Sorting a new list leaves the caller's collection in its own order; comparing y
                ' to x gives newest first, so 10:00 comes before 09:00.
                Dim lzActivities As New List(Of Activity)(rzActivities)
                lzActivities.Sort(Function(x, y) y.DateTime.CompareTo(x.DateTime))
                For Each lzActivity As Activity In lzActivities
                    AddActivity(lzActivity)
                Next
            End If
            For Each lzColumn As ColumnHeader In lvwHistory.Columns
                ' A width of -2 sizes each column to fit its header or its longest text.
                lzColumn.Width = -2
            Next
        Finally
            ' EndUpdate sits in Finally so the list redraws again even if adding a row throws; the
            ' exception still reaches the caller.
            lvwHistory.EndUpdate()
        End Try
    End Sub

    Private Sub AddActivity(ByVal rzActivity As Activity)
        Dim lstrDate As String = rzActivity.DateTime.ToLocalTime.ToString("yyyy-MM-dd HH:mm:ss")
        Dim lstrUser As String = rzActivity.UserObjectID
        ' Only a user ID found in the cache is replaced by its display text; otherwise the raw ID
        ' is shown.
        If gzSession.Cache.Exists(lstrUser) Then lstrUser = gzSession.Cache.ToString(lstrUser)
        Dim lstrReason As String = rzActivity.ReasonInfo.ReasonText

        ' An activity with no actions still gets one row, built from its type and primary object
        ' spec.
        If rzActivity.Actions.Count = 0 Then
            AddRow(rzActivity, lstrDate, lstrUser, rzActivity.Type.ToString & " " & rzActivity.PrimaryObjectSpec, lstrReason)
            Return
        End If
        For Each lzAction As Action In rzActivity.Actions
            AddRow(rzActivity, lstrDate, lstrUser, gzSession.Cache.ResolveObjectReferences(lzAction.GetActionText(mstrObjID)), lstrReason)
            For Each lzFieldAction As FieldAction In lzAction.FieldActions
                ' Field rows leave date, user and reason blank and are indented four spaces under
                ' their action row.
                AddRow(rzActivity, "", "", "    " & gzSession.Cache.ResolveObjectReferences(lzFieldAction.ToString), "")
            Next
            ' The reason is shown once per activity.
            lstrReason = ""
        Next
    End Sub

    Private Sub AddRow(ByVal rzActivity As Activity, ByVal rstrDate As String, ByVal rstrUser As String, ByVal rstrChange As String, ByVal rstrReason As String)
        Dim lzItem As New ListViewItem(rstrDate)
        lzItem.SubItems.Add(rstrUser)
        lzItem.SubItems.Add(rstrChange)
        lzItem.SubItems.Add(If(rstrReason, ""))
        ' Field rows carry the same activity, so double-clicking any row opens that activity.
        lzItem.Tag = rzActivity
        lvwHistory.Items.Add(lzItem)
    End Sub

    Private Sub lvwHistory_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvwHistory.DoubleClick
        Try
            If lvwHistory.SelectedItems.Count = 1 Then
                Form_Activity.Display(CType(lvwHistory.SelectedItems(0).Tag, Activity).ID)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
