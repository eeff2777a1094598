''' <summary>
''' One row per integrity error, so an item with several errors has several rows. Tag holds the
''' item's ObjectSpec, and updates match rows by its ObjectID.
''' </summary>
Public Class listview_admin_ItemIntegrityErrors
    Implements IUpdateHandler

#Region " SUBS & FUNCTIONS "

#Region " NEW "

    Public Sub New()
        MyBase.New()

        ' Initialize this class.
        InitializeComponent()

        ' Set the multiselect property to FALSE.  This will be set to TRUE
        ' where "Select All" is applicable.
        Me.MultiSelect = False

    End Sub

#End Region

#Region " LOAD "

    ''' <summary>
    ''' Layout is suspended while columns and rows are rebuilt and resumed at the end. AllItems
    ''' is created here, so LoadList only appends.
    ''' </summary>
    Public Sub Load(ByVal rzItemIntegrityErrors As Common.ItemIntegrityErrorsCollection)
        ' ----------------------------------------------------------------------------------
        ' Routine:  Load()
        '
        ' Description:
        '
        '    Loads the listview with the list of items passed to this routine from the 
        '    calling form.
        '
        ' Parameters:
        '
        '     rzItemIntegrityErrors:  [In] Item integrity errors collection containing the Items to
        '       load into the listview.
        '
        ' ----------------------------------------------------------------------------------

        Me.SuspendLayout()

        'Create New Instance of Collection of Items
        Me.AllItems = New CimeraListViewItemCollection
        ' Clear the listview items.
        Me.Items.Clear()
        ' Columns are cleared before they are added again, so repeated Load calls do not
        ' duplicate headers.
        Me.Columns.Clear()

        ' Now refill the listview.
        ' First add the column headers.
        Me.Columns.Add("Item")
        ' Must match the text and error SubItem added in BuildListViewItem.
        Me.Columns.Add("Error")

        ' Set the filter.
        Me.SetFilterColumn("Item", "PM_Item")

        ' Now add the items to the listview items list.
        LoadList(rzItemIntegrityErrors)

        ' Rebuild from all items.
        RebuildFromAllItems()

        ' Done here.....

        Me.ResumeLayout()

    End Sub

#End Region

#Region " LOAD ITEMS INTO GLOBAL LIST "

    ''' <summary>
    ''' Appends to the AllItems that Load has just created. A Nothing collection leaves the list
    ''' empty.
    ''' </summary>
    Private Sub LoadList(ByVal rzItemIntegrityErrors As Common.ItemIntegrityErrorsCollection)
        ' ----------------------------------------------------------------------------------
        ' Routine:  LoadList()
        '
        ' Description:
        '    Called by Load() to build the in-memory global list of items used to repopulate 
        '    the listview.
        '
        ' Parameters:
        '     rzItemIntegrityErrors:  [In] collection of items to load into the listview.
        '
        ' ----------------------------------------------------------------------------------

        ' Now run through the collection of item records and add them
        ' to the global item listview collection.
        If Not rzItemIntegrityErrors Is Nothing Then
            For Each lrzItemErrors As Common.ItemIntegrityErrors In rzItemIntegrityErrors
                ' Resolved once per item and shared by all of that item's error rows.
                Dim lstrObjSpecResolved As String = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lrzItemErrors.ObjectSpec.ToString)
                ' Errors are indexed from 0 here, unlike the 1-based AllItems.
                For liErrorIdx As Integer = 0 To lrzItemErrors.Errors.Count - 1
                    ' Each key is the item ID plus the error index, so every error gets its
                    ' own key. An item "A" with two errors gives keys "A-0" and "A-1".
                    Me.AllItems.Add(Me.BuildListViewItem(New Common.ObjectSpec(lrzItemErrors.ObjectId, "", Common.CIObject.CIObjectType.None, "", lrzItemErrors.ObjectSpec), lstrObjSpecResolved, lrzItemErrors.Errors(liErrorIdx)),
                                    (lrzItemErrors.ObjectId & "-" & liErrorIdx))
                Next 'liErrorIdx
            Next
        End If

        ' Done here.....
    End Sub

#End Region

