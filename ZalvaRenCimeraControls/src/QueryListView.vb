' Shows only UserQuery items as list rows. Load rebuilds the columns, fills AllItems with one row
' per query keyed by ObjectID, and then calls RebuildFromAllItems. BuildListViewItem makes a row,
' and UpdateHandler reuses it for single create or update notifications, so rows made both ways
' have the same layout. A delete notification removes a row by its ID alone.
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Lists saved queries. Each row's Tag holds its UserQuery, and rows are keyed by ObjectID so that
''' UpdateHandler can add, replace or remove single rows.
''' </summary>
Public Class QueryListView
    Implements IUpdateHandler

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The columns are rebuilt here, and their order must match the order in which
    ''' BuildListViewItem adds the subitems. Dashboards and other publishable items are left out.
    ''' </summary>
    Public Sub Load(ByRef rzQueries As PublishableItemCollection)
        Me.Items.Clear()
        Me.Columns.Clear()
        Me.Columns.Add("Name")
        Me.Columns.Add("Type")
        Me.Columns.Add("Visibility")
        Me.Columns.Add("Owner")
        Me.Columns.Add("Shortcut Category")
        Me.Columns.Add("Description")
        Me.Columns.Add("ID")
        Me.SetFilterColumn("Name", "Query")
        Me.AllItems = New CimeraListViewItemCollection()
        ' A Nothing collection leaves the columns in place with no rows.
        If Not rzQueries Is Nothing Then
            For Each lzItem As PublishableItem In rzQueries
                If TypeOf lzItem Is UserQuery Then Me.AllItems.Add(BuildListViewItem(CType(lzItem, UserQuery)), lzItem.ObjectID)
            Next
        End If
        RebuildFromAllItems()
    End Sub

    Private Function BuildListViewItem(ByVal rzQuery As UserQuery) As ListViewItem
        Dim lzListViewItem As New ListViewItem(rzQuery.PublishingOptions.Name)
        ' Each of the three query types has its own label in the Type column.
        Select Case rzQuery.Type
            Case UserQuery.QueryType.cql : lzListViewItem.SubItems.Add("CQL")
            Case UserQuery.QueryType.querybuilder : lzListViewItem.SubItems.Add("Query Builder")
            Case UserQuery.QueryType.reportingdbsql : lzListViewItem.SubItems.Add("Reporting SQL")
        End Select
        ' Public queries are drawn in dark red so they stand out from private ones.
        If rzQuery.PublishingOptions.IsPublic Then
            lzListViewItem.SubItems.Add("Public")
            lzListViewItem.ForeColor = System.Drawing.Color.DarkRed
        Else
            lzListViewItem.SubItems.Add("Private")
        End If
        Dim lstrOwner As String = rzQuery.PublishingOptions.Owner
        ' The owner is shown by its cached display text when its ID is in the cache; otherwise the
        ' stored owner string is shown as it is.
        If CimeraGlobal.gzSession.Cache.Exists(lstrOwner) Then lstrOwner = CimeraGlobal.gzSession.Cache.ToString(lstrOwner)
        lzListViewItem.SubItems.Add(lstrOwner)
        lzListViewItem.SubItems.Add(rzQuery.PublishingOptions.ShortcutCategory)
        lzListViewItem.SubItems.Add(rzQuery.PublishingOptions.Description)
        lzListViewItem.SubItems.Add(rzQuery.ObjectID)
        ' The Tag keeps the query itself, so a selected row leads back to its UserQuery.
        lzListViewItem.Tag = rzQuery
        Return lzListViewItem
    End Function

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Select Case reAction
            Case ObjectAction.Create
                ' Create and Update notifications for objects that are not a UserQuery are
                ' ignored.
                If TypeOf rzAffectedObject Is UserQuery Then Me.AddItem(BuildListViewItem(CType(rzAffectedObject, UserQuery)), rstrObjID)
            Case ObjectAction.Update
                If TypeOf rzAffectedObject Is UserQuery Then Me.UpdateItem(rstrObjID, BuildListViewItem(CType(rzAffectedObject, UserQuery)))
            Case ObjectAction.Delete
                ' Delete does not check the object's type; any row with that ID is removed.
                RemoveItem(rstrObjID)
        End Select
    End Sub

End Class
