' Lets the user choose which buckets and creatable item types to filter on, using two checked list
' views. Initialize fills both lists from the session cache, showing only entries the user may
' view and pre-checking those whose object IDs appear in the given lists. Each list item's Tag
' holds its Bucket or ItemType, which GetSelectedBuckets and GetSelectedTypes use to return the
' checked object IDs. OK closes the dialog only when both lists have at least one check.
Imports ZalvaRen.Cimera.Common

Public Class Form_BucketTypeFilter
    Inherits CimeraForm

    ''' <summary>
    ''' Call this before showing the form. It clears and rebuilds both lists, so a second call
    ''' replaces any checks with those from the passed ID lists. Both arguments are only read here.
    ''' </summary>
    Public Sub Initialize(ByRef rzSelectedBucketObjIDs As Strings, ByRef rzSelectedTypeObjIDs As Strings)

        Me.LoadLocationAndSize()

        lvwBuckets.Items.Clear()
        lvwBuckets.Columns.Clear()

        lvwBuckets.Columns.Add("Name")
        lvwBuckets.Columns.Add("Description")

        For Each zBucket As Bucket In gzSession.Cache.Buckets
            ' A bucket the user may not view never appears, so it can't be returned by
            ' GetSelectedBuckets even if its ID was passed in.
            If gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewBucket(zBucket.ObjectID) Then
                Dim zNewLVI As New ListViewItem(zBucket.Name)
                zNewLVI.SubItems.Add(zBucket.Description)
                zNewLVI.Checked = rzSelectedBucketObjIDs.Contains(zBucket.ObjectID)
                zNewLVI.Tag = zBucket
                lvwBuckets.Items.Add(zNewLVI)
            End If
        Next

        lvwBuckets.ResizeColumnsToFit()

        lvwTypes.Items.Clear()
        lvwTypes.Columns.Clear()
        lvwTypes.Columns.Add("Name")
        lvwTypes.Columns.Add("Description")

        ' The cache is read by position from 1 through Count, so with three types the loop reads
        ' indexes 1, 2 and 3.
        For i As Integer = 1 To gzSession.Cache.CITypes.Count
            Dim zType As ItemType = gzSession.Cache.CITypes(i)
            ' Types that are viewable but not creatable are left out.
            If zType.IsCreatable AndAlso gzSession.ReadPermittedBucketsAndItemTypes.IsUserAllowedToViewItemType(zType.ObjectID) Then
                Dim zNewLVI As New ListViewItem(zType.Name)
                zNewLVI.SubItems.Add(zType.Description)
                zNewLVI.Checked = rzSelectedTypeObjIDs.Contains(zType.ObjectID)
                zNewLVI.Tag = zType
                lvwTypes.Items.Add(zNewLVI)
            End If
        Next

        lvwTypes.ResizeColumnsToFit()

    End Sub

    Public Function GetSelectedBuckets() As Strings
        Dim rzStrings As New Strings

        ' IDs come back in list order, which follows the cache order of the permitted buckets.
        For Each zLVI As ListViewItem In lvwBuckets.CheckedItems
            rzStrings.Add(CType(zLVI.Tag, Bucket).ObjectID)
        Next

        Return rzStrings
    End Function

    Public Function GetSelectedTypes() As Strings
        Dim rzStrings As New Strings

        For Each zLVI As ListViewItem In lvwTypes.CheckedItems
            rzStrings.Add(CType(zLVI.Tag, ItemType).ObjectID)
        Next

        Return rzStrings
    End Function

    ''' <summary>
    ''' Closing a modal form this way leaves DialogResult at Cancel, so callers can tell it apart
    ''' from OK.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try

            ' If either list has nothing checked, the dialog stays open and nothing is returned.
            If lvwBuckets.CheckedItems.Count = 0 OrElse lvwTypes.CheckedItems.Count = 0 Then
                MsgBox("You must select at least one Bucket and at least one Type to filter on", MsgBoxStyle.Critical, "Nothing Selected")
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdSelectAllBuckets_Click(sender As Object, e As EventArgs) Handles cmdSelectAllBuckets.Click
        Try
            lvwBuckets.CheckAll()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdClearAllBuckets_Click(sender As Object, e As EventArgs) Handles cmdClearAllBuckets.Click
        Try
            lvwBuckets.UnCheckAll()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdSelectAllItemTypes_Click(sender As Object, e As EventArgs) Handles cmdSelectAllItemTypes.Click
        Try
            lvwTypes.CheckAll()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdClearAllItemTypes_Click(sender As Object, e As EventArgs) Handles cmdClearAllItemTypes.Click
        Try
            lvwTypes.UnCheckAll()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
