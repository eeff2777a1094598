' Lists valid link keys in a list view, resolving each key through the session cache to its valid
' link and link for display. Load stores the keys to show and to exclude, rebuilds the columns,
' and fills AllItems with every key that is not excluded, then redraws. Selection counts and
' double-clicks are passed to the hosting form as events. Each row's Tag holds the key string
' itself, which GetSelectedValidLinkKeys returns.
Option Explicit On
Option Strict On
Option Infer On


Imports ZalvaRen.Cimera.Common

Public Class ListView_Admin_ValidLinkKeys
    Implements IUpdateHandler

#Region "Events"

    Public Event ValidLinksSelected() 'r: Raised when one or more ValidLinks selected
    Public Event OneValidLinkSelected() 'r: Raised when ONLY one ValidLink selected
    Public Event NoValidLinkSelected() 'r: Raised when no ValidLink selected.
    Public Event DoubleClickValidLink()


#End Region

    Public Sub New()
        InitializeComponent()
        MyBase.MultiSelect = False
    End Sub


#Region "Private member Data"
    Private mzValidLinkKeysToDisplay As KeyList
    ''' <summary>
    ''' Never Nothing after Load, so the Contains check in BuildListViewItem_AddItem runs without a
    ''' guard.
    ''' </summary>
    Private mzValidLinkKeysToExclude As KeyList
#End Region

#Region "Private Methods"

    Public Overloads Sub Load(ByVal rzValidLinkKeysToDisplay As KeyList,
                              ByVal rzValidLinkKeysToExclude As KeyList)

        mzValidLinkKeysToDisplay = rzValidLinkKeysToDisplay

        ' Passing Nothing for the exclusion list means nothing is excluded.
        If rzValidLinkKeysToExclude Is Nothing = True Then
            mzValidLinkKeysToExclude = New KeyList
        Else
            mzValidLinkKeysToExclude = rzValidLinkKeysToExclude
        End If

        Items.Clear()
        Columns.Clear()
        Columns.Add("Valid Link")
        Columns.Add("Direction")
        Columns.Add("Type")
        Columns.Add("Description")
        Columns.Add("Link")
        Columns.Add("MultipleLinks")
        Columns.Add("InterType Object Type")
        Columns.Add("Matching Field")
        ' Nine columns, matching the row text plus the eight sub-items from BuildListViewItem, in
        ' this order.
        Columns.Add("ID")

        SetFilterColumn("Valid Link", "PM_ValidLinkKeys")

        Call LoadList(rzValidLinkKeysToDisplay)

        Call RebuildFromAllItems()

    End Sub

    Private Sub LoadList(ByVal rzValidLinkKeys As KeyList)

        AllItems = New CimeraListViewItemCollection

        If rzValidLinkKeys Is Nothing = False Then
            For Each rstrValidLink As String In rzValidLinkKeys
                BuildListViewItem_AddItem(rstrValidLink)
            Next
        End If

    End Sub

    Private Sub BuildListViewItem_AddItem(ByVal rstrValidLinkKey As String)
        ' Excluded keys are skipped, and the rest go into AllItems keyed by the key string, so a
        ' key present in both lists is not shown.
        If mzValidLinkKeysToExclude.Contains(rstrValidLinkKey) = False Then
            AllItems.Add(BuildListViewItem(rstrValidLinkKey), rstrValidLinkKey)
        End If
    End Sub


    Private Function BuildListViewItem(ByVal rstrValidLinkKey As String) As CimeraListViewItem

        ' The key string is parsed to get the Id used for the cache lookup and the Direction
        ' column; Direction comes from the key, not from the cached valid link.
        Dim lzValidLinkKey As New ValidLinkKey(rstrValidLinkKey)
        Dim rzValidLink As ValidLink = CimeraGlobal.gzSession.Cache.ValidLinks(lzValidLinkKey.Id)
        Dim lzLVI As New CimeraListViewItem(rzValidLink.Name) With {
            .Tag = rstrValidLinkKey
        }
        lzLVI.SubItems.Add(lzValidLinkKey.Direction.ToString)
        lzLVI.SubItems.Add(rzValidLink.Type.ToString)
        ' Long descriptions are cut to 50 characters so the column stays narrow.
        lzLVI.SubItemsAddTruncated(rzValidLink.Description, 50)

        ' The Link column shows the cached link's ToString, found by the valid link's
        ' LinkObjectID.
        Dim lstrLinkName As String = CimeraGlobal.gzSession.Cache.Links(rzValidLink.LinkObjectID).ToString

        lzLVI.SubItems.Add(lstrLinkName)
        lzLVI.SubItems.Add(rzValidLink.MultipleLinks.ToStringYesBlank)
        lzLVI.SubItems.Add(rzValidLink.InterTypeObjType.ToString)
        lzLVI.SubItems.Add(rzValidLink.MatchingField)
        lzLVI.SubItems.Add(rzValidLink.ObjectID)

        Return lzLVI
    End Function


    Private Sub ValidLinkListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        Try
            Select Case SelectedItems.Count
                Case 0
                    RaiseEvent NoValidLinkSelected()
                Case 1
                    ' A single selection raises both events, OneValidLinkSelected first.
                    RaiseEvent OneValidLinkSelected()
                    RaiseEvent ValidLinksSelected()
                Case Else
                    RaiseEvent ValidLinksSelected()
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub ValidLinkListView_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Try
            ' Exceptions thrown by the listener are caught below and shown to the user rather than
            ' passed up.
            RaiseEvent DoubleClickValidLink()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region

#Region "Public Methods"
    Public Function GetSelectedValidLinkKeys() As KeyList
        Dim rzSelectedValidLinks As New KeyList
        Dim rzListViewItem As System.Windows.Forms.ListViewItem

        For Each rzListViewItem In SelectedItems
            ' The cast to String holds because BuildListViewItem always sets Tag to the key
            ' string.
            rzSelectedValidLinks.Add(CType(rzListViewItem.Tag, String))
        Next rzListViewItem

        Return rzSelectedValidLinks
    End Function
#End Region

    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

    End Sub
End Class
