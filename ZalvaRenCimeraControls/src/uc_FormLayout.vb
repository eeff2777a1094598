Imports ZalvaRen.Cimera.Common

''' <summary>
''' Whether the layout editor only shows a layout or lets it be changed.
''' </summary>
Public Enum LayoutMode
    VIEW_MODE
    EDIT_MODE
End Enum

''' <summary>
''' The form layout editor: the sections of a form in its top, middle and bottom areas, each
''' section's display items in the section's own three areas, and a property grid for the item
''' selected. In edit mode sections and items are moved by dragging them onto a separator.
''' </summary>
Public Class uc_FormLayout

    ''' <summary>
    ''' Set only by Populate and read by GetFdiControl, ShowProperties and the property managers. It
    ''' is Nothing before the first Populate, so calling GetFdiControl before then fails on the
    ''' lookup.
    ''' </summary>
    Private mFieldsAndFormItems As FieldsAndFormItems
    ''' <summary>
    ''' Starts as Display, so Mode reports VIEW_MODE and dragging stays off until Populate passes
    ''' another DisplayMode.
    ''' </summary>
    Private mDisplayMode As DisplayMode = DisplayMode.Display
    ''' <summary>
    ''' Holds the control whose properties the grid shows. SetSelected and DeselectIfSelected
    ''' compare it by reference, and Control_MouseDown compares it with the clicked control before
    ''' it lets the selection move away from an invalid grid.
    ''' </summary>
    Private mSelected As ISelectableControl
    ''' <summary>
    ''' The sections, display items and separators shown; separators are the drop targets.
    ''' </summary>
    Private mRegistered As New List(Of Control)

    ''' <summary>
    ''' The drag state is shared by the three mouse handlers. mDragSource is armed on a left button
    ''' press in edit mode. mDragStart is in the source's own client coordinates. mDragging turns
    ''' True only once the pointer passes the system drag size. mDropTarget is the separator that is
    ''' highlighted at that moment.
    ''' </summary>
    Private mDragSource As Control
    Private mDragStart As Point
    Private mDragging As Boolean
    Private mDropTarget As Control

    Public Sub New()
        InitializeComponent()
        ' Each area is given the position it stands for. These are the three values
        ' ResolvePosition can return and that Populate uses to choose an area.
        TopArea.Area = PreferredPositionEnum.Top
        MiddleArea.Area = PreferredPositionEnum.Middle
        BottomArea.Area = PreferredPositionEnum.Bottom
        PropertyGrid.Initialise("Select a section or a field to see its properties.")
    End Sub

#Region "Properties"

    Public ReadOnly Property FieldsAndFormItems As FieldsAndFormItems
        Get
            Return mFieldsAndFormItems
        End Get
    End Property

    Public ReadOnly Property Mode As LayoutMode
        Get
            ' Any DisplayMode other than Display counts as edit mode, and edit mode is what lets
            ' Control_MouseDown arm a drag.
            Return If(mDisplayMode = DisplayMode.Display, LayoutMode.VIEW_MODE, LayoutMode.EDIT_MODE)
        End Get
    End Property

#End Region

#Region "Populate"

    ''' <summary>
    ''' Shows the sections and display items of rFieldsAndFormItems, which the editor then changes,
    ''' merged with what they inherit as the item form merges them, and in the item form's order.
    ''' </summary>
    Public Sub Populate(ByVal rFieldsAndFormItems As FieldsAndFormItems, ByVal rMode As DisplayMode)
        ' All state is reset before the areas are rebuilt. Because mRegistered is cleared, only
        ' the controls registered during this call can later be found as drop targets.
        mFieldsAndFormItems = rFieldsAndFormItems
        mDisplayMode = rMode
        mSelected = Nothing
        mRegistered.Clear()
        PropertyGrid.Clear()

        ' Layout is suspended while many controls are added. The Finally makes sure ResumeLayout
        ' runs even when adding a section or item throws.
        pnlForm.SuspendLayout()
        Try
            TopArea.Initialise(Me)
            MiddleArea.Initialise(Me)
            BottomArea.Initialise(Me)

            ' The lookup is keyed by section ID without regard to case, so an item whose SectionID
            ' differs from the section's ID only in case still lands in that section.
            Dim lzSectionControls As New Dictionary(Of String, uc_Section)(StringComparer.OrdinalIgnoreCase)
            For Each lzSection As FormSection In ItemTypes.MergeSections(mFieldsAndFormItems.InheritedSections, mFieldsAndFormItems.Sections)
                ' The parent section is the inherited section with the same ID, if one exists. Its
                ' position is the fallback when the section has none of its own.
                Dim lzParent As FormSection = If(mFieldsAndFormItems.InheritedSections.Exists(lzSection.ID), mFieldsAndFormItems.InheritedSections(lzSection.ID), Nothing)
                ' For example, a section whose own position is NotSet and whose parent is Bottom
                ' goes to BottomArea. A section with no parent and no own position goes to
                ' MiddleArea.
                Dim leArea As PreferredPositionEnum = ResolvePosition(lzSection.PreferredPosition, If(lzParent Is Nothing, PreferredPositionEnum.NotSet, lzParent.PreferredPosition))
                Dim lzArea As uc_FormArea = If(leArea = PreferredPositionEnum.Top, TopArea, If(leArea = PreferredPositionEnum.Bottom, BottomArea, MiddleArea))
                ' The section control is built from the Sections entry with this ID, not from the
                ' merged lzSection. It is kept under the ID so that the item loop can find it.
                lzSectionControls(lzSection.ID) = lzArea.AddSection(lzParent, mFieldsAndFormItems.Sections(lzSection.ID))
            Next

            ' The loop runs after all sections exist, because each item needs its section's
            ' control to be looked up here.
            For Each lzFdi As FormDisplayItem In ItemTypes.MergeDisplayItems(mFieldsAndFormItems.InheritedFdis, mFieldsAndFormItems.Fdis)
                ' An item whose section is not shown goes to the first section.
                Dim lzSectionControl As uc_Section = Nothing
                ' If() turns a Nothing SectionID into "". Dictionary.TryGetValue throws on a null
                ' key, so this keeps such an item on the fallback path.
                If Not lzSectionControls.TryGetValue(If(lzFdi.SectionID, ""), lzSectionControl) Then
                    ' When no section is shown at all, the item has nowhere to go and is skipped
                    ' without a tile.
                    If lzSectionControls.Count = 0 Then Continue For
                    lzSectionControl = lzSectionControls.Values.First
                End If
                ' The tile is built and registered by GetFdiControl. The ID is looked up in Fdis,
                ' so every merged item is expected to have an entry there.
                Dim lzFdiControl As uc_FDI = GetFdiControl(lzFdi.ObjectID)
                ' The fallback position comes from the tile's ParentFdi, which is the inherited
                ' item with the same ID.
                Dim leArea As PreferredPositionEnum = ResolvePosition(lzFdi.PreferredPosition, If(lzFdiControl.ParentFdi Is Nothing, PreferredPositionEnum.NotSet, lzFdiControl.ParentFdi.PreferredPosition))
                Select Case leArea
                    Case PreferredPositionEnum.Top : lzSectionControl.SectionTop.AddFdi(lzFdiControl)
                    Case PreferredPositionEnum.Bottom : lzSectionControl.SectionBottom.AddFdi(lzFdiControl)
                    ' ResolvePosition returns only Top, Middle or Bottom, so Case Else is reached
                    ' only for Middle.
                    Case Else : lzSectionControl.SectionMiddle.AddFdi(lzFdiControl)
                End Select
            Next
        Finally
            pnlForm.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' An item's own position, else its parent's; anything but top or bottom is the middle.
    ''' </summary>
    Private Function ResolvePosition(ByVal reOwn As PreferredPositionEnum, ByVal reParent As PreferredPositionEnum) As PreferredPositionEnum
        ' An own Top, Middle or Bottom always wins. For example, own Middle with a parent of Top
        ' stays Middle.
        Select Case reOwn
            Case PreferredPositionEnum.Top, PreferredPositionEnum.Middle, PreferredPositionEnum.Bottom
                Return reOwn
        End Select
        ' The parent is used only when it is Top or Bottom. Own NotSet with a parent of Top gives
        ' Top, while a parent of Middle or NotSet ends in Middle below.
        Select Case reParent
            Case PreferredPositionEnum.Top, PreferredPositionEnum.Bottom
                Return reParent
        End Select
        Return PreferredPositionEnum.Middle
    End Function

    ''' <summary>
    ''' A new, registered tile for the display item with this ID, of the kind the item shows.
    ''' </summary>
    Public Function GetFdiControl(ByVal rFdiId As String) As uc_FDI
        Dim lzFdi As FormDisplayItem = mFieldsAndFormItems.Fdis(rFdiId)
        ' The parent item is the inherited item with the same ID. It is Nothing when nothing is
        ' inherited.
        Dim lzParentFdi As FormDisplayItem = If(mFieldsAndFormItems.InheritedFdis.Exists(rFdiId), mFieldsAndFormItems.InheritedFdis(rFdiId), Nothing)
        Dim lzControl As uc_FDI
        ' Field and CustomAction get their own tile classes. Every other item type gets the valid
        ' link tile.
        Select Case lzFdi.GetDisplayItemType
            Case FormDisplayItem.DisplayItemType.Field
                Dim lzFieldControl As New uc_FDI_Field(lzFdi, lzParentFdi)
                ' A FieldDef of Nothing is allowed. ShowProperties then shows only the display
                ' item's properties for this tile.
                lzFieldControl.FieldDef = mFieldsAndFormItems.GetFieldDef(rFdiId)
                ' The item's own rule wins over an inherited one. When there is neither, FieldRule
                ' is left unassigned.
                If mFieldsAndFormItems.FieldRules.Exists(rFdiId) Then
                    lzFieldControl.FieldRule = mFieldsAndFormItems.FieldRules(rFdiId)
                ElseIf mFieldsAndFormItems.InheritedFieldRules.Exists(rFdiId) Then
                    lzFieldControl.FieldRule = mFieldsAndFormItems.InheritedFieldRules(rFdiId)
                End If
                lzControl = lzFieldControl
            Case FormDisplayItem.DisplayItemType.CustomAction
                lzControl = New uc_FDI_CustomAction(lzFdi, lzParentFdi)
            Case Else
                lzControl = New uc_FDI_ValidLink(lzFdi, lzParentFdi)
        End Select
        ' The title is set only after FieldDef and FieldRule have been assigned.
        lzControl.SetTitle()
        lzControl.Dock = DockStyle.Bottom
        ' Registering attaches the mouse handlers that make the tile selectable and draggable, and
        ' it lets FindDropTarget see the tile.
        RegisterControl(lzControl)
        Return lzControl
    End Function

    ''' <summary>
    ''' Writes the sections into rSections in the order shown: top area, middle, bottom.
    ''' </summary>
    Public Sub PopulatedOrderedSectionsFromDisplay(ByVal rSections As FormSectionCollection)
        ' The collection is emptied first so that it holds only what is displayed. The areas
        ' append in order, so every top section comes before every middle one, and every middle
        ' one before every bottom one.
        rSections.RemoveAll()
        TopArea.GetOrderedSections(rSections)
        MiddleArea.GetOrderedSections(rSections)
        BottomArea.GetOrderedSections(rSections)
    End Sub

    ''' <summary>
    ''' Writes the display items into rFdis in the order shown.
    ''' </summary>
    Public Sub PopulatedOrderedFdisFromDisplay(ByVal rFdis As FormDisplayItemCollection)
        ' The items are rebuilt in the same way as the sections: emptied first, then appended top
        ' area, middle, bottom.
        rFdis.RemoveAll()
        TopArea.GetOrderedFdis(rFdis)
        MiddleArea.GetOrderedFdis(rFdis)
        BottomArea.GetOrderedFdis(rFdis)
    End Sub

    Public Function AreThereAnyErrors() As Boolean
        ' This is the same validity check that Control_MouseDown uses to refuse moving the
        ' selection away.
        Return Not PropertyGrid.IsValid
    End Function

#End Region

#Region "Registration and selection"

    ''' <summary>
    ''' Display items are given the drag handlers here; sections get theirs from their form area.
    ''' </summary>
    Public Sub RegisterControl(ByVal rControl As Control)
        ' The Contains check stops a control from being registered twice. A second registration
        ' would attach each handler again and run it twice per event.
        If mRegistered.Contains(rControl) Then Return
        mRegistered.Add(rControl)
        ' Separators are registered only so that FindDropTarget can find them, so they get no
        ' handlers here.
        If TypeOf rControl Is uc_FDI Then
            AddHandler rControl.MouseDown, AddressOf Control_MouseDown
            AddHandler rControl.MouseMove, AddressOf Control_MouseMove
            AddHandler rControl.MouseUp, AddressOf Control_MouseUp
        End If
    End Sub

    Public Sub UnRegisterControl(ByVal rControl As Control)
        ' Remove returns False for a control that was never registered. Handlers are therefore
        ' removed only from controls that had them attached.
        If Not mRegistered.Remove(rControl) Then Return
        If TypeOf rControl Is uc_FDI Then
            RemoveHandler rControl.MouseDown, AddressOf Control_MouseDown
            RemoveHandler rControl.MouseMove, AddressOf Control_MouseMove
            RemoveHandler rControl.MouseUp, AddressOf Control_MouseUp
        End If
    End Sub

    Public Sub SetSelected(ByVal rControl As ISelectableControl)
        ' Selecting the current selection again does nothing, so that control is not deselected.
        If mSelected Is rControl Then Return
        Dim lzPrevious As ISelectableControl = mSelected
        ' mSelected is changed before the previous control is deselected. If Deselect calls
        ' DeselectIfSelected for itself, it no longer matches mSelected and the new selection
        ' survives.
        mSelected = rControl
        If lzPrevious IsNot Nothing Then lzPrevious.Deselect()
    End Sub

    Public Sub DeselectIfSelected(ByVal rControl As ISelectableControl)
        ' Only the current selection is cleared. A late call from a control that was selected
        ' earlier leaves the newer selection alone.
        If mSelected Is rControl Then mSelected = Nothing
    End Sub

    Public Sub EnsureVisible(ByVal rControl As Control)
        pnlForm.ScrollControlIntoView(rControl)
    End Sub

    ''' <summary>
    ''' Shows the properties of a section, or of a display item (and its field).
    ''' </summary>
    Public Sub ShowProperties(ByVal rControl As Control)
        Dim lzGroups As New List(Of PropertyGroup)
        ' Sections and display items are expected to implement IHandleIdentityChange, because each
        ' property manager's IdentityChanged is wired to lzTarget.
        Dim lzTarget As IHandleIdentityChange = TryCast(rControl, IHandleIdentityChange)
        If TypeOf rControl Is uc_Section Then
            Dim lzManager As New PropertyManager_Section(CType(rControl, uc_Section).Section.ID, mFieldsAndFormItems, mDisplayMode)
            AddHandler lzManager.IdentityChanged, AddressOf lzTarget.IdentityChanged
            lzGroups.Add(lzManager.PropertyGroup)
        ElseIf TypeOf rControl Is uc_FDI Then
            ' For a field tile with a FieldDef, the field's group goes into the list before the
            ' display item's group.
            If TypeOf rControl Is uc_FDI_Field AndAlso CType(rControl, uc_FDI_Field).FieldDef IsNot Nothing Then
                Dim lzFieldManager As New PropertyManager_Field(CType(rControl, uc_FDI_Field).FieldDef, mFieldsAndFormItems, mDisplayMode)
                AddHandler lzFieldManager.IdentityChanged, AddressOf lzTarget.IdentityChanged
                lzGroups.Add(lzFieldManager.PropertyGroup)
            End If
            Dim lzManager As New PropertyManager_FDI(CType(rControl, uc_FDI).Fdi.ObjectID, mFieldsAndFormItems, mDisplayMode)
            AddHandler lzManager.IdentityChanged, AddressOf lzTarget.IdentityChanged
            lzGroups.Add(lzManager.PropertyGroup)
        Else
            ' Any other control, such as a separator, leaves the property grid as it was.
            Return
        End If
        PropertyGrid.Populate(lzGroups, CStr(rControl.Tag))
    End Sub

#End Region

#Region "Dragging"

    Public Sub Control_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            ' Only the left button selects or starts a drag.
            If e.Button <> MouseButtons.Left Then Return
            Dim lzControl As Control = CType(sender, Control)
            ' A change is not left while the property grid holds an invalid value.
            If mSelected IsNot Nothing AndAlso mSelected IsNot lzControl AndAlso Not PropertyGrid.IsValid Then Return
            ' Clicking the control that is already selected passes the validity check above, since
            ' mSelected Is lzControl, and its properties are shown again.
            If TypeOf lzControl Is ISelectableControl Then CType(lzControl, ISelectableControl).SetSelected()
            ShowProperties(lzControl)
            ' In view mode mDragSource stays Nothing, so Control_MouseMove returns at once and
            ' Control_MouseUp does nothing.
            If Mode = LayoutMode.EDIT_MODE Then
                mDragSource = lzControl
                ' e.Location is relative to the sender. Control_MouseMove compares against it only
                ' for events from the same sender, so both points are in the same coordinates.
                mDragStart = e.Location
            End If
        Catch ex As Exception
            ' The error is shown and not rethrown, so it does not escape the mouse event.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub Control_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            ' Moves from other controls are ignored, and so is a move after the left button has
            ' been released.
            If mDragSource Is Nothing OrElse sender IsNot mDragSource OrElse e.Button <> MouseButtons.Left Then Return
            If Not mDragging Then
                ' The drag starts only when the move reaches the drag size on at least one axis.
                ' With a drag size of 4 by 4, a move of 3 right and 2 down is still a click, while
                ' a move of 4 right starts the drag.
                If Math.Abs(e.X - mDragStart.X) < SystemInformation.DragSize.Width AndAlso Math.Abs(e.Y - mDragStart.Y) < SystemInformation.DragSize.Height Then Return
                mDragging = True
                mDragSource.Cursor = Cursors.Hand
                ' While it is dragged, a section shrinks to its header. Control_MouseUp restores
                ' it with ResizeToContents.
                If TypeOf mDragSource Is uc_Section Then CType(mDragSource, uc_Section).ResizeToHeaderForDragging()
            End If
            ' The point is converted to screen coordinates because the separators sit in other
            ' parents. FindDropTarget compares screen rectangles.
            SetDropTarget(FindDropTarget(mDragSource.PointToScreen(e.Location)))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub Control_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The drag state is copied and cleared before anything can throw. A failed drop therefore
        ' leaves no stale source or flag behind for the next press.
        Dim lzSource As Control = mDragSource
        Dim lzTarget As Control = mDropTarget
        Dim lblnDragging As Boolean = mDragging
        mDragSource = Nothing
        mDragging = False
        Try
            ' A press and release without enough movement ends here as a plain selection.
            If lzSource Is Nothing OrElse Not lblnDragging Then Return
            lzSource.Cursor = Cursors.Default
            SetDropTarget(Nothing)
            If TypeOf lzSource Is uc_Section Then CType(lzSource, uc_Section).ResizeToContents()
            ' Dropping on no separator, or on one next to the source, moves nothing. The source is
            ' still restored and unhighlighted above.
            If lzTarget Is Nothing OrElse IsNextTo(lzSource, lzTarget) Then Return

            If TypeOf lzSource Is uc_FDI Then
                Dim lzFdi As uc_FDI = CType(lzSource, uc_FDI)
                ' The tile is removed from its current section area before it is added to the area
                ' that holds the target separator. That area is found from the target's parents.
                lzFdi.SectionArea.RemoveFdi(lzFdi)
                FindAncestor(Of uc_SectionArea)(lzTarget).AddFdi(lzFdi, CType(lzTarget, uc_SeparatorFDI))
            Else
                ' Any source that is not a display item is cast to a section. A control of another
                ' type would throw here and be reported by the Catch.
                Dim lzSection As uc_Section = CType(lzSource, uc_Section)
                lzSection.FormArea.RemoveSection(lzSection)
                FindAncestor(Of uc_FormArea)(lzTarget).AddSection(lzSection, CType(lzTarget, uc_SeparatorSection))
            End If
            EnsureVisible(lzSource)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The separator under the pointer that the dragged control may be dropped on: item
    ''' separators for items, section separators for sections.
    ''' </summary>
    Private Function FindDropTarget(ByVal rScreenPoint As Point) As Control
        ' Separators are checked in registration order. Where inflated bounds overlap, the one
        ' registered earliest wins.
        For Each lzControl As Control In mRegistered
            Dim lblnFits As Boolean = (TypeOf mDragSource Is uc_FDI AndAlso TypeOf lzControl Is uc_SeparatorFDI) OrElse
                                      (TypeOf mDragSource Is uc_Section AndAlso TypeOf lzControl Is uc_SeparatorSection)
            ' Only the separator kind that fits the dragged control is considered: item separators
            ' for items, section separators for sections. Hidden separators are never drop
            ' targets.
            If Not lblnFits OrElse Not lzControl.Visible Then Continue For
            Dim lzBounds As Rectangle = lzControl.RectangleToScreen(lzControl.ClientRectangle)
            ' The bounds grow 4 pixels above and below so that thin separators are easier to hit.
            ' For example, a separator at screen y 100 with height 2 accepts a pointer at y 96
            ' through 105.
            lzBounds.Inflate(0, 4)
            If lzBounds.Contains(rScreenPoint) Then Return lzControl
        Next
        Return Nothing
    End Function

    Private Sub SetDropTarget(ByVal rTarget As Control)
        ' Re-hovering the same target causes no repaint. Otherwise the old highlight is switched
        ' off before the new one is switched on.
        If mDropTarget Is rTarget Then Return
        HighlightSeparator(mDropTarget, False)
        mDropTarget = rTarget
        HighlightSeparator(mDropTarget, True)
    End Sub

    Private Shared Sub HighlightSeparator(ByVal rControl As Control, ByVal rblnOn As Boolean)
        ' TypeOf on Nothing is False, so passing Nothing does nothing.
        If TypeOf rControl Is uc_SeparatorFDI Then CType(rControl, uc_SeparatorFDI).SetDropHighlight(rblnOn)
        If TypeOf rControl Is uc_SeparatorSection Then CType(rControl, uc_SeparatorSection).SetDropHighlight(rblnOn)
    End Sub

    ''' <summary>
    ''' A separator just above or below the dragged control: dropping there changes nothing.
    ''' </summary>
    Private Shared Function IsNextTo(ByVal rSource As Control, ByVal rTarget As Control) As Boolean
        ' Separators in a different parent are never treated as adjacent.
        If rSource.Parent IsNot rTarget.Parent Then Return False
        ' Adjacency is judged by child index. For example, with the source at index 3, separators
        ' at 2 and 4 count as next to it, but one at 5 does not.
        Return Math.Abs(rSource.Parent.Controls.GetChildIndex(rSource) - rTarget.Parent.Controls.GetChildIndex(rTarget)) <= 1
    End Function

    Private Shared Function FindAncestor(Of T As Control)(ByVal rControl As Control) As T
        ' The search starts at the parent, not the control itself. If no ancestor of type T
        ' exists, Nothing is returned, and the call on it in Control_MouseUp throws into that
        ' method's Catch.
        Dim lzControl As Control = rControl.Parent
        While lzControl IsNot Nothing AndAlso Not TypeOf lzControl Is T
            lzControl = lzControl.Parent
        End While
        Return CType(lzControl, T)
    End Function

#End Region

End Class
