' Shows a collection of external data sources as single-select rows in a seven-column list view
' and keeps those rows current. Load resets the columns, builds every row into AllItems through
' LoadList and BuildListViewItem, and then rebuilds the visible list from AllItems. UpdateHandler
' reuses BuildListViewItem, so rows created or refreshed later have the same cells in the same
' order, keyed by each source's ObjectID. A change of selection raises one of two events,
' depending on whether any row is selected.
Option Explicit On
Imports ZalvaRen.Cimera.Common

Public Class ExternalDataSourceListView
    Implements IUpdateHandler

    Public Event DataSourceSelected()
    Public Event NoDataSourceSelected()

    Public Sub New()
        'This call is required by the Windows Form Designer
        MyBase.New()
        InitializeComponent()
        'Add any initialisation after the InitializeComponent() call.
        MultiSelect = False
    End Sub

    Public Sub Load(ByRef rzDataSources As ZalvaRen.Cimera.Common.ExternalDataSourceCollection)
        Items.Clear()
        Columns.Clear()
        ' The column order here must match the order in which BuildListViewItem appends cells, or
        ' values appear under the wrong headings.
        Columns.Add("Name")
        Columns.Add("Description")
        Columns.Add("Item Type")
        Columns.Add("Last Run (UTC)", ZalvaRen.Cimera.Controls.CimeraColumnHeader.ColumnFormat.eDateTime)
        Columns.Add("DS Type")
        Columns.Add("Connection String")
        Columns.Add("ID")
        SetFilterColumn("Name", "ExtDS")
        ' LoadList must run before RebuildFromAllItems, since the rebuild reads the AllItems
        ' collection that LoadList replaces.
        LoadList(rzDataSources)
        Me.RebuildFromAllItems()
    End Sub

    Private Sub LoadList(ByRef rzDataSources As ZalvaRen.Cimera.Common.ExternalDataSourceCollection)
        'Loads the item list with data from the RVL CI List.
        Dim rzListViewItem As ListViewItem
        Dim rzDataSource As ZalvaRen.Cimera.Common.ExternalDataSource
        Dim intIndex As Integer

        'Loop through the CI list, adding them to the listview list
        AllItems = New CimeraListViewItemCollection
        If Not rzDataSources Is Nothing Then
            ' The collection is read from index 1 to Count, so an empty collection adds no rows.
            For intIndex = 1 To rzDataSources.Count
                rzDataSource = rzDataSources.Item(intIndex)
                rzListViewItem = BuildListViewItem(rzDataSource)
                'Add the listview item to the list
                AllItems.Add(rzListViewItem, rzDataSource.ObjectID)
            Next
        End If
    End Sub

    Private Function BuildListViewItem(ByRef rzDataSource As ZalvaRen.Cimera.Common.ExternalDataSource) As System.Windows.Forms.ListViewItem
        Dim rzLVItem As ListViewItem
        rzLVItem = New ListViewItem(rzDataSource.Name)
        ' The Tag keeps the data source object itself with its row.
        rzLVItem.Tag = rzDataSource
        rzLVItem.SubItems.Add(rzDataSource.Description)
        ' The item type shows as the cached CI type's name when the cache holds that type, and as
        ' the raw item type value otherwise.
        If gzSession.Cache.CITypes.Exists(rzDataSource.ItemType) Then
            rzLVItem.SubItems.Add(gzSession.Cache.CITypes(rzDataSource.ItemType).Name)
        Else
            rzLVItem.SubItems.Add(rzDataSource.ItemType)
        End If
        ' The time is read as UTC and converted back to UTC, so it shows unshifted, matching the
        ' column heading.
        rzLVItem.SubItems.Add(New Common.CimeraDateTime(rzDataSource.LastSuccessfulRunUTC, Common.CimeraDateTime.TimeZoneMode.Utc).ToDateAndTime(Common.CimeraDateTime.TimeZoneMode.UTC).ToString())
        ' These three types get a display name in the DS Type cell. Any other type shows its
        ' raw type value, so the later cells stay in their columns.
        Select Case rzDataSource.Type
            Case ZalvaRen.Cimera.Common.ExternalDataSource.DataSourceType.ODBC
                rzLVItem.SubItems.Add("ODBC")
            Case ZalvaRen.Cimera.Common.ExternalDataSource.DataSourceType.OLEDB
                rzLVItem.SubItems.Add("OLE DB")
            Case ZalvaRen.Cimera.Common.ExternalDataSource.DataSourceType.SQLSERVER
                rzLVItem.SubItems.Add("SQL Server")
            Case Else
                rzLVItem.SubItems.Add(rzDataSource.Type.ToString())
        End Select
        rzLVItem.SubItems.Add(rzDataSource.ConnectionString)
        rzLVItem.SubItems.Add(rzDataSource.ObjectID)
        Return rzLVItem
    End Function
    Private Sub UserListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MyBase.SelectedIndexChanged
        Try
            Dim intCount As Integer = Me.SelectedItems.Count
            ' Exceptions are shown through the error display instead of being passed to the
            ' caller.
            If intCount = 0 Then
                RaiseEvent NoDataSourceSelected()
            Else
                RaiseEvent DataSourceSelected()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only IDs starting with EXT: are handled. Create and Update cast the affected object and
        ' rebuild its row, while Delete needs only the ID. Any other action matches no case and
        ' changes nothing.
        If rstrObjID.StartsWith("EXT:") Then
            Select Case reAction
                Case ObjectAction.Create
                    Dim rzDataSource As ZalvaRen.Cimera.Common.ExternalDataSource
                    rzDataSource = CType(rzAffectedObject, Common.ExternalDataSource)
                    AddItem(BuildListViewItem(rzDataSource), rzDataSource.ObjectID)
                Case ObjectAction.Update
                    Dim rzDataSource As ZalvaRen.Cimera.Common.ExternalDataSource
                    Dim rzLVItem As ListViewItem
                    rzDataSource = CType(rzAffectedObject, Common.ExternalDataSource)
                    rzLVItem = BuildListViewItem(rzDataSource)
                    UpdateItem(rzDataSource.ObjectID, rzLVItem)
                Case ObjectAction.Delete
                    RemoveItem(rstrObjID)
            End Select
        End If
    End Sub
End Class
