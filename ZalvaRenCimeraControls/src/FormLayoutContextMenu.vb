' A context menu for a form layout designer that shows only the commands that fit the control it
' was opened on. While it opens, every item is hidden, then the type of SourceControl and the
' layout mode decide which items become visible, and the opening is canceled if none are. Each
' command handler casts SourceControl to the control type whose case made its item visible, so the
' handlers depend on that opening logic. The add commands first check the property grid, found by
' walking up to the enclosing uc_FormLayout, and refuse to act while a property value is invalid.
' The remove commands clear that grid when it shows the deleted item.
Imports ZalvaRen.Cimera.Common

Public Class FormLayoutContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' The values are used as indexes into Items, so their order must match the order in which the
    ''' constructor adds the items.
    ''' </summary>
    Public Enum MenuItemEntry
        ADD_SECTION
        ADD_SECTION_AFTER
        REMOVE_SECTION
        ADD_FIELD
        ADD_CUSTOM_ACTION
        REMOVE_FIELD
        DELETE_CA
    End Enum

    Public Sub New()
        MyBase.New()

        MyBase.Items.Add(New ToolStripMenuItem("Add Section", Nothing, New EventHandler(AddressOf AddSection)))
        MyBase.Items.Add(New ToolStripMenuItem("Add Section After", Nothing, New EventHandler(AddressOf AddSectionAfter)))
        MyBase.Items.Add(New ToolStripMenuItem("Remove Section", Nothing, New EventHandler(AddressOf RemoveSection)))
        MyBase.Items.Add(New ToolStripMenuItem("Add Field", Nothing, New EventHandler(AddressOf AddField)))
        MyBase.Items.Add(New ToolStripMenuItem("Add Custom Action", Nothing, New EventHandler(AddressOf AddCustomAction)))
        MyBase.Items.Add(New ToolStripMenuItem("Remove Field", Nothing, New EventHandler(AddressOf RemoveFdi)))
        ' Both this item and Remove Field call RemoveFdi, because both act on a uc_FDI; the
        ' opening logic makes at most one of them visible.
        MyBase.Items.Add(New ToolStripMenuItem("Delete Custom Action", Nothing, New EventHandler(AddressOf RemoveFdi)))

    End Sub

    ''' <summary>
    ''' Hides every item so that each opening starts from an empty menu and shows only what the
    ''' current source control allows.
    ''' </summary>
    Private Sub ResetAllMenuItems()
        For Each tsmi As ToolStripItem In Items
            tsmi.Visible = False
            tsmi.Enabled = True
        Next
    End Sub
    Private Sub FormLayoutContextMenu_Popup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Opening
        Try
            ResetAllMenuItems()

            ' Select Case True runs only the first case whose TypeOf test is true, so a control
            ' that matches several tests gets only the first case's items.
            Select Case True
                Case TypeOf SourceControl Is uc_FDI
                    With CType(SourceControl, uc_FDI)
                        ' Nothing is shown in view mode, or for a display item that has a parent
                        ' display item.
                        If .SectionArea.LayoutManager.Mode = LayoutMode.VIEW_MODE OrElse Not .ParentFdi Is Nothing Then

                        Else
                            Select Case .Fdi.GetDisplayItemType
                                Case FormDisplayItem.DisplayItemType.Field
                                    Items(MenuItemEntry.REMOVE_FIELD).Visible = True
                                Case FormDisplayItem.DisplayItemType.CustomAction
                                    Items(MenuItemEntry.DELETE_CA).Visible = True
                                Case Else
                                    ' do nothing
                            End Select
                        End If
                    End With
                ' No item is made visible here, so the check below cancels the menu for this
                ' control.
                Case TypeOf sourcecontrol is uc_FDI_ValidLink
                    ' do nothing
                Case TypeOf SourceControl Is uc_FormArea
                    If CType(SourceControl, uc_FormArea).LayoutManager.Mode <> LayoutMode.VIEW_MODE Then
                        Items(MenuItemEntry.ADD_SECTION).Visible = True
                    End If
                Case TypeOf SourceControl Is uc_SectionArea
                    If CType(SourceControl, uc_SectionArea).LayoutManager.Mode <> LayoutMode.VIEW_MODE Then
                        Items(MenuItemEntry.ADD_FIELD).Visible = True
                        Items(MenuItemEntry.ADD_CUSTOM_ACTION).Visible = True
                    End If
                Case TypeOf SourceControl Is uc_Section
                    With CType(SourceControl, uc_Section)
                        If .FormArea.LayoutManager.Mode <> LayoutMode.VIEW_MODE Then
                            Items(MenuItemEntry.ADD_SECTION_AFTER).Visible = True
                            ' Remove Section is offered only for a top-level section with no
                            ' display items. For example, a section holding one field gives a
                            ' Count of 1, so the item stays hidden.
                            If .ParentSection Is Nothing Then
                                Dim fdis As New FormDisplayItemCollection
                                .GetOrderedFdis(fdis)
                                If fdis.Count = 0 Then
                                    Items(MenuItemEntry.REMOVE_SECTION).Visible = True
                                End If
                            End If
                        End If
                    End With
            End Select

            ' Hidden items are not Available, so the loop exits at the first visible item. If no
            ' item is visible, canceling keeps an empty menu from appearing.
            For Each tsmi As ToolStripItem In Items
                If tsmi.Available Then Exit Sub
            Next
            e.Cancel = True

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub AddSection(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' If a property value is invalid, the user is sent back to it and no section is added.
            If ReturnUserToInvalidProperty() Then Exit Sub
            CType(SourceControl, uc_FormArea).AddNewSection()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub AddSectionAfter(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If ReturnUserToInvalidProperty() Then Exit Sub
            ' The clicked section is used only to reach its form area, whose AddNewSection does
            ' the work.
            CType(SourceControl, uc_Section).FormArea.AddNewSection()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub RemoveSection(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With CType(SourceControl, uc_Section)
                ' After the delete, the grid is cleared if it shows the deleted section, matched
                ' by comparing its PropertyId with the section's Tag string.
                .FormArea.Delete(CType(SourceControl, uc_Section))
                Dim pg As uc_PropertyGrid = FindPropertyGrid()
                If pg Is Nothing Then Exit Sub
                If pg.PropertyId = CType(.Tag, String) Then
                    pg.Clear()
                End If
            End With
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub AddCustomAction(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If ReturnUserToInvalidProperty() Then Exit Sub
            CType(SourceControl, uc_SectionArea).AddNewCustomAction()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub AddField(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If ReturnUserToInvalidProperty() Then Exit Sub
            CType(SourceControl, uc_SectionArea).AddNewField()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub RemoveFdi(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With CType(SourceControl, uc_FDI)
                .SectionArea.Delete(CType(SourceControl, uc_FDI))
                Dim pg As uc_PropertyGrid = FindPropertyGrid()
                If pg Is Nothing Then Exit Sub
                ' Same matching as in RemoveSection: a grid still showing the removed item is
                ' cleared.
                If pg.PropertyId = CType(.Tag, String) Then
                    pg.Clear()
                End If
            End With
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Function ReturnUserToInvalidProperty() As Boolean
        ' Focus moves to the source control first. If a value is invalid, focus then moves on to
        ' that value.
        SourceControl.Select()
        Dim pg As uc_PropertyGrid = FindPropertyGrid()
        If pg Is Nothing Then Return False

        ' Returns True only when an invalid value exists, after showing the message and focusing
        ' that value.
        Dim pv As uc_PropValue = pg.FindFirstInvalidPropertyValue
        If pv Is Nothing Then Return False

        MsgBox("There are errors that must be corrected first", 0, "Invalid Property")
        pv.SetFocus()
        Return True
    End Function

    Private Function FindPropertyGrid() As uc_PropertyGrid
        Dim ctrl As Control = SourceControl
        Dim formlayout As uc_FormLayout = Nothing
        Dim propgrid As uc_PropertyGrid

        ' Climbs the parent chain until a parent is a uc_FormLayout. If there is none, the
        ' function returns Nothing.
        While Not ctrl.Parent Is Nothing
            If TypeOf ctrl.Parent Is uc_FormLayout Then
                formlayout = CType(ctrl.Parent, uc_FormLayout)
                Exit While
            Else
                ctrl = ctrl.Parent
            End If
        End While

        If formlayout Is Nothing Then Return Nothing

        ' Only direct children of the form layout are searched, and the first uc_PropertyGrid
        ' found is returned. The GoTo skips the reset to Nothing that follows the loop.
        For Each ctrl In formlayout.Controls
            If TypeOf ctrl Is uc_PropertyGrid Then
                propgrid = CType(ctrl, uc_PropertyGrid)
                GoTo end_loop
            End If
        Next
        propgrid = Nothing
end_loop:
        Return propgrid
    End Function
End Class
