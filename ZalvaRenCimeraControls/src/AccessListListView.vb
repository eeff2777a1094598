' Shows the entries of a resource access profile's access list as rows with three columns: group
' or field, user or role, and access level. Load clears the columns and rows, fills AllItems from
' the profile and then rebuilds the visible rows from AllItems. After that, AddNewEntry and
' DeleteEntry change single rows, keyed by each entry's ToString text. Each row keeps its entry in
' Tag, which GetSelectedUsers reads back, and selection changes raise one of two events.
Imports ZalvaRen.Cimera.Common

Public Class AccessListListView

    Public Event AccessListEntrySelected()
    Public Event NoAccessListEntrySelected()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub Load(rzprofile As ResourceAccessProfile)
        Items.Clear()
        Columns.Clear()
        Columns.Add("Group")
        Columns.Add("User Or Role")
        Columns.Add("Access")
        SetFilterColumn("Group", "AccessList")
        LoadList(rzprofile)
        RebuildFromAllItems()
    End Sub

    Private Sub LoadList(ByVal rzProfile As ZalvaRen.Cimera.Common.ResourceAccessProfile)

        ' A new collection replaces any rows from an earlier Load, and a null profile or null
        ' access list leaves it empty.
        AllItems = New CimeraListViewItemCollection
        Dim rzALE As ResourceACLEntry
        If rzProfile IsNot Nothing _
        AndAlso rzProfile.AccessList IsNot Nothing Then
            For Each rzALE In rzProfile.AccessList
                ' The key is the entry's ToString text, the same key that DeleteEntry later
                ' removes by.
                AllItems.Add(BuildListViewItem(rzALE, rzProfile), rzALE.ToString)
            Next
        End If

    End Sub

    Private Function BuildListViewItem(ByRef rzALE As ZalvaRen.Cimera.Common.ResourceACLEntry,
                ByVal rzOwningProfile As ZalvaRen.Cimera.Common.ResourceAccessProfile) As System.Windows.Forms.ListViewItem
        Dim rlviNew As New System.Windows.Forms.ListViewItem
        Dim strGroup As String = ""
        Dim strUser As String = ""

        'Handle Group/Field
        If rzALE.GroupObjectID = "" Then
            strGroup = "*"
        Else
            ' The text before the first colon picks the label: "GRP" is shown as a cached group
            ' name, and any other prefix is treated as a field ID.
            Dim strPrefix As String = rzALE.GroupObjectID.Split(Chr(58))(0)
            Select Case strPrefix
                Case "GRP"
                    'Group
                    strGroup = "(Group) " & gzSession.Cache.ToString(rzALE.GroupObjectID)
                Case Else
                    'Field
                    strGroup = "(Field) " & ResolveFieldName(rzALE.GroupObjectID, rzOwningProfile)
            End Select
        End If
        rlviNew.Text = strGroup

        'Handle User/Role
        If rzALE.UserObjectID = "" Then
            strUser = "*"
        Else
            ' The prefix "USR" or "ROL" shows the cached user or role name, and any other prefix
            ' is treated as a field ID.
            Dim strPrefix As String = rzALE.UserObjectID.Split(Chr(58))(0)
            Select Case strPrefix
                Case "USR"
                    'User
                    strUser = "(User) " & gzSession.Cache.ToString(rzALE.UserObjectID)
                Case "ROL"
                    'Role
                    strUser = "(Role) " & gzSession.Cache.ToString(rzALE.UserObjectID)
                Case Else
                    'Field
                    strUser = "(Field) " & ResolveFieldName(rzALE.UserObjectID, rzOwningProfile)
            End Select
        End If
        rlviNew.SubItems.Add(strUser)

        'Handle Access Level
        rlviNew.SubItems.Add(rzALE.AccessLevel.GetDescription)
        ' The entry object itself is kept on the row so that GetSelectedUsers can return it.
        rlviNew.Tag = rzALE

        Return rlviNew
    End Function

    Private Function ResolveFieldName(rstrFieldID As String, ByVal rzOwningProfile As ZalvaRen.Cimera.Common.ResourceAccessProfile) As String
        ' When the profile's Class flag is set, the raw field ID is shown without any cache
        ' lookup.
        If rzOwningProfile.Class Then
            Return rstrFieldID
        End If
        If rstrFieldID.StartsWith("TYP:") Then
            'This is a base description
            Return gzSession.Cache.ToString(rstrFieldID)
        Else
            'Get the type and try that way.
            Dim strType As String = rzOwningProfile.ITEMSResourceMask.ItemTypeID
            ' If the profile's item type is not among the cached types, the raw field ID is shown
            ' instead.
            If Not gzSession.Cache.CITypes.Exists(strType) Then
                Return rstrFieldID
            Else
                ' The cache is asked for "type/field", and the trimmed text after the first slash
                ' is kept; for example, a cached "Server / Hostname" gives "Hostname".
                Return gzSession.Cache.ToString(strType & "/" & rstrFieldID).Split(Chr(47))(1).Trim
            End If
        End If
    End Function

    Public Sub AddNewEntry(ByVal rzALE As ZalvaRen.Cimera.Common.ResourceACLEntry,
            ByVal rzOwningProfile As ZalvaRen.Cimera.Common.ResourceAccessProfile)
        AddItem(BuildListViewItem(rzALE, rzOwningProfile), rzALE.ToString)
    End Sub

    Public Sub DeleteEntry(ByVal rzALE As ZalvaRen.Cimera.Common.ResourceACLEntry)
        ' This only finds the row when the entry's ToString matches the key used when it was
        ' added.
        RemoveItem(rzALE.ToString)
    End Sub

    Private Sub ListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged

        Try
            ' An empty selection raises NoAccessListEntrySelected. Any exception from a handler is
            ' shown in the error display instead of being passed on.
            If SelectedItems.Count = 0 Then
                RaiseEvent NoAccessListEntrySelected()
            Else
                RaiseEvent AccessListEntrySelected()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Public Function GetSelectedUsers() As ZalvaRen.Cimera.Common.Strings
        Dim rzStrings As New ZalvaRen.Cimera.Common.Strings

        For Each rlvi As System.Windows.Forms.ListViewItem In SelectedItems
            ' Each selected row adds its Tag, which BuildListViewItem set to that row's
            ' ResourceACLEntry.
            rzStrings.Add(rlvi.Tag)
        Next

        Return rzStrings

    End Function

End Class
