' Shows a collection of users as rows in a list view and reports the selection count to the
' hosting form through three events. Load rebuilds the columns, fills AllItems through LoadList
' and BuildListViewItem, then redraws from AllItems. Each row keeps its User in Tag, which
' GetSelectedUserIDs and GetSelectedUsers read back. UpdateHandler keeps rows in step with users
' that are created, changed or deleted, keyed by ObjectID.
Option Explicit On
Option Strict On
Option Infer On

Imports ZalvaRen.Cimera.Common

Public Class ListView_Admin_Users
    Implements IUpdateHandler


#Region "Events"

    Public Event UsersSelected() 'r: Raised when one or more users selected
    Public Event OneUserSelected() 'r: Raised when ONLY one user selected
    Public Event NoUserSelected() 'r: Raised when no users selected.

#End Region

    Public Sub New()
        InitializeComponent()
        ' With single selection set here, SelectedIndexChanged normally sees a count of 0 or 1.
        MyBase.MultiSelect = False
    End Sub

#Region "Private Methods"

    Public Overloads Sub Load(ByRef rzUsers As UserCollection)
        Items.Clear()
        ' The columns must stay in the same order as the sub-items built in BuildListViewItem: the
        ' row text fills Userid, and the seven sub-items fill the rest.
        Columns.Clear()
        Columns.Add("Userid")
        Columns.Add("Full name")
        Columns.Add("Name full")
        Columns.Add("Email address")
        Columns.Add("Access Level")
        Columns.Add("Administrator")
        Columns.Add("Enabled")
        Columns.Add("ID")

        Call LoadList(rzUsers)
        Call RebuildFromAllItems()

        ' Nothing is selected after a reload, so listeners are told to reset.
        RaiseEvent NoUserSelected()

    End Sub

    Private Sub LoadList(ByRef rzUsers As UserCollection)
        Dim rzListViewItem As System.Windows.Forms.ListViewItem
        ' A fresh collection on each call means that a Nothing input leaves an empty list rather
        ' than the previous rows.
        AllItems = New CimeraListViewItemCollection

        If rzUsers Is Nothing = False Then
            ' The collection is indexed from 1 to Count.
            For llngIndex As Integer = 1 To rzUsers.Count
                Dim lzUser As User = rzUsers(llngIndex)
                rzListViewItem = BuildListViewItem(lzUser)
                AllItems.Add(rzListViewItem, lzUser.ObjectID)
            Next
        End If
    End Sub
    Private Function BuildListViewItem(ByRef rzUser As User) As System.Windows.Forms.ListViewItem
        Dim lzLVI As New CimeraListViewItem(rzUser.Userid)

        lzLVI.Tag = rzUser

        lzLVI.SubItems.Add(rzUser.FirstName & " " & rzUser.Surname)
        ' The same name in surname-first order; for example, first name Ann and surname Lee give
        ' "Ann Lee" in the previous column and "Lee Ann" here.
        lzLVI.SubItems.Add(rzUser.Surname & " " & rzUser.FirstName)
        lzLVI.SubItemsAddTruncated(rzUser.EmailAddress, 40)

        lzLVI.SubItems.Add(rzUser.AccessLevel.ToString())
        ' Only NoAccess and ReadOnly change the colour, and the disabled check below runs
        ' afterwards and wins, so a disabled ReadOnly user shows dark grey rather than blue.
        Select Case rzUser.AccessLevel
            Case User.eAccessLevel.NoAccess
                lzLVI.ForeColor = Color.Purple
            Case User.eAccessLevel.ReadOnly
                lzLVI.ForeColor = Color.Blue
        End Select
        lzLVI.SubItems.Add(rzUser.IsAdministrator.ToStringYesBlank)
        lzLVI.SubItems.Add(rzUser.IsEnabled.ToStringYesBlank)
        If rzUser.IsEnabled = False Then
            lzLVI.ForeColor = Color.DarkGray
        End If
        lzLVI.SubItems.Add(rzUser.ObjectID)

        Return lzLVI
    End Function

    Private Sub UserListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        Try
            Select Case SelectedItems.Count
                Case 0
                    RaiseEvent NoUserSelected()
                Case 1
                    ' A single selection raises both events, OneUserSelected first.
                    RaiseEvent OneUserSelected()
                    RaiseEvent UsersSelected()
                Case Else
                    RaiseEvent UsersSelected()
            End Select
        Catch ex As Exception
            ' Exceptions thrown by event listeners are shown to the user rather than passed up.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


#End Region

#Region "Public Methods"

    Public Function GetSelectedUserIDs() As Strings
        Dim rzSelectedUserIDs As New Strings
        Dim rzListViewItem As System.Windows.Forms.ListViewItem

        For Each rzListViewItem In SelectedItems
            ' Relies on every row's Tag being a User, as BuildListViewItem sets it.
            rzSelectedUserIDs.Add(CType(rzListViewItem.Tag, User).ObjectID)
        Next rzListViewItem

        Return rzSelectedUserIDs
    End Function
    Public Function GetSelectedUsers() As UserCollection
        Dim rzSelectedUsers As New UserCollection
        Dim rzListViewItem As System.Windows.Forms.ListViewItem

        For Each rzListViewItem In SelectedItems
            rzSelectedUsers.Add(CType(rzListViewItem.Tag, User))
        Next rzListViewItem

        Return rzSelectedUsers
    End Function

#End Region


    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' Only IDs recognised as users are handled; other notifications are ignored, as are
        ' actions other than Create, Update and Delete.
        If CacheBase.IsUser(rstrObjID) = True Then

            Select Case reAction
                Case ObjectAction.Create
                    With CType(rzAffectedObject, User)
                        AddItem(BuildListViewItem(CType(CType(rzAffectedObject, User), User)), .ObjectID)
                    End With

                Case ObjectAction.Update
                    With CType(rzAffectedObject, User)
                        ' 1. Update the row in my listview
                        UpdateItem(.ObjectID, BuildListViewItem(CType(rzAffectedObject, User)))
                    End With

                Case ObjectAction.Delete
                    ' Delete works from the passed ID alone, without reading the affected object.
                    RemoveItem(rstrObjID)

            End Select
        End If

    End Sub
End Class
