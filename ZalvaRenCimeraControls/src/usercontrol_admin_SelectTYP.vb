''' <summary>
''' Lets a user build a list of item types by moving them between a left list of candidates and a
''' right list of selected types, starting from a given set of selected IDs. Initialise must run
''' before anything else: it stores the settings, fills both list views from the session cache and
''' attaches their context menus. The add and remove buttons go through IncludeItemTypes and
''' ExcludeItemTypes, which batch the single-item moves between BeginUpdate and EndUpdate. The
''' exclusion list is checked both when candidates are loaded and whenever a type leaves the
''' selected list. Callers read the outcome back from the right-hand list, and object updates are
''' passed on to both lists.
''' </summary>
Public Class usercontrol_admin_SelectTYP
    Implements IUpdateHandler

    Private meItemTypeCategory As Common.ItemTypes.ItemTypeCategoryFlags
    ''' <summary>
    ''' Only read in Initialise. Later moves change the right-hand list view and not this field, so
    ''' GetSelectedItemTypeIDs is the way to get the current selection.
    ''' </summary>
    Private mzItemTypeIDs_Selected As Common.KeyList
    ''' <summary>
    ''' Never Nothing once Initialise has run, because a missing list is replaced with an empty one.
    ''' This lets the loop and ExcludeItemType use it without a null check.
    ''' </summary>
    Private mzItemTypeIDs_ToExclude As Common.KeyList
    Private mblnIsSelectedOrderImportant As Boolean
    Private mblnReadOnly As Boolean

    ''' <summary>
    ''' Declared WithEvents so that its SelectedIndexChanged event can drive SetButtonVisibilities.
    ''' Both list views are created with the control but are only placed on their panels by
    ''' Initialise.
    ''' </summary>
    Private WithEvents mlvwType_Selected As New ListView_Admin_ItemTypes
    Private WithEvents mlvwType_Candidates As New ListView_Admin_ItemTypes

    Public Sub Initialise(rzItemTypeIDs_Selected As Common.KeyList, _
                           reItemTypeCategory As Common.ItemTypes.ItemTypeCategoryFlags, _
                           rzItemTypeIDs_ToExclude As Common.KeyList, _
                           rblnIsSelectedOrderImportant As Boolean, _
                           rblnReadOnly As Boolean)

        meItemTypeCategory = reItemTypeCategory
        mzItemTypeIDs_Selected = rzItemTypeIDs_Selected
        If rzItemTypeIDs_ToExclude Is Nothing Then
            mzItemTypeIDs_ToExclude = New Common.KeyList
        Else
            mzItemTypeIDs_ToExclude = rzItemTypeIDs_ToExclude
        End If
        mblnIsSelectedOrderImportant = rblnIsSelectedOrderImportant
        mblnReadOnly = rblnReadOnly

        lblRight.Text = "Selected Item Types"
        lblLeft.Text = "Item Types available"

        ' When order matters, sorting is turned off so that the order set with the move buttons is
        ' kept. Otherwise the list sorts ascending, and the move buttons are hidden because any
        ' moved row would be put back in sorted position.
        If rblnIsSelectedOrderImportant = True Then
            mlvwType_Selected.Sorting = SortOrder.None
            mlvwType_Selected.IsSortOnColumnClickEnabled = False
        Else
            mlvwType_Selected.Sorting = SortOrder.Ascending
            Me.cmdMoveDown.Visible = False
            Me.cmdMoveUp.Visible = False
        End If
        Me.SplitterRight.Visible = False

        pnlLeftListview.Controls.Add(mlvwType_Candidates)
        pnlRightListview.Controls.Add(mlvwType_Selected)
        mlvwType_Selected.Dock = DockStyle.Fill
        mlvwType_Candidates.Dock = DockStyle.Fill

        mlvwType_Selected.MultiSelect = True
        mlvwType_Candidates.MultiSelect = True

        Dim lzSTC As New Common.ItemTypeCollection
        Dim lzCTC As New Common.ItemTypeCollection

        ' The selected list is filled from the IDs exactly as given, and it is not filtered by
        ' category or by the exclusion list.
        lzSTC = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(mzItemTypeIDs_Selected, Common.ItemTypes.eRawOrBuilt.eBuilt)
        lzCTC = CimeraGlobal.gzSession.Cache.CITypes.GetItemTypesByCategory(meItemTypeCategory, mzItemTypeIDs_Selected, _
                                                                            CimeraGlobal.gzSession.Cache)

        ' Exclusion affects only the candidates. For example, if an ID is both selected and
        ' excluded, it shows on the right; once removed, it disappears from both lists.
        For Each lstrKey As String In mzItemTypeIDs_ToExclude
            If lzCTC.Exists(lstrKey) Then
                lzCTC.Remove(lstrKey)
            End If
        Next

        mlvwType_Selected.Load(lzSTC)
        mlvwType_Candidates.Load(lzCTC)

        Dim lmnuSelected As New ContextMenu_Listview_ItemTypes
        mlvwType_Selected.ContextMenuStrip = lmnuSelected
        mlvwType_Selected.ContextMenuStrip.DefaultItem = -1

        Dim lmnuCandidate As New ContextMenu_Listview_ItemTypes
        mlvwType_Candidates.ContextMenuStrip = lmnuCandidate
        mlvwType_Candidates.ContextMenuStrip.DefaultItem = -1

        ' Read-only disables the whole middle button panel (add, remove and move). The context
        ' menus are still attached to both lists.
        If mblnReadOnly = True Then
            Me.pnlMiddleButtons.Enabled = False
        End If

        ' Runs once here so the move buttons start disabled until exactly one row is selected.
        SetButtonVisibilities()

    End Sub

    Private Sub SplitterRight_Move(sender As Object, e As EventArgs) Handles SplitterRight.Move
        Try

            ' Puts the button column back to a fixed 42 pixels whenever a splitter is dragged.
            pnlMiddleButtons.Width = 42
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Same fixed-width reset as SplitterRight_Move, for the left splitter.
    ''' </summary>
    Private Sub Splitterleft_Move(sender As Object, e As EventArgs) Handles SplitterLeft.Move
        Try

            pnlMiddleButtons.Width = 42
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try

    End Sub

    Private Sub cmdRemoveSelected_Click(sender As Object, e As EventArgs) Handles cmdRemoveSelected.Click
        Try
            ' Sends only the highlighted rows back; ExcludeItemType decides whether each one
            ' reappears as a candidate.
            ExcludeItemTypes(mlvwType_Selected.GetSelectedItemTypes)
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try
    End Sub

    Private Sub cmdAddSelected_Click(sender As Object, e As EventArgs) Handles cmdAddSelected.Click
        Try
            IncludeItemTypes(mlvwType_Candidates.GetSelectedItemTypes)
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try
    End Sub

    Private Sub cmdRemoveAll_Click(sender As Object, e As EventArgs) Handles cmdRemoveAll.Click
        Try

            ExcludeItemTypes(mlvwType_Selected.GetAllItemTypes)
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try

    End Sub


    Private Sub cmdAddAll_Click(sender As Object, e As EventArgs) Handles cmdAddAll.Click
        Try

            IncludeItemTypes(mlvwType_Candidates.GetAllItemTypes)

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Batching stops both list views from redrawing once for each moved item.
    ''' </summary>
    Private Sub IncludeItemTypes(ByVal rzItemTypes As Common.ItemTypeCollection)

        Dim lzItemType As Common.ItemType

        BeginUpdate()

        For Each lzItemType In rzItemTypes
            IncludeItemType(lzItemType)
        Next
        EndUpdate()
    End Sub

    Private Sub ExcludeItemTypes(ByVal rzItemTypes As Common.ItemTypeCollection)
        Dim lzItemType As Common.ItemType

        BeginUpdate()

        For Each lzItemType In rzItemTypes
            ExcludeItemType(lzItemType)
        Next
        EndUpdate()
    End Sub

    ''' <summary>
    ''' Moves one type from left to right: it is removed from the candidates first, then added to
    ''' the selected list.
    ''' </summary>
    Private Sub IncludeItemType(ByVal rzItemType As Common.ItemType)

        mlvwType_Candidates.RemoveItem(rzItemType)
        mlvwType_Selected.AddItem(rzItemType)

    End Sub

    Private Sub ExcludeItemType(ByVal rzItemType As Common.ItemType)

        mlvwType_Selected.RemoveItem(rzItemType)
        ' A type on the exclusion list leaves the selected list but is not offered as a candidate.
        If Not mzItemTypeIDs_ToExclude.Contains(rzItemType.ObjectID) Then mlvwType_Candidates.AddItem(rzItemType)

    End Sub

    ''' <summary>
    ''' Read from the list view, so the result reflects every add, remove and move the user has made
    ''' since Initialise.
    ''' </summary>
    Public Function GetSelectedItemTypeIDs() As Common.KeyList
        Return mlvwType_Selected.GetAllItemTypeIDs
    End Function

    Public Function GetSelectedItemTypes() As Common.ItemTypeCollection
        Return mlvwType_Selected.GetAllItemTypes
    End Function


    ''' <summary>
    ''' Public so that callers can batch their own changes across both lists. Each call should be
    ''' paired with EndUpdate.
    ''' </summary>
    Public Sub BeginUpdate()
        Me.mlvwType_Selected.BeginUpdate()
        Me.mlvwType_Candidates.BeginUpdate()
    End Sub

    Public Sub EndUpdate()
        Me.mlvwType_Selected.EndUpdate()
        Me.mlvwType_Candidates.EndUpdate()
    End Sub

    Private Sub cmdMoveUp_Click(sender As Object, e As EventArgs) Handles cmdMoveUp.Click
        Try
            Me.mlvwType_Selected.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Up)

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try

    End Sub

    Private Sub cmdMoveDown_Click(sender As Object, e As EventArgs) Handles cmdMoveDown.Click
        Try

            Me.mlvwType_Selected.MoveSelectedItemsUpDown(CimeraListView.eMoveItemDirection.Down)

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try

    End Sub

    Private Sub mlvwType_Selected_SelectedIndexChanged(sender As Object, e As EventArgs) Handles mlvwType_Selected.SelectedIndexChanged
        Try

            SetButtonVisibilities()

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Read-only hides the move buttons here, and Initialise hides them when order does not matter.
    ''' Nothing in this method ever makes them visible again. Both buttons are enabled only for a
    ''' single selected row, so selecting two rows disables both.
    ''' </summary>
    Private Sub SetButtonVisibilities()

        If mblnReadOnly = True Then
            Me.cmdMoveUp.Visible = False
            Me.cmdMoveDown.Visible = False
        End If


        Me.cmdMoveUp.Enabled = False
        Me.cmdMoveDown.Enabled = False

        If mlvwType_Selected.SelectedItems.Count = 1 Then

            Me.cmdMoveUp.Enabled = True
            Me.cmdMoveDown.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Passes each object change to both list views, and each list applies it to its own items.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, _
                             ByVal rstrObjID As String, _
                             ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        mlvwType_Selected.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        mlvwType_Candidates.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

    End Sub
End Class
