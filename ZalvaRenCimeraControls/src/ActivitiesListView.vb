' Fills a list view with activity records and reports selection changes. Load resets the columns,
' sets the filter and a descending sort, then has LoadList build one row per activity through
' BuildListViewItem into AllItems before RebuildFromAllItems shows them. Each row's Tag keeps its
' Activity. The SelectedIndexChanged handler passes that Activity on in ActivitySelected when
' exactly one row is selected, or raises NoActivitySelected when none is.
Imports ZalvaRen.Cimera.Common

Public Class ActivitiesListView

    '
    'Notification subscriptions
    '
    'Notification coming from the same listview control
    '
#Region " listview Selected subscriptions declarations "
    Public Delegate Sub NoActivitySelectedEventHandler()
    Public Event NoActivitySelected As NoActivitySelectedEventHandler

    Public Delegate Sub ActivitySelectedEventHandler(ByRef rzSelectedActivity As Activity)
    Public Event ActivitySelected As ActivitySelectedEventHandler
#End Region

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Public Sub Load(ByRef rzActivities As ActivityCollection)
        Items.Clear()
        Columns.Clear()

        Columns.Add("Date & Time", CimeraColumnHeader.ColumnFormat.eDateTime)
        Columns.Add("User")
        Columns.Add("Description")
        Columns.Add("Reason Text")
        Columns.Add("Reason CIs")

        SetFilterColumn("User", "Activities")
        Sorting = Windows.Forms.SortOrder.Descending

        LoadList(rzActivities)

        RebuildFromAllItems()

    End Sub

    Private Sub LoadList(ByRef rzActivities As ActivityCollection)

        AllItems = New CimeraListViewItemCollection()
        ' A Nothing collection leaves AllItems empty rather than failing.
        If rzActivities Is Nothing = False Then
            ' The collection is indexed from 1 to Count, and that index is also passed to
            ' AllItems.Add alongside each row.
            For i = 1 To rzActivities.Count
                AllItems.Add(BuildListViewItem(rzActivities(i)), i)
            Next
        End If
    End Sub
    Private Function BuildListViewItem(ByRef rzActivity As Activity) As ListViewItem
        Dim rzListViewItem As ListViewItem
        Dim S As String, i As Integer

        rzListViewItem = New ListViewItem(rzActivity.DateTime.ToString)
        rzListViewItem.SubItems.Add(CimeraGlobal.gzSession.Cache.ToString(rzActivity.UserObjectID))
        S = Activity.ToString(rzActivity.Type)
        If rzActivity.PrimaryObjectID <> "" Then S = S & " " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzActivity.PrimaryObjectSpec.ToString)
        rzListViewItem.SubItems.Add(CimeraGlobal.gzSession.Cache.ResolveObjectReferences(S))
        S = rzActivity.ReasonInfo.ReasonText
        ' Only the first line of the reason text is shown; InStr is 1-based, so a line break found
        ' at position 8 keeps the first 7 characters.
        i = InStr(S, vbCrLf)
        If i > 0 Then S = S.Substring(0, i - 1)
        ' Texts over 50 characters are cut to 47 plus an ellipsis, giving 50 in all.
        If S.Length > 50 Then S = S.Substring(0, 47) & "..."
        rzListViewItem.SubItems.Add(S)
        If rzActivity.ReasonInfo.ReasonCIInfos.Count > 0 Then
            Dim rzIDs As System.Text.StringBuilder
            rzIDs = New Text.StringBuilder
            For Each rz As SimpleObjectSpec In rzActivity.ReasonInfo.ReasonCIInfos
                rzIDs.Append(rz.ObjectSpec)
                rzIDs.Append(",")
            Next
            ' Drops the trailing comma left by the loop; at least one comma was appended here, so
            ' Length is at least 1.
            rzIDs.Remove(rzIDs.Length - 1, 1)
            rzListViewItem.SubItems.Add(CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzIDs.ToString))
        Else
            rzListViewItem.SubItems.Add("")
        End If

        rzListViewItem.Tag = rzActivity

        Return rzListViewItem

    End Function

    Private Sub ActivityListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        Try
            ' Selections of two or more rows raise no event.
            Select Case SelectedItems.Count
                Case 0
                    RaiseEvent NoActivitySelected()
                Case 1
                    RaiseEvent ActivitySelected(CType(SelectedItems.Item(0).Tag, Activity))
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
