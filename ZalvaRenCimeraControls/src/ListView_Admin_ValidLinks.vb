' Shows validity-link rules in a list view, one row per rule, with a fixed set of fourteen
' columns. Load rebuilds the headers, fills AllItems through LoadList and BuildListViewItem keyed
' by each rule's ObjectID, then calls RebuildFromAllItems. Each row's Tag holds its ValidLink,
' which the getter methods read back. Selection changes and double clicks are passed on as events.
' UpdateHandler keeps single rows in step with create, update and delete notices.
Option Strict Off
Option Explicit On
Imports ZalvaRen.Cimera.Common

Partial Public Class ListView_Admin_ValidLinks
    Implements IUpdateHandler

#Region " EVENTS "
    Public Event ValidLinksSelected()
    Public Event OneValidLinkSelected()
    Public Event NoValidLinkSelected()
    Public Event DoubleClickValidLink()
#End Region

    ''' <summary>
    ''' With MultiSelect off, the user can select at most one row, so the selection getters normally
    ''' return zero or one entry.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        MultiSelect = False
    End Sub

#Region " PUBLIC METHODS "

    ''' <summary>
    ''' Clears items and columns first, so calling Load again does not duplicate headers. Headers
    ''' must stay in the same order as the cells added in BuildListViewItem, because cells are
    ''' matched to columns by position.
    ''' </summary>
    Public Sub Load(ByRef rzValidLinks As ValidLinkCollection)
        Items.Clear()
        Columns.Clear()
        Columns.Add("Valid Link")
        Columns.Add("Type")
        Columns.Add("Description")
        Columns.Add("Link")
        Columns.Add("Multiple Links")
        Columns.Add("InterType Object Type")
        Columns.Add("Matching Field")
        Columns.Add("1 Access Required")
        Columns.Add("1 List Links")
        Columns.Add("1 Min/Max")
        Columns.Add("2 Access Required")
        Columns.Add("2 List Links")
        Columns.Add("2 Min/Max")
        Columns.Add("ID")

        SetFilterColumn("Valid Link", "PM_ValidLinks")
        LoadList(rzValidLinks)
        RebuildFromAllItems()
    End Sub

    ''' <summary>
    ''' Always replaces AllItems with a new collection, so a Nothing argument leaves the list empty
    ''' rather than keeping old rows.
    ''' </summary>
    Private Sub LoadList(ByRef rzValidLinks As ValidLinkCollection)
        Dim rzValidLink As ValidLink
        Dim intCounter As Integer

        AllItems = New CimeraListViewItemCollection()
        If rzValidLinks IsNot Nothing Then
            ' The collection is indexed from 1 to Count, not from 0.
            For intCounter = 1 To rzValidLinks.Count
                rzValidLink = rzValidLinks(intCounter)
                AllItems.Add(BuildListViewItem(rzValidLink), rzValidLink.ObjectID)
            Next intCounter

        End If

    End Sub
    ''' <summary>
    ''' Builds fourteen cells: name, six detail cells, three for side 1, three for side 2, and the
    ''' ID. The Tag keeps the ValidLink so the getters can return it without a lookup.
    ''' </summary>
    Private Function BuildListViewItem(ByRef rzValidLink As ValidLink) As CimeraListViewItem
        Dim rzItem As New CimeraListViewItem(rzValidLink.Name)
        rzItem.Tag = rzValidLink
        rzItem.SubItems.Add(rzValidLink.Type.ToString)
        rzItem.SubItemsAddTruncated(rzValidLink.Description, 50)
        ' The link's display text comes from the session cache by LinkObjectID, not from the rule
        ' itself.
        Dim strLink As String = CimeraGlobal.gzSession.Cache.Links(rzValidLink.LinkObjectID).ToString
        rzItem.SubItems.Add(strLink)
        rzItem.SubItems.Add(rzValidLink.MultipleLinks.ToStringYesBlank)
        ' Removes every leading lowercase e from the enum name, so a value named eDocument shows
        ' as Document.
        rzItem.SubItems.Add(rzValidLink.InterTypeObjType.ToString.TrimStart("e"c))
        rzItem.SubItems.Add(rzValidLink.MatchingField)
        ' Every row needs exactly three cells here, blank or filled, so that later cells stay
        ' under their headers. Side 1 limits are left blank for SelfField rules.
        If rzValidLink.Part1 Is Nothing OrElse rzValidLink.Type = ValidLink.LinkType.SelfField Then
            rzItem.SubItems.Add("")
            rzItem.SubItems.Add("")
            rzItem.SubItems.Add("")
        Else
            rzItem.SubItems.Add(rzValidLink.Part1.AccessRequired.ToString)
            rzItem.SubItems.Add(rzValidLink.Part1.ListLink.ToStringYesBlank)
            ' Shown as "min / max", so limits of 0 and 5 appear as "0 / 5".
            rzItem.SubItems.Add(rzValidLink.Part1.MinLinks.ToString & " / " & rzValidLink.Part1.MaxLinks.ToString)
        End If
        ' Side 2 is filled only for InterType rules that have a Part2; every other rule gets three
        ' blank cells.
        If rzValidLink.Part2 Is Nothing OrElse rzValidLink.Type <> ValidLink.LinkType.InterType Then
            rzItem.SubItems.Add("")
            rzItem.SubItems.Add("")
            rzItem.SubItems.Add("")
        Else
            rzItem.SubItems.Add(rzValidLink.Part2.AccessRequired.ToString)
            rzItem.SubItems.Add(rzValidLink.Part2.ListLink.ToStringYesBlank)
            rzItem.SubItems.Add(rzValidLink.Part2.MinLinks.ToString & " / " & rzValidLink.Part2.MaxLinks.ToString)

        End If
        rzItem.SubItems.Add(rzValidLink.ObjectID)
        Return rzItem
    End Function
    Private Sub ValidLinkListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        Try

            ' A single selection raises OneValidLinkSelected and then ValidLinksSelected, so
            ' handlers of the general event also run for one row.
            Select Case SelectedItems.Count
                Case 0
                    RaiseEvent NoValidLinkSelected()
                Case 1
                    RaiseEvent OneValidLinkSelected()
                    RaiseEvent ValidLinksSelected()
                Case Else
                    RaiseEvent ValidLinksSelected()
            End Select

        Catch oEx As Exception
            ' Exceptions thrown by handlers of the raised events land here and are displayed
            ' instead of propagating.
            Form_ErrorDisplay.Display(CimeraError.CIM001(oEx))
        End Try
    End Sub

    Private Sub ValidLinkListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Try
            RaiseEvent DoubleClickValidLink()

        Catch oEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(oEx))
        End Try

    End Sub

    ''' <summary>
    ''' Fails with a cast error if any selected row's Tag is not a ValidLink.
    ''' </summary>
    Public Function GetSelectedValidLinkIDs() As Strings

        Dim rzIDs As New Strings
        Dim rzItem As ListViewItem

        For Each rzItem In SelectedItems
            rzIDs.Add(CType(rzItem.Tag, ValidLink).ObjectID)
        Next rzItem

        Return rzIDs
    End Function

    Public Function GetSelectedValidLinks() As ValidLinkCollection

        Dim rzValidLinks As New ValidLinkCollection
        Dim rzItem As ListViewItem

        For Each rzItem In SelectedItems
            rzValidLinks.Add(CType(rzItem.Tag, ValidLink))
        Next rzItem

        Return rzValidLinks
    End Function

    ''' <summary>
    ''' Reads Items, the rows currently shown, not AllItems.
    ''' </summary>
    Public Function GetAllValidLinkIDs() As KeyList

        Dim rzIDs As New KeyList
        Dim rzItem As ListViewItem

        For Each rzItem In Items
            rzIDs.Add(CType(rzItem.Tag, ValidLink).ObjectID)
        Next rzItem

        Return rzIDs
    End Function

    Public Function GetAllValidLinks() As ValidLinkCollection

        Dim rzValidLinks As New ValidLinkCollection
        Dim rzItem As ListViewItem

        For Each rzItem In Items
            rzValidLinks.Add(CType(rzItem.Tag, ValidLink))
        Next rzItem

        Return rzValidLinks
    End Function

#End Region

#Region " IUPDATEHANDLER "

    ''' <summary>
    ''' Ignores IDs that CacheBase.IsValidLink rejects and any action other than create, update or
    ''' delete. Create and Update rebuild the row from the affected object; Delete needs only the
    ''' ID.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Dim rzValidLink As ValidLink

        If CacheBase.IsValidLink(rstrObjID) Then

            'NOTE: work directly with the object cache instead of the database
            Select Case reAction
                Case ObjectAction.Create
                    rzValidLink = CType(rzAffectedObject, ValidLink)
                    AddItem(BuildListViewItem(rzValidLink), rzValidLink.ObjectID)
                Case ObjectAction.Update
                    rzValidLink = CType(rzAffectedObject, ValidLink)
                    UpdateItem(rzValidLink.ObjectID, BuildListViewItem(rzValidLink))
                Case ObjectAction.Delete
                    RemoveItem(rstrObjID)
            End Select

        End If

    End Sub

#End Region

End Class
