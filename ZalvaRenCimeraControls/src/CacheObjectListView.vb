' Single-selection list view of cache objects that keeps all loaded rows in AllItems, keyed by
' ObjectID. Load resets the columns, fills AllItems and then displays the rows through
' RebuildFromAllItems. Each row's Tag holds its CacheObject, which the selection handler reads to
' raise CacheObjectSelected or NoCacheObjectSelected. UpdateHandler keeps the rows in step with
' created, updated and deleted objects through AddItem, UpdateItem and RemoveItem, using the same
' ObjectID key.
Imports ZalvaRen.Cimera.Common
Partial Public Class CacheObjectListView
    Inherits CimeraListView
    Implements IUpdateHandler

#Region "Events"
    Public Event CacheObjectSelected(ByRef rzSelectedCacheObject As CacheObject)
    Public Event NoCacheObjectSelected()
#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Allow only single selection
        Me.MultiSelect = False
    End Sub
#End Region

#Region "Initialisation"
    ''' <summary>
    ''' The columns must exist before SetFilterColumn names "Name", and AllItems must be filled
    ''' before RebuildFromAllItems displays it.
    ''' </summary>
    Public Overloads Sub Load(ByRef rzCacheObjects As CacheObjectCollection)

        'Clear items and columns
        Me.Items.Clear()
        Me.Columns.Clear()

        'Add Columns
        Me.Columns.Add("Name")
        Me.Columns.Add("Object ID")

        'Set filter columns
        Me.SetFilterColumn("Name", "")

        LoadList(rzCacheObjects)
        Me.RebuildFromAllItems()
    End Sub
    ''' <summary>
    ''' A Nothing collection leaves AllItems as a new, empty collection, so no rows are shown.
    ''' </summary>
    Private Sub LoadList(ByRef rzCacheObjects As CacheObjectCollection)

        'Destroy existing allitems
        Me.AllItems = New CimeraListViewItemCollection

        'Populate allitems
        If Not rzCacheObjects Is Nothing Then
            For Each oCacheObject As CacheObject In rzCacheObjects
                Me.AllItems.Add(Me.BuildListViewItem(oCacheObject), oCacheObject.ObjectID)
            Next
        End If
    End Sub
    ''' <summary>
    ''' The first column shows the object's ToString and the Object ID subitem shows its ObjectID.
    ''' </summary>
    Private Function BuildListViewItem(ByRef rzCacheObject As CacheObject) As ListViewItem
        Dim oListViewItem As ListViewItem
        oListViewItem = New ListViewItem(rzCacheObject.ToString)
        oListViewItem.Tag = rzCacheObject
        oListViewItem.SubItems.Add(rzCacheObject.ObjectID)
        Return oListViewItem
    End Function
#End Region

#Region "Events"
    Private Sub ListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        Dim oItems As ListView.SelectedListViewItemCollection

        Try

            oItems = Me.SelectedItems

            ' MultiSelect is off, so counts above one are not expected, and nothing is raised for
            ' them.
            Select Case oItems.Count
                Case 0 '- No item Selected
                    RaiseEvent NoCacheObjectSelected()
                Case 1 '- Single Item Selected
                    RaiseEvent CacheObjectSelected(CType(oItems(0).Tag, CacheObject))
            End Select

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region

#Region "IUpdateHandler"
    ''' <summary>
    ''' Create and Update cast the affected object to CacheObject, so another type fails the cast.
    ''' Delete uses only rstrObjID.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction,
                             ByVal rstrObjID As String,
                             ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Dim oCacheObject As CacheObject

        Select Case reAction
            Case ObjectAction.Create
                oCacheObject = CType(rzAffectedObject, CacheObject)
                Me.AddItem(BuildListViewItem(oCacheObject), oCacheObject.ObjectID)
            Case ObjectAction.Update
                oCacheObject = CType(rzAffectedObject, CacheObject)
                Me.UpdateItem(oCacheObject.ObjectID, BuildListViewItem(oCacheObject))
            Case ObjectAction.Delete
                Me.RemoveItem(rstrObjID)
        End Select
    End Sub
#End Region

End Class
