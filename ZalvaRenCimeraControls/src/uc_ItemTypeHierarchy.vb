' Draws the item-type hierarchy as two containers, one built from the root type in the cache and
' one for abstract types. It keeps the selected type control and highlights the types linked to it
' through supplemental types. Initialise must run first, because it creates the context menu and
' builds both containers that the selection methods use. When an item type changes, UpdateHandler
' rebuilds everything and selects the same type id again among the new controls.
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common

Public Class uc_ItemTypeHierarchy
    Implements IUpdateHandler

    Private mRootTypeControl As uc_ItemTypeContainer
    Private mAbstractTypesControl As uc_ItemTypeContainer

    Public WithEvents ItemTypeContextMenu As ContextMenu_ItemTypeHierarchy
    Private mSelectedItemTypeControl As IDisplayItemType

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub Initialise()
        Me.ItemTypeContextMenu = New ContextMenu_ItemTypeHierarchy()
        Draw()
    End Sub

    Public Sub Draw()

        ' Redraw and layout stay off while both panels are emptied and rebuilt, and they are
        ' turned back on in reverse order.
        Me.TurnOffRedraw()
        Me.SuspendLayout()
        pnlRoot.SuspendLayout()
        pnlAbstract.SuspendLayout()

        ' The old container controls are disposed here, so any IDisplayItemType held from before
        ' Draw refers to a control that is gone.
        pnlRoot.Controls.ClearAndDispose()
        pnlAbstract.Controls.ClearAndDispose()

        mRootTypeControl = New uc_ItemTypeContainer(gzSession.Cache.CITypes.Item("TYP:$ROOT"), 0, Me)
        pnlRoot.AutoScrollPosition = New System.Drawing.Point(0, 0)
        pnlRoot.Controls.Add(mRootTypeControl)
        pnlRoot.BackColor = mRootTypeControl.pnlItemTypes.Appearance.BackColor


        mAbstractTypesControl = New uc_ItemTypeContainer(1, Me)
        pnlAbstract.Controls.Add(mAbstractTypesControl)
        pnlAbstract.BackColor = mAbstractTypesControl.pnlItemTypes.Appearance.BackColor

        pnlAbstract.ResumeLayout()
        pnlRoot.ResumeLayout()
        Me.ResumeLayout()
        Me.TurnOnRedraw()

    End Sub

    Private Sub DeselectAll()
        mRootTypeControl.DeSelect()
        mAbstractTypesControl.DeSelect()
        mSelectedItemTypeControl = Nothing

    End Sub

    Private Sub Highlight(ByVal rItemTypeId As String)
        mRootTypeControl.Highlight(rItemTypeId)
        mAbstractTypesControl.Highlight(rItemTypeId)
    End Sub

    Private Sub SelectItemType(ByVal rItemTypeControl As IDisplayItemType)
        DeselectAll()
        rItemTypeControl.ShowSelected()
        HighlightRelatedItemTypes(rItemTypeControl.ItemTypeId)
        mSelectedItemTypeControl = rItemTypeControl


    End Sub

    Private Sub ShowSelected(ByVal rItemTypeId As String)
        DeselectAll()
        ' The root container is searched first, and the abstract container only when the root one
        ' does not find the id; if neither finds it, nothing is selected or highlighted.
        mSelectedItemTypeControl = mRootTypeControl.ShowSelected(rItemTypeId)
        If mSelectedItemTypeControl Is Nothing _
            Then mSelectedItemTypeControl = mAbstractTypesControl.ShowSelected(rItemTypeId)
        If mSelectedItemTypeControl IsNot Nothing Then
            HighlightRelatedItemTypes(rItemTypeId)
        End If

    End Sub

    Friend Sub ItemTypeMouseDown(ByVal rItemTypeControl As IDisplayItemType)
        SelectItemType(rItemTypeControl)

    End Sub

    Friend Sub ItemTypeDoubleClicked(ByVal rItemTypeControl As IDisplayItemType)
        ' Controls with an empty type id do not open the editor; the others open it read-only.
        If rItemTypeControl.ItemTypeId <> "" Then Form_ItemTypeEditor.Display(rItemTypeControl.ItemTypeId, DisplayMode.Display)
    End Sub

    Private Sub HighlightRelatedItemTypes(ByVal rItemTypeId As String)
        Dim zType As ItemType
        Dim zTypeId As String


        ' An id missing from the cache highlights nothing.
        If gzSession.Cache.CITypes.Exists(rItemTypeId) Then
            zType = gzSession.Cache.CITypes.Item(rItemTypeId)

            ' For an abstract type the search runs in reverse: every type that lists it as a
            ' supplemental type is highlighted.
            If zType.Category = ItemType.CategoryType.AbstractCIType Then
                For Each zItemType As ItemType In gzSession.Cache.CITypes.RawItemTypes
                    If zItemType.SupplementalTypesObjIds.Contains(zType.ObjectID) _
                        Then Highlight(zItemType.ObjectID)

                Next
            Else


                ' For any other type, each of its own supplemental types is highlighted.
                For Each zTypeId In zType.SupplementalTypesObjIds
                    Highlight(zTypeId)

                Next
            End If
        End If

    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Only changes to item-type objects trigger a rebuild.
        If rstrObjID.GetCimeraObjectTypeFromObjectId = CimeraObjectType.ItemType Then
            Draw()
            If mSelectedItemTypeControl IsNot Nothing Then
                ' The id is read from the stale control before ShowSelected clears it, and the
                ' matching new control is found by that id.
                ShowSelected(mSelectedItemTypeControl.ItemTypeId)
            End If

        End If
    End Sub

    Private Sub pnlAbstract_Resize(sender As Object, e As EventArgs) Handles pnlAbstract.Resize
        Try
            If pnlAbstract.Controls.Count = 0 Then Exit Sub
            ' When the panel is shorter than its content, the width becomes the content width plus
            ' 18; otherwise it is exactly the content width. For example, content 200 wide and
            ' taller than the panel gives 218.
            If pnlAbstract.Height < pnlAbstract.Controls(0).Height Then
                pnlAbstract.Width = pnlAbstract.Controls(0).Width + 18
            Else
                pnlAbstract.Width = pnlAbstract.Controls(0).Width
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub ItemTypeContextMenu_Popup(sender As Object, e As CancelEventArgs) Handles ItemTypeContextMenu.Opening
        Try


            ' An empty id builds the menu with no type, and an id no longer in the cache clears
            ' the menu.
            If mSelectedItemTypeControl.ItemTypeId = "" Then
                ItemTypeContextMenu.BuildMenu(Nothing)
            Else
                If gzSession.Cache.CITypes.Exists(mSelectedItemTypeControl.ItemTypeId) Then
                    ItemTypeContextMenu.BuildMenu(gzSession.Cache.CITypes.Item(mSelectedItemTypeControl.ItemTypeId))
                Else
                    ItemTypeContextMenu.ClearMenu()
                End If
            End If

            ' The menu is not shown when none of its items are visible.
            e.Cancel = Not ItemTypeContextMenu.HasVisibleItems()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub
End Class