#Region " BUILD LISTVIEW ITEM "

    Private Function BuildListViewItem(ByVal rzObjectSpec As Common.ObjectSpec,
                                       ByVal rstrObjSpecResolved As String,
                                       ByVal rstrError As String) _
           As CimeraListViewItem
        ' ----------------------------------------------------------------------------------
        ' Function:  BuildListViewItem()
        '
        ' Description:
        '    Called by LoadList() to build a listview item to be associated with the
        '    passed item error in the AllItems collection.
        '
        ' Parameters:
        '     rzObjectSpec:  [In] The object spec of the item.
        '     rstrObjSpecResolved:  [In] The resolved text of the object spec.
        '     rstrError:  [In] The error text.
        '
        ' ----------------------------------------------------------------------------------

        Dim lrzLVI As New CimeraListViewItem(rstrObjSpecResolved)

        ' The ObjectSpec is kept so UpdateItem and RemoveItem can match every row of one item
        ' by ObjectID.
        lrzLVI.Tag = rzObjectSpec
        ' The error text is cut to 100 characters for display.
        lrzLVI.SubItemsAddTruncated(rstrError, 100)

        Return lrzLVI

    End Function

#End Region

#Region " UPDATE ITEM "

    ''' <summary>
    ''' Refreshes the spec and resolved text on every row of the item. The error text is not
    ''' recomputed. The list is refiltered only if one of those rows is currently shown.
    ''' </summary>
    Public Sub UpdateItem(ByVal rzItem As Common.CIObject)
        Dim lblnIsVisibleItem As Boolean = False
        For Each rzCimLVI As CimeraListViewItem In Me.AllItems
            Dim rzObjSpec As Common.ObjectSpec = CType(rzCimLVI.Tag, Common.ObjectSpec)
            If rzObjSpec.ObjectID = rzItem.ObjectID Then
                'update listviewitem object
                Dim lrzObjSpec As Common.ObjectSpec = rzItem.ToObjectSpec
                Dim lstrObjSpecResolved As String = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lrzObjSpec.ToString)
                rzCimLVI.Tag = lrzObjSpec
                rzCimLVI.Text = lstrObjSpecResolved
                If Me.Items.Contains(rzCimLVI) Then
                    lblnIsVisibleItem = True
                End If
            End If
        Next
        If lblnIsVisibleItem Then
            Me.Filter()
        End If
    End Sub

#End Region

#Region " REMOVE ITEM "

    Public Sub RemoveItem(ByVal rstrItemObjId As String)
        Dim lblnWasRemoved As Boolean = False
        ' Runs backwards over the 1-based AllItems so removing a row does not shift the rows
        ' still to be checked.
        For liIdx As Integer = Me.AllItems.Count To 1 Step -1
            Dim rzObjSpec As Common.ObjectSpec = CType(Me.AllItems(liIdx).Tag, Common.ObjectSpec)
            If rzObjSpec.ObjectID = rstrItemObjId Then
                'remove from display items
                If Me.Items.Contains(Me.AllItems(liIdx)) Then
                    ' The row is removed from Items first, because AllItems(liIdx) is still
                    ' needed to find it.
                    Me.Items.Remove(Me.AllItems(liIdx))
                    lblnWasRemoved = True
                End If
                'remove from all items
                Me.AllItems.Remove(liIdx)
            End If
        Next
        ' Refilters only when a shown row was removed. Hidden rows leave Items unchanged.
        If lblnWasRemoved Then
            Me.Filter()
        End If
    End Sub

#End Region

#Region " UPDATE HANDLER EVENT "

    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction,
                             ByVal rstrObjID As String,
                             ByVal rzAffectedObject As Common.CimeraObject) _
           Implements IUpdateHandler.UpdateHandler


        ' Only item IDs are handled here. Any other object type is ignored.
        If Common.CIObject.IsCI(rstrObjID) Then ' is an item

            Select Case reAction

                Case Common.ObjectAction.Create

                    ' Error rows come only from Load, so an added item gets no row until the
                    ' next Load.
                    Exit Select

                Case Common.ObjectAction.Update

                    Me.UpdateItem(CType(rzAffectedObject, Common.CIObject))

                Case Common.ObjectAction.Delete

                    Me.RemoveItem(rstrObjID)

            End Select

        End If

    End Sub

#End Region

#End Region


End Class
