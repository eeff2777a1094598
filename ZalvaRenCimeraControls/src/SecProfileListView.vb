' Shows resource access profiles in a filterable list view and keeps it in step with profile
' changes. Load rebuilds the columns, fills AllItems from the collection through
' BuildListViewItem, and then RebuildFromAllItems shows them. After that, UpdateHandler adds,
' replaces or removes single rows keyed by object ID. Selection changes raise ProfileSelected or
' NoProfileSelected, and GetSelectedUsers returns the object IDs of the selected rows.
Imports ZalvaRen.Cimera.Common

Public Class SecProfileListView
    Inherits CimeraListView
    Implements IUpdateHandler

    Public Event ProfileSelected()
    Public Event NoProfileSelected()

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Overloads Sub Load(ByRef rzProfiles As ResourceAccessProfileCollection)

        ' Clear the list
        Items.Clear()

        ' The five headers follow the order in which BuildListViewItem adds the item text and its
        ' four subitems, so change both together.
        Columns.Clear()
        Columns.Add("Class")
        Columns.Add("Resource Mask")
        Columns.Add("Default Access")
        Columns.Add("ID")
        Columns.Add("Resource Mask Resolved")

        ' The header text given here has to match the one added above.
        SetFilterColumn("Resource Mask", "ResMask")

        LoadList(rzProfiles)
        RebuildFromAllItems()

    End Sub

    Private Sub LoadList(ByRef rzProfiles As ResourceAccessProfileCollection)

        AllItems = New CimeraListViewItemCollection

        If rzProfiles Is Nothing = False Then
            ' The collection is read from index 1 up to Count; a Nothing collection leaves
            ' AllItems empty.
            For lngPos As Integer = 1 To rzProfiles.Count
                With rzProfiles(lngPos)
                    ' Each row is stored under the profile's ObjectID, the same key UpdateHandler
                    ' uses later to replace or remove it.
                    AllItems.Add(BuildListViewItem(rzProfiles(lngPos)), rzProfiles(lngPos).ObjectID)
                End With
            Next
        End If

    End Sub

    Private Function BuildListViewItem(ByRef rzProfile As ResourceAccessProfile) As ListViewItem

        BuildListViewItem = New ListViewItem(rzProfile.ClassName)
        With BuildListViewItem
            ' The profile itself goes in Tag, where GetSelectedUsers casts it back to read the ID.
            .Tag = rzProfile
            .SubItems.Add(rzProfile.ProfileName)
            .SubItems.Add(rzProfile.UACC.ToString)
            .SubItems.Add(rzProfile.ObjectID)
            ' The resolved mask is worked out against the shared session cache held in
            ' CimeraGlobal.gzSession.
            .SubItems.Add(rzProfile.ProfileNameResolved(CimeraGlobal.gzSession.Cache))
        End With

    End Function

    Private Sub UserListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SelectedIndexChanged

        Try

            ' NoProfileSelected fires when the selection becomes empty; ProfileSelected fires for
            ' one or more selected rows.
            Select Case SelectedItems.Count
                Case 0
                    RaiseEvent NoProfileSelected()
                Case Else
                    RaiseEvent ProfileSelected()
            End Select

        Catch Ex As Exception

            ' Display Error
            Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))

        End Try

    End Sub

    Public Function GetSelectedUsers() As ZalvaRen.Cimera.Common.Strings

        GetSelectedUsers = New Common.Strings

        For Each rzItem As ListViewItem In SelectedItems
            ' Collects the ObjectID of each selected row's profile, in the order SelectedItems
            ' gives.
            GetSelectedUsers.Add(CType(rzItem.Tag, ResourceAccessProfile).ObjectID)
        Next

    End Function

    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' Only IDs starting with "PRO:" are handled; notifications for any other object are
        ' ignored.
        If rstrObjID.StartsWith("PRO:") = True Then

            Select Case reAction

                Case Common.ObjectAction.Create
                    Dim zProfile As ResourceAccessProfile = CType(rzAffectedObject, ResourceAccessProfile)
                    ' Create adds a new row keyed by ObjectID, Update rebuilds the row and
                    ' replaces the one under the same ID, and Delete uses only the ID, so the
                    ' affected object is not read.
                    AddItem(BuildListViewItem(zProfile), zProfile.ObjectID)

                Case Common.ObjectAction.UPDATE
                    Dim zProfile As ResourceAccessProfile = CType(rzAffectedObject, ResourceAccessProfile)
                    UpdateItem(zProfile.ObjectID, BuildListViewItem(zProfile))

                Case Common.ObjectAction.DELETE
                    RemoveItem(rstrObjID)

            End Select

        End If

    End Sub

End Class
