' Shows statuses in an admin list view with seven columns, keeps its rows in step with create,
' update and delete notifications, and turns selection changes into events. Load resets the
' columns, fills AllItems through LoadList and BuildListViewItem, and then rebuilds the control's
' rows from them. Each row's Tag holds its Common.Status, which the selection and retrieval
' methods cast back. The status ObjectID is the row key used by AddItem, UpdateItem and
' RemoveItem. UpdateHandler reuses BuildListViewItem, so created and updated rows have the same
' layout as loaded ones.
Imports ZalvaRen.Cimera.Common

Public Class ListView_Admin_Statuses
    Inherits CimeraListView
    Implements IUpdateHandler

    Public Event StatusesSelected()
    Public Event OneStatusSelected()
    Public Event NoStatusesSelected()
    Public Event DoubleClickStatus()
	
	Public Sub New()
        MyBase.New

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyBase.MultiSelect = False

    End Sub

    Public Sub Load (ByRef rzStatuses As Common.StatusCollection)

        ' Clearing Items and Columns first lets Load be called again to replace the whole list.
        ' The column order here must match the sub-item order in BuildListViewItem.
        MyBase.Items.Clear
        MyBase.Columns.Clear()
        MyBase.Columns.Add ("Status")
        MyBase.Columns.Add ("Description")
        MyBase.Columns.Add ("Workflow")
        MyBase.Columns.Add ("Final")
        MyBase.Columns.Add ("Static")
        MyBase.Columns.Add ("Change Agent")
        MyBase.Columns.Add ("ID")


        SetFilterColumn("Status", "PM_Status")

        Me.LoadList (rzStatuses)

        ' LoadList filled only AllItems, and the control's Items were cleared above, so the rows
        ' are rebuilt from AllItems here.
        MyBase.RebuildFromAllItems()

    End Sub

    '=========================================================================
    ' LoadList
    '=========================================================================
    Private Sub LoadList (ByRef rzStatuses As Common.StatusCollection)

        ' Initialize ListViewItemCollection
        MyBase.AllItems = New CimeraListViewItemCollection

        ' A Nothing collection leaves AllItems as a new, empty collection.
        If Not rzStatuses Is Nothing Then
            Dim lintCounter As Integer
            ' The collection is read with 1-based indexes from 1 to Count; with a Count of 0 the
            ' loop body never runs.
            For lintCounter = 1 To rzStatuses.Count Step 1

                Dim lzStatus As Common.Status
                lzStatus = rzStatuses.Item (lintCounter)

                ' Each row is stored under its status ObjectID, the same key UpdateHandler later
                ' uses to replace or remove it.
                MyBase.AllItems.Add(BuildListViewItem(lzStatus), lzStatus.ObjectID)
            Next
        End If

    End Sub

    '===========================================================================================================
    ' Handlers
    ' No-one knows about the contents of these because only the implementer of the Interface knows how to
    ' put and item in the list - that's the job of BuildListViewItem
    '===========================================================================================================
    Private Function BuildListViewItem(ByRef rzStatus As Common.Status) As CimeraListViewItem

        ' The status object itself goes into Tag, so later casts return the very instance passed
        ' in here.
        Dim lzListViewItem As New CimeraListViewItem(rzStatus.Name) With {.Tag = rzStatus}

        ' Sub-items follow the column order set in Load. The description is cut to 50 characters,
        ' and the four flags are shown through ToStringYesBlank.
        lzListViewItem.SubItemsAddTruncated(rzStatus.Description, 50)
        lzListViewItem.SubItems.Add(rzStatus.IsWorkFlow.ToStringYesBlank)
        lzListViewItem.SubItems.Add(rzStatus.IsFinal.ToStringYesBlank)
        lzListViewItem.SubItems.Add(rzStatus.IsStatic.ToStringYesBlank)
        lzListViewItem.SubItems.Add(rzStatus.IsChange.ToStringYesBlank)
        lzListViewItem.SubItems.Add(rzStatus.ObjectID)

        Return lzListViewItem

    End Function


    Private Sub StatusListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        ' Handlers of these events run inside this Try, so an exception they throw is shown
        ' through Form_ErrorDisplay and does not leave this handler.
        Try

            Dim lintListCount As Integer = MyBase.SelectedItems.Count
            Select Case lintListCount
                Case 0
                    RaiseEvent NoStatusesSelected()
                ' A single selection raises both OneStatusSelected and StatusesSelected, so a
                ' listener of StatusesSelected hears about every non-empty selection.
                Case 1
                    RaiseEvent OneStatusSelected()
                    RaiseEvent StatusesSelected()
                Case Else
                    RaiseEvent StatusesSelected()
            End Select

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub StatusListView_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Try
            RaiseEvent DoubleClickStatus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub SelectStatuses(rzStatuses As Common.StatusCollection)

        If Not rzStatuses Is Nothing Then
            ' Count is used as a Boolean here, so any non-zero count goes on.
            If rzStatuses.Count Then

                Dim lzStatus As Common.Status
                Dim lzListViewItem As ListViewItem
                Dim lblnFirst As Boolean = False

                For Each lzListViewItem In MyBase.Items
                    For Each lzStatus In rzStatuses
                        ' Rows match by object identity with Is, not by ObjectID, so only the same
                        ' Status instances that were loaded get selected; an equal copy does not
                        ' match.
                        If DirectCast(lzListViewItem.Tag, Common.Status) Is lzStatus Then
                            lzListViewItem.Selected = True
                            ' Only the first matching row in list order is scrolled into view.
                            If Not lblnFirst Then
                                lzListViewItem.EnsureVisible()
                                lblnFirst = True
                            End If
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The IDs come from the Tag of each row in the control's SelectedItems.
    ''' </summary>
    Public Function GetSelectedStatusIDs() As Common.Strings

        Dim lzIDs As New Common.Strings()

        For Each lzListViewItem As ListViewItem In MyBase.SelectedItems
            Dim lzStatus As Common.Status = DirectCast(lzListViewItem.Tag, Common.Status)
            lzIDs.Add(lzStatus.ObjectID)
        Next

        Return lzIDs
    End Function

    Public Function GetSelectedStatuses() As Common.StatusCollection

        Dim lzStatuses As New Common.StatusCollection()

        For Each lzListViewItem As ListViewItem In MyBase.SelectedItems
            Dim lzStatus As Common.Status = DirectCast(lzListViewItem.Tag, Common.Status)
            lzStatuses.Add (lzStatus)
        Next

        Return lzStatuses
    End Function

    Public Function GetAllStatusIDs() As Common.KeyList

        Dim lzIDs As New Common.KeyList()

        ' These read MyBase.Items, the rows currently in the control, not AllItems.
        For Each lzListViewItem As ListViewItem In MyBase.Items
            Dim lzStatus As Common.Status = DirectCast(lzListViewItem.Tag, Common.Status)
            lzIDs.Add(lzStatus.ObjectID)
        Next

        Return lzIDs
    End Function

    Public Function GetAllStatuss() As Common.StatusCollection

        Dim lzStatuss As New Common.StatusCollection()

        For Each lzListViewItem As ListViewItem In MyBase.Items
            Dim lzStatus As Common.Status = DirectCast(lzListViewItem.Tag, Common.Status)
            lzStatuss.Add(lzStatus)
        Next

        Return lzStatuss
    End Function



    Public Sub UpdateHandler(reAction As Common.ObjectAction, rstrObjID As String, rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' Notifications whose ID is not a status ID are ignored entirely, without calling
        ' BeginUpdate.
        If Common.CacheBase.IsStatus(rstrObjID) Then

            ' BeginUpdate and EndUpdate bracket the change. Every action, including values with no
            ' Case, reaches EndUpdate.
            MyBase.BeginUpdate()

            Select Case reAction
                Case Common.ObjectAction.Create
                    ' For Create and Update the affected object must be a Common.Status, and its
                    ' ObjectID is the row key.
                    Dim lzStatus As Common.Status = DirectCast(rzAffectedObject, Common.Status)

                    MyBase.AddItem(Me.BuildListViewItem(lzStatus), lzStatus.ObjectID)

                Case Common.ObjectAction.Update
                    Dim lzStatus As Common.Status = DirectCast(rzAffectedObject, Common.Status)

                    MyBase.UpdateItem(lzStatus.ObjectID, Me.BuildListViewItem(lzStatus))

                Case Common.ObjectAction.Delete
                    ' Delete uses only the passed ID, so rzAffectedObject is not read for this
                    ' action.
                    MyBase.RemoveItem(rstrObjID)

            End Select


            MyBase.EndUpdate()

        End If
    End Sub

End Class
