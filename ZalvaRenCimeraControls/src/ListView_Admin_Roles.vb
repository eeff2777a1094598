''' <summary>
''' Shows roles in a three-column list (name, description, ID) and keeps it in step with role
''' changes. Load resets the columns and fills AllItems from a RoleCollection, keyed by ObjectID,
''' before rebuilding the visible rows. Every row's Tag holds its Role, which the getter methods
''' cast back, so rows must be built through BuildListViewItem. UpdateHandler adds, replaces or
''' removes single rows by ObjectID as roles are created, updated or deleted, and selection changes
''' are reported through the three events.
''' </summary>
Public Class ListView_Admin_Roles
    Inherits CimeraListView
    Implements IUpdateHandler

#Region " Class Level Declarations "

#End Region

#Region " Public Events "

    ''' <summary>
    ''' Raised for any non-empty selection, after OneRoleSelected when exactly one row is selected.
    ''' </summary>
    Public Event RolesSelected()
    Public Event OneRoleSelected()
    ''' <summary>
    ''' Raised when the selection becomes empty.
    ''' </summary>
    Public Event NoRoleSelected()

#End Region

#Region " Constructors (Public) / Destructor "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        MultiSelect = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

    Public Sub Load(ByRef rzRoles As ZalvaRen.Cimera.Common.RoleCollection)

        Items.Clear()
        Columns.Clear()

        Columns.Add("Role")
        Columns.Add("Description")
        Columns.Add("ID")
        ' The filter is tied to the Role column, so columns must be added before this call.
        SetFilterColumn("Role", "PM_Role")

        Call LoadList(rzRoles)

        ' Rows are filled from AllItems, so LoadList must run first.
        RebuildFromAllItems()

    End Sub

    ''' <summary>
    ''' AllItems is replaced with a new collection, so earlier entries are dropped, and a Nothing
    ''' collection leaves the list empty.
    ''' </summary>
    Private Sub LoadList(ByRef rzRoles As ZalvaRen.Cimera.Common.RoleCollection)

        AllItems = New CimeraListViewItemCollection
        If rzRoles IsNot Nothing Then
            ' The loop runs from 1 to Count, so the RoleCollection is indexed from 1.
            For loopIndex As Integer = 1 To rzRoles.Count
                Dim lzRole As ZalvaRen.Cimera.Common.Role = rzRoles(loopIndex)
                AllItems.Add(BuildListViewItem(lzRole), lzRole.ObjectID)
            Next
        End If

    End Sub
    Private Function BuildListViewItem(ByRef rzRole As ZalvaRen.Cimera.Common.Role) As CimeraListViewItem

        ' Sub-items are added in column order: name first, then description, then ID.
        Dim lzLVI As New CimeraListViewItem(rzRole.Name)
        lzLVI.Tag = rzRole

        ' The description is passed with a limit of 50.
        Call lzLVI.SubItemsAddTruncated(rzRole.Description, 50)
        lzLVI.SubItems.Add(rzRole.ObjectID)

        Return lzLVI

    End Function

    Private Sub RoleListView_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Me.SelectedIndexChanged

        Try
            ' A count of 1 raises OneRoleSelected and then RolesSelected, so handlers for both run
            ' for a single selection.
            Select Case SelectedItems.Count
                Case 0
                    RaiseEvent NoRoleSelected()
                Case 1
                    RaiseEvent OneRoleSelected()
                    RaiseEvent RolesSelected()
                Case Else
                    RaiseEvent RolesSelected()
            End Select

        Catch ex As Exception

            ' Errors are shown to the user and go no further, so a failing event handler does not
            ' stop the list.
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
            Return

        End Try

    End Sub

    Public Function GetSelectedRoleIDs() As ZalvaRen.Cimera.Common.Strings

        Dim lstrIDs As New ZalvaRen.Cimera.Common.Strings

        For Each lzLVI As System.Windows.Forms.ListViewItem In SelectedItems
            lstrIDs.Add(DirectCast(lzLVI.Tag, ZalvaRen.Cimera.Common.Role).ObjectID)
        Next

        Return lstrIDs

    End Function

    Public Function GetSelectedRoles() As ZalvaRen.Cimera.Common.RoleCollection

        Dim lzItems As New ZalvaRen.Cimera.Common.RoleCollection

        For Each lzLVI As System.Windows.Forms.ListViewItem In SelectedItems
            lzItems.Add(DirectCast(lzLVI.Tag, ZalvaRen.Cimera.Common.Role))
        Next

        Return lzItems

    End Function

    Public Function GetAllRoleIDs() As ZalvaRen.Cimera.Common.KeyList

        Dim lstrIDs As New ZalvaRen.Cimera.Common.KeyList

        ' Walks Items, the rows now in the control, rather than AllItems.
        For Each lzLVI As System.Windows.Forms.ListViewItem In Items
            lstrIDs.Add(DirectCast(lzLVI.Tag, ZalvaRen.Cimera.Common.Role).ObjectID)
        Next

        Return lstrIDs

    End Function
    Public Function GetAllRoles() As ZalvaRen.Cimera.Common.RoleCollection

        Dim lzItems As New ZalvaRen.Cimera.Common.RoleCollection

        For Each lzLVI As System.Windows.Forms.ListViewItem In Items
            lzItems.Add(DirectCast(lzLVI.Tag, ZalvaRen.Cimera.Common.Role))
        Next

        Return lzItems

    End Function

    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) _
     Implements IUpdateHandler.UpdateHandler

        ' Notifications for objects that are not roles are ignored.
        If ZalvaRen.Cimera.Common.CacheBase.IsRole(rstrObjID) = False Then
            Return
        Else
            Select Case reAction
                Case Common.ObjectAction.Create
                    With DirectCast(rzAffectedObject, Common.Role)
                        ' The new row is keyed by the role's ObjectID, as LoadList keys it.
                        AddItem(BuildListViewItem(DirectCast(rzAffectedObject, Common.Role)), .ObjectID)
                    End With
                Case Common.ObjectAction.Update
                    With DirectCast(rzAffectedObject, Common.Role)
                        UpdateItem(.ObjectID, BuildListViewItem(DirectCast(rzAffectedObject, Common.Role)))
                    End With
                Case Common.ObjectAction.Delete
                    ' Delete uses only the ID argument, so the affected object is not read in this
                    ' case.
                    RemoveItem(rstrObjID)
            End Select
        End If

    End Sub


End Class
