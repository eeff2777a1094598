' Shows buckets in a single-select list view, fills it from a bucket collection and keeps it in
' step with create, update and delete notifications. Every row's Tag holds its Bucket, and the
' selection, lookup and getter methods all read the bucket back from there. Rows are keyed by the
' bucket's ObjectID in AllItems and in the AddItem, UpdateItem and RemoveItem calls. Selection
' changes and double-clicks become the control's own events, and any exception from their handlers
' goes to the error display rather than propagating.
Option Strict On
Option Explicit On

Imports ZalvaRen.Cimera.Common
''' <summary>
''' Bucket list listview control
''' </summary>
Public Class ListView_Admin_Buckets
	Inherits CimeraListView
	Implements IUpdateHandler

#Region " Class Declarations "
	''' <summary>
	''' Event definition
	''' </summary>
	Public Event BucketsSelected()
	''' <summary>
	''' Event definition
	''' </summary>
	Public Event OneBucketSelected()
	''' <summary>
	''' Event definition
	''' </summary>
	Public Event NoBucketSelected()
	''' <summary>
	''' Event definition
	''' </summary>
	Public Event DoubleClickBucket()

#End Region

	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call

		MultiSelect = False
	End Sub

	''' <summary>
	''' Load fully resets the view: it clears rows and columns, defines the three columns and filter
	''' column, fills AllItems and then rebuilds the visible rows from it.
	''' </summary>
	Public Sub Load(ByRef rzBuckets As BucketCollection)
		Items.Clear()
		Columns.Clear()

		Columns.Add("Bucket")
		Columns.Add("Description")
		Columns.Add("ID")

		SetFilterColumn("Bucket", "PM_Buckets")

		LoadList(rzBuckets)

		RebuildFromAllItems()
	End Sub

	''' <summary>
	''' AllItems is replaced, not appended to, so a Nothing collection leaves an empty list. The
	''' collection is read 1-based, from 1 to Count.
	''' </summary>
	Private Sub LoadList(ByRef rzBuckets As BucketCollection)
		Dim i As Integer
		Dim rzBucket As Bucket

		AllItems = New CimeraListViewItemCollection

		If rzBuckets IsNot Nothing Then
			For i = 1 To rzBuckets.Count
				rzBucket = rzBuckets.Item(i)
				AllItems.Add(BuildListViewItem(rzBucket), rzBucket.ObjectID)
			Next
		End If
	End Sub

	Private Function BuildListViewItem(ByRef rzBucket As Bucket) As ListViewItem
		Dim rzItem As CimeraListViewItem

		' The bucket name is the row text and the Tag keeps the bucket for later lookups. The
		' description is truncated to 50 characters, and the ID fills the third column.
		rzItem = New CimeraListViewItem(rzBucket.Name)
		rzItem.Tag = rzBucket
		rzItem.SubItemsAddTruncated(rzBucket.Description, 50)
		rzItem.SubItems.Add(rzBucket.ObjectID)

		Return CType(rzItem, ListViewItem)
	End Function

	Private Sub BucketListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SelectedIndexChanged
		Try
			Select Case SelectedItems.Count
				Case 0
					RaiseEvent NoBucketSelected()
				' A single selection raises OneBucketSelected and then BucketsSelected, so
				' listeners for several selections also hear about one.
				Case 1
					RaiseEvent OneBucketSelected()
					RaiseEvent BucketsSelected()
				Case Else
					RaiseEvent BucketsSelected()
			End Select
		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	Private Sub BucketListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
		Try

			RaiseEvent DoubleClickBucket()

		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' Rows match only when the Tag is the same Bucket instance, not merely an equal one. Other
	''' rows are left as they are, and only the first match is scrolled into view.
	''' </summary>
	Public Sub SelectBuckets(ByVal rzBuckets As BucketCollection)
		Dim blnEnsureVisible As Boolean
		Dim rzItem As ListViewItem

		If rzBuckets Is Nothing OrElse rzBuckets.Count = 0 Then Exit Sub

		blnEnsureVisible = False

		For Each rzItem In Items
			For Each rzBucket As Bucket In rzBuckets
				If CType(rzItem.Tag, Bucket) Is rzBucket Then
					rzItem.Selected = True

					If Not blnEnsureVisible Then
						rzItem.EnsureVisible()
						blnEnsureVisible = True
					End If
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' The Selected getters read SelectedItems, while the All getters read Items, the rows
	''' currently in the view.
	''' </summary>
	Public Function GetSelectedBucketIDs() As KeyList
		Dim rzBucketKeys As KeyList
		Dim rzItem As ListViewItem

		rzBucketKeys = New KeyList

		For Each rzItem In SelectedItems
			rzBucketKeys.Add(CType(rzItem.Tag, Bucket).ObjectID)
		Next

		Return rzBucketKeys
	End Function

	Public Function GetSelectedBuckets() As BucketCollection
		Dim rzBuckets As BucketCollection
		Dim rzItem As ListViewItem

		rzBuckets = New BucketCollection

		For Each rzItem In SelectedItems
			rzBuckets.Add(CType(rzItem.Tag, Bucket))
		Next

		Return rzBuckets
	End Function

	Public Function GetAllBucketIDs() As KeyList
		Dim rzBucketKeys As KeyList
		Dim rzItem As ListViewItem

		rzBucketKeys = New KeyList

		For Each rzItem In Items
			rzBucketKeys.Add(CType(rzItem.Tag, Bucket).ObjectID)
		Next

		Return rzBucketKeys
	End Function

	Public Function GetAllBuckets() As BucketCollection
		Dim rzBuckets As BucketCollection
		Dim rzItem As ListViewItem

		rzBuckets = New BucketCollection

		For Each rzItem In Items
			rzBuckets.Add(CType(rzItem.Tag, Bucket))
		Next

		Return rzBuckets
	End Function


    ''' <summary>
    ''' Notifications for non-bucket IDs are ignored, as are actions other than create, update and
    ''' delete. Create and update cast the affected object to Bucket and rebuild its row, while
    ''' delete needs only the ID.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Dim rzBucket As Bucket

        If CacheBase.IsBucket(rstrObjID) Then

            Select Case reAction
                Case ObjectAction.Create

                    rzBucket = CType(rzAffectedObject, Bucket)
                    AddItem(BuildListViewItem(rzBucket), rzBucket.ObjectID)

                Case ObjectAction.Update

                    rzBucket = CType(rzAffectedObject, Bucket)
                    UpdateItem(rzBucket.ObjectID, BuildListViewItem(rzBucket))

                Case ObjectAction.Delete

                    RemoveItem(rstrObjID)

            End Select

        End If

    End Sub

End Class
