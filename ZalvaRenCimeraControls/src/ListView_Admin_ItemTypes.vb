Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTree
Imports ZalvaRen.Cimera.Common

'''--------------------------------------------------------------------------------------------
''' <summary>
'''   List view to display the item types
''' </summary>
''' <remarks></remarks>
'''--------------------------------------------------------------------------------------------
Public Class ListView_Admin_ItemTypes
  Implements IUpdateHandler

  ''' <summary>
  ''' OneItemTypeSelected is raised before ItemTypesSelected when exactly one row is selected, so
  ''' handlers of both run in that order.
  ''' </summary>
  Public Event ItemTypesSelected() 'Send a message when item types are selected

  Public Event NoItemTypeSelected() 'Send a message when no item type is selected

  Public Event OneItemTypeSelected() 'Send a message when one item type is selected

  Public Event DoubleClickItemType()

  Public Sub New()

    'NOTE: This call is required by the Windows Form Designer.
    InitializeComponent()
    ' Single selection in the list, though the selection handler still copes with more than one
    ' selected row.
    MultiSelect = False
  End Sub

#Region " ItemTypes Listview Setup and Support "
  ''' <summary>
  ''' Copies the item types into a collection and loads them.
  ''' </summary>
  ''' <param name="rzItemTypes">input item types.</param>
  Public Overloads Sub Load(ByRef rzItemTypes As ItemTypes)
    Dim loItemTypes As New ItemTypeCollection

    ' ItemTypes is read from index 1 to Count; an empty set still goes on to load an empty list.
    For liInd As Integer = 1 To rzItemTypes.Count
      loItemTypes.Add(rzItemTypes(liInd))
    Next

    Load(loItemTypes)
  End Sub
  Public Overloads Sub Load(ByRef rzItemTypeCol As ItemTypeCollection)
    ' Black is the default colour for rows loaded this way.
    Load(rzItemTypeCol, Color.Black)
  End Sub

  ''' <summary>
  ''' Shows the column area and all of the headers 
  ''' Resets All Items
  ''' </summary>
  ''' <param name="rzItemTypeCol">Collection of Item Type.</param>
  ''' <param name="rzColor">Color to appear.</param>
  ''' <remarks></remarks>
  Public Overloads Sub Load(ByRef rzItemTypeCol As ItemTypeCollection, ByVal rzColor As Color)

    SuspendLayout()

    ' AllItems is replaced before LoadAdd appends to it, so Load replaces the contents while
    ' LoadAdd adds to them.
    AllItems = New CimeraListViewItemCollection

    Items.Clear()
    Columns.Clear()

    ' Column order must match the order BuildListViewItem adds subitems; adding or moving a column
    ' here needs the same change there.
    Columns.Add("Item Type")
    Columns.Add("Description")
    Columns.Add("Lifecycle")
    Columns.Add("Item Colouring")
    Columns.Add("Category")
    Columns.Add("Versionable")
    Columns.Add("File")
    Columns.Add("Change Agent")
    Columns.Add("Allow Listing")
    Columns.Add("Auto-name Prefix")
    Columns.Add("Uniqueness")
    Columns.Add("Item Object Spec")
    Columns.Add("Version Object Spec")
    Columns.Add("Reason Item Types")
    Columns.Add("ID")

    ' Refers to the "Item Type" header by its text, so renaming that column needs this changed
    ' too.
    SetFilterColumn("Item Type", "PM_ItemType")

    LoadAdd(rzItemTypeCol, rzColor)
    ResumeLayout()
  End Sub

  ''' <summary>
  ''' Add some more item types
  ''' </summary>
  ''' <param name="rzItemTypeCol"></param>
  ''' <param name="rzColor"></param>
  ''' <remarks></remarks>
  Public Sub LoadAdd(ByRef rzItemTypeCol As ItemTypeCollection, ByVal rzColor As Color)
    SuspendLayout()
    ' Every call rebuilds the shown rows from AllItems, even when the collection is Nothing and
    ' nothing is added.
    LoadList(rzItemTypeCol, rzColor)
    RebuildFromAllItems()
    ResumeLayout()
  End Sub

  ''' <summary>
  ''' Adds the item types of the inputed parameter to All Items.
  ''' </summary>
  ''' <param name="rzItemTypeCol">Collection of Item Types.</param>
  ''' <param name="rzColor">Color to appear.</param>
  ''' <remarks></remarks>
  Private Sub LoadList(ByRef rzItemTypeCol As ItemTypeCollection,
                       ByVal rzColor As Color)

    Dim loItemType As ItemType

    If rzItemTypeCol Is Nothing Then Exit Sub

    For liItemTypes As Integer = 1 To rzItemTypeCol.Count
      loItemType = rzItemTypeCol.Item(liItemTypes)
      ' Rows are keyed by ObjectID, which AddItem, UpdateItem, RemoveItem and UpdateHandler all
      ' use to find them.
      AllItems.Add(BuildListViewItem(loItemType, rzColor), loItemType.ObjectID)
    Next

  End Sub
  ''' <summary>
  ''' Creates an Item for the List View.
  ''' </summary>
  ''' <param name="rzItemType">Item Type object.</param>
  ''' <param name="rzColor">Color to appear.</param>
  ''' <remarks></remarks>
  Private Function BuildListViewItem(ByRef rzItemType As ItemType, ByVal rzColor As Color) As ListViewItem
    Dim loVLI As CimeraListViewItem
    loVLI = New CimeraListViewItem(rzItemType.Name)
    ' The Tag holds the ItemType itself; the Get methods, SelectItemTypes and the context menu all
    ' cast it back.
    loVLI.Tag = rzItemType

    loVLI.SubItemsAddTruncated(rzItemType.Description, 50)

    ' The Lifecycle cell stays blank both when no lifecycle is set and when it is not in the
    ' session cache.
    If rzItemType.LifeCycleObjectId = "" Then
      loVLI.SubItems.Add("")
    Else
      If CimeraGlobal.gzSession.Cache.LifeCycles.Exists(rzItemType.LifeCycleObjectId) Then
        loVLI.SubItems.Add(CimeraGlobal.gzSession.Cache.LifeCycles.Item(rzItemType.LifeCycleObjectId).Name)
      Else
        loVLI.SubItems.Add("") ' life cycle may not be loaded
      End If
    End If

    ' Thresholds fill the "Item Colouring" column.
    If rzItemType.Thresholds.Count = 0 Then
      loVLI.SubItems.Add("")
    Else
      loVLI.SubItemsAddTruncated(rzItemType.ThresholdsUserReadable(CimeraGlobal.gzSession.Cache).ToString, 50)
    End If

    loVLI.SubItems.Add(rzItemType.CategoryName)
    loVLI.SubItems.Add(rzItemType.IsVersionable.ToStringYesBlank)
    loVLI.SubItems.Add(rzItemType.IsFile.ToStringYesBlank)
    loVLI.SubItems.Add(rzItemType.IsChangeAgent.ToStringYesBlank)
    loVLI.SubItems.Add(rzItemType.IsListAllowed.ToStringYesBlank)

    loVLI.SubItems.Add(rzItemType.AutoGeneratedIDPrefix)
    loVLI.SubItems.Add(rzItemType.Uniqueness.ToString)

    Dim rlstrCIObjectSpec As String = rzItemType.CIObjectSpecFormat
    ' Object spec formats are converted to readable text only when set; an empty format gives a
    ' blank cell.
    If rlstrCIObjectSpec <> "" Then
      rlstrCIObjectSpec = New ReferenceResolver(rzItemType.CIFields, CimeraGlobal.gzSession.Cache).ConvertToUserReadable(rzItemType.CIObjectSpecFormat)
    End If
    loVLI.SubItems.Add(rlstrCIObjectSpec)
    Dim rlstrCIVObjectSpec As String = rzItemType.CIVObjectSpecFormat
    If rlstrCIVObjectSpec <> "" Then
      rlstrCIVObjectSpec = New ReferenceResolver(rzItemType.CIVFields, CimeraGlobal.gzSession.Cache).ConvertToUserReadable(rzItemType.CIVObjectSpecFormat)
    End If
    loVLI.SubItems.Add(rlstrCIVObjectSpec)

    Dim gzReasonTypes As ItemTypeCollection
    gzReasonTypes = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(rzItemType.ReasonTypeObjectIDs, ItemTypes.eRawOrBuilt.eBuilt)

    loVLI.SubItems.Add(gzReasonTypes.GetNames.ToString)

    ' The ObjectID goes in the last column, "ID".
    loVLI.SubItems.Add(rzItemType.ObjectID)

    ' AddItem and UpdateItem pass Nothing, which gives Color.Empty here rather than the black used
    ' by Load.
    loVLI.ForeColor = rzColor

    ' Non-creatable types are shown in italics.
    If rzItemType.IsCreatable = False Then
      loVLI.Font = New Font(CimeraGlobal.CimeraDefaultFont, FontStyle.Italic)
    End If

    Return loVLI
  End Function
  ''' <summary>
  ''' Add one item. Still completely rebuilds.
  ''' </summary>
  ''' <param name="rzItemType"></param>
  ''' <remarks></remarks>
  Public Overloads Sub AddItem(ByVal rzItemType As ItemType)
    ' Any row with the same ObjectID is removed first, so adding again replaces it instead of
    ' making a duplicate.
    If AllItems.Exists(rzItemType.ObjectID) Then
      MyBase.RemoveItem(rzItemType.ObjectID)
    End If
    AddItem(BuildListViewItem(rzItemType, Nothing), rzItemType.ObjectID)
  End Sub
  ''' <summary>
  ''' Update one 
  ''' </summary>
  ''' <param name="rzItemType"></param>
  ''' <remarks></remarks>
  Public Overloads Sub UpdateItem(ByVal rzItemType As ItemType)
    UpdateItem(rzItemType.ObjectID, BuildListViewItem(rzItemType, Nothing))
  End Sub
  ''' <summary>
  ''' Deletes one Item.
  ''' </summary>
  ''' <param name="rzItemType"></param>
  ''' <remarks></remarks>
  Public Overloads Sub RemoveItem(ByVal rzItemType As ItemType)
    MyBase.RemoveItem(rzItemType.ObjectID)
  End Sub
  ''' <summary>
  ''' Raises the selection events according to the number of selected items.
  ''' </summary>
  ''' <param name="sender">Sender Object</param>
  ''' <param name="e">Event of Sender</param>
  ''' <remarks></remarks>
  Private Sub ItemTypeListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
    Try
      Select Case SelectedItems.Count
        Case 0
          RaiseEvent NoItemTypeSelected()
        Case 1
          RaiseEvent OneItemTypeSelected()
          RaiseEvent ItemTypesSelected()
        Case Else
          RaiseEvent ItemTypesSelected()
      End Select
    Catch ex As Exception
      ' Errors from event handlers are displayed here instead of leaving the selection change.
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try
  End Sub

  Private Sub ItemTypeListView_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
    Try
      RaiseEvent DoubleClickItemType()
    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
    End Try
  End Sub
  ''' <summary>
  ''' Sets the selection to the given items.
  ''' </summary>
  ''' <param name="rzItemTypes">Items to select.</param>
  ''' <remarks></remarks>
  Public Sub SelectItemTypes(ByVal rzItemTypes As ItemTypeCollection)
    Dim lbFirst As Boolean

    ' Nothing or an empty collection leaves the current selection as it is; rows already selected
    ' are never cleared here.
    If rzItemTypes Is Nothing OrElse rzItemTypes.Count = 0 Then Exit Sub
    lbFirst = False
    For Each loListViewItem As ListViewItem In Items
      For Each loItemType As ItemType In rzItemTypes
        ' Matches by object reference, not ObjectID, so a different ItemType instance with the
        ' same ID is not selected.
        If CType(loListViewItem.Tag, ItemType) Is loItemType Then
          loListViewItem.Selected = True
          ' Only the first matching row is scrolled into view.
          If Not lbFirst Then
            loListViewItem.EnsureVisible()
            lbFirst = True
          End If
        End If
      Next
    Next
  End Sub
  ''' <summary>
  ''' Gets all selected item type object IDs.
  ''' </summary>
  ''' <returns>Collection of the object IDs for selected items.</returns>
  ''' <remarks></remarks>
  Public Function GetSelectedItemTypeIDs() As KeyList
    Dim rlobjItemTypeCol As New KeyList

    For Each loListViewItem As ListViewItem In SelectedItems
      rlobjItemTypeCol.Add(CType(loListViewItem.Tag, ItemType).ObjectID)
    Next

    Return rlobjItemTypeCol
  End Function

  Public Function GetSelectedItemTypes() As ItemTypeCollection
    Dim rlobjItemTypeCol As New ItemTypeCollection

    For Each loListViewItem As ListViewItem In SelectedItems
      rlobjItemTypeCol.Add(CType(loListViewItem.Tag, ItemType))
    Next

    Return rlobjItemTypeCol
  End Function
  ''' <summary>
  ''' Gets all item type object IDs.
  ''' </summary>
  ''' <returns>Collection of the object IDs for all items.</returns>
  ''' <remarks></remarks>
  Public Function GetAllItemTypeIDs() As KeyList
    Dim rlobjItemTypeCol As New KeyList

    ' Reads the rows in Items, not AllItems.
    For Each loListViewItem As ListViewItem In Items
      rlobjItemTypeCol.Add(CType(loListViewItem.Tag, ItemType).ObjectID)
    Next

    Return rlobjItemTypeCol
  End Function

  Public Function GetAllItemTypes() As ItemTypeCollection
    Dim rlobjItemTypeCol As New ItemTypeCollection

    For Each loListViewItem As ListViewItem In Items
      rlobjItemTypeCol.Add(CType(loListViewItem.Tag, ItemType))
    Next

    Return rlobjItemTypeCol
  End Function
#End Region

#Region " IUpdateHandler "
  Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
    ' Notifications for objects that are not item types are ignored.
    If ZalvaRen.Cimera.Common.CacheBase.IsItemType(rstrObjID) Then
      Select Case reAction
        Case ObjectAction.Create
          ' The type is read from the session cache, so the cache must already hold the change.
          Dim gzItemType As ItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(rstrObjID)
          AddItem(gzItemType)
        Case ObjectAction.Update
          Dim gzItemType As ItemType = CimeraGlobal.gzSession.Cache.CITypes.Item(rstrObjID)
          UpdateItem(gzItemType)
          ' Descendant rows are rebuilt as well, from their built form, because a change to this
          ' type can change what they show.
          Dim gColItemTypeIDs As KeyList = CimeraGlobal.gzSession.Cache.CITypes.GetDescendentsExclusive(gzItemType.ObjectID)
          Dim gColItemTypes As ItemTypeCollection = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(gColItemTypeIDs, ItemTypes.eRawOrBuilt.eBuilt)
          For Each lzItemType As ItemType In gColItemTypes
            ' may be filtered, or outside the session district
            If AllItems.Exists(lzItemType.ObjectID) Then
              UpdateItem(lzItemType)
            End If
          Next
        Case ObjectAction.Delete
          ' Delete needs only the ID; no cache lookup is made.
          MyBase.RemoveItem(rstrObjID)
      End Select
    End If
  End Sub

#End Region

End Class
