' Builds and runs a right-click menu for a list view whose items are tagged with Action objects.
' The constructor creates eleven fixed entries, and BuildMenu relabels and reveals them for a
' single selected action. It shows Display, Explore and History entries for the action's primary
' object and up to two secondary objects, plus a Display Activity entry. BuildMenu stores the
' selected action in SelectedItems, and each click handler reads it back from there, so BuildMenu
' must run before the menu is shown. CurrentObjectID lets the owner suppress entries that would
' lead back to the object or activity it is already showing.
Imports ZalvaRen.Cimera.Common
Partial Public Class ActvityListViewContextMenu
    Inherits CimeraListViewContextMenu

    ''' <summary>
    ''' Backing store for CurrentObjectID. BuildMenu compares it with the primary, secondary and
    ''' activity IDs. VB string comparison treats Nothing as equal to "", so an unset value only
    ''' matches an empty ID.
    ''' </summary>
    Private mstrCurrentObjId As String

    ''' <summary>
    ''' Each value equals the index at which the constructor adds the matching item to Items, and
    ''' BuildMenu looks entries up by these values. Reorder the enum and the constructor's Add calls
    ''' together, or the wrong entries get relabelled.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_DISPLAY_PRIMARY
        ITEM_DISPLAY_SEC1
        ITEM_DISPLAY_SEC2
        ITEM_EXPLORE_PRIMARY
        ITEM_EXPLORE_SEC1
        ITEM_EXPLORE_SEC2
        ITEM_HISTORY_PRIMARY
        ITEM_HISTORY_SEC1
        ITEM_HISTORY_SEC2
        ITEM_SEPARATOR_ACTIVITY
        ITEM_DISPLAY_ACTIVITY

    End Enum

    ''' <summary>
    ''' Creates every entry once with placeholder captions. BuildMenu overwrites the captions and
    ''' visibility for each selection, so the labels here are never final.
    ''' </summary>
    Public Sub New()

        ' now set up the context menu (to be used with the listview)

        ' Display
        Me.Items.Add(New CimeraMenuItemBasic("Display", AddressOf Me.Listview_MenuItem_DisplayAction_Primary))
        Me.Items.Add(New CimeraMenuItemBasic("Display", AddressOf Me.Listview_MenuItem_DisplayAction_Sec1))
        Me.Items.Add(New CimeraMenuItemBasic("Display", AddressOf Me.Listview_MenuItem_DisplayAction_Sec2))
        ' in manipulate
        Me.Items.Add(New CimeraMenuItemBasic("Explore", AddressOf Me.Listview_MenuItem_ExploreAction_Primary))
        Me.Items.Add(New CimeraMenuItemBasic("Explore", AddressOf Me.Listview_MenuItem_ExploreAction_Sec1))
        Me.Items.Add(New CimeraMenuItemBasic("Explore", AddressOf Me.Listview_MenuItem_ExploreAction_Sec2))
        ' diplay historyu
        Me.Items.Add(New CimeraMenuItemBasic("History", AddressOf Me.Listview_MenuItem_HistoryAction_Primary))
        Me.Items.Add(New CimeraMenuItemBasic("History", AddressOf Me.Listview_MenuItem_HistoryAction_Sec1))
        Me.Items.Add(New CimeraMenuItemBasic("History", AddressOf Me.Listview_MenuItem_HistoryAction_Sec2))

        ' Activity specifics
        Me.Items.Add(New ToolStripSeparator())
        Me.Items.Add(New CimeraMenuItemBasic("Display Activity", AddressOf Me.Listview_MenuItem_DisplayActivity))

    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected. For any other count, the menu stays as ClearMenu
    ''' left it. Entry visibility depends on three things: the action type, the prefix of each
    ''' object ID, and whether each ID differs from CurrentObjectID.
    ''' </summary>
    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)

        Me.ClearMenu()

        ' only activate if single activity item selected (cannot be history of..)
        If rzSelectedListViewItems.Count = 1 Then

            ' A fresh list, so the click handlers act only on the action chosen for this menu.
            Me.SelectedItems = New ArrayList

            ' Precondition: each row's Tag holds an Action. Any other type makes DirectCast throw,
            ' and a Nothing tag fails on the next member access.
            Dim zAction As ZalvaRen.Cimera.Common.Action = DirectCast(rzSelectedListViewItems(0).Tag, ZalvaRen.Cimera.Common.Action)

            Me.SelectedItems.Add(zAction)

            Dim strCurrentObjId As String = zAction.PrimaryObjectID
            ' Keeps the first word of the type's display text in upper case. For example, a text
            ' of "Delete item" gives "DELETE", which skips the Display and Explore entries below.
            Dim strActionType As String = Common.Action.ToString(zAction.Type).Split(" ")(0).ToUpper

            Dim zMenuItem As ToolStripItem = Nothing

            ' first setup "Display" options
            ' U(information) do not display the item that was updated
            If strActionType <> "DELETE" Then

                ' display item is at position 0
                zMenuItem = Me.Items(MenuItemEntry.ITEM_DISPLAY_PRIMARY)
                ' add option if object is CI or link object
                If strCurrentObjId.StartsWith("OLK:") = True Then
                    ' Link objects (IDs starting "OLK:") get a fixed caption instead of a resolved
                    ' name.
                    zMenuItem.Text = "Display link details"
                Else
                    ' Doubling each ampersand stops the menu from treating it as a mnemonic
                    ' marker. For example, "R&D" becomes "R&&D" and displays as "R&D".
                    zMenuItem.Text = "Display " & gzSession.Cache.ResolveObjectReferences(zAction.PrimaryObjectSpec).Replace("&", "&&")
                End If
                ' we have at least one display
                zMenuItem.Visible = True

                ' Here the test is the bare prefix "CI", while the secondary-object checks below
                ' require "CI:".
                If strCurrentObjId.StartsWith("CI") Then
                    ' we need to have a context/explore menu entry at position 3
                    zMenuItem = Me.Items(MenuItemEntry.ITEM_EXPLORE_PRIMARY)
                    zMenuItem.Text = "Explore " & gzSession.Cache.ResolveObjectReferences(zAction.PrimaryObjectSpec).Replace("&", "&&")
                    zMenuItem.Visible = True
                End If

            End If

            ' setupo "Display history" options
            If strCurrentObjId <> mstrCurrentObjId Then
                ' History is at position 6
                zMenuItem = Me.Items(MenuItemEntry.ITEM_HISTORY_PRIMARY)
                If strCurrentObjId.StartsWith("OLK:") = True Then
                    zMenuItem.Text = "History of link"
                Else
                    zMenuItem.Text = "History of " & gzSession.Cache.ResolveObjectReferences(zAction.PrimaryObjectSpec).Replace("&", "&&")
                End If
                zMenuItem.Visible = True
            End If
            ' now refresh sec 1
            strCurrentObjId = zAction.SecondaryObjectID1
            ' check for sec objec 1
            If strCurrentObjId <> "" Then
                ' Display item at position 1
                zMenuItem = Me.Items(MenuItemEntry.ITEM_DISPLAY_SEC1)
                zMenuItem.Text = "Display " & gzSession.Cache.ResolveObjectReferences(zAction.SecondaryObjectSpec1).Replace("&", "&&")
                zMenuItem.Visible = True
                ' add Cxontext menu entry at position 4
                If strCurrentObjId.StartsWith("CI:") = True Then
                    zMenuItem = Me.Items(MenuItemEntry.ITEM_EXPLORE_SEC1)
                    zMenuItem.Text = "Explore " & gzSession.Cache.ResolveObjectReferences(zAction.SecondaryObjectSpec1).Replace("&", "&&")
                    zMenuItem.Visible = True
                End If
                ' add history item
                If strCurrentObjId <> mstrCurrentObjId Then
                    zMenuItem = Me.Items(MenuItemEntry.ITEM_HISTORY_SEC1)
                    zMenuItem.Text = "History of " & gzSession.Cache.ResolveObjectReferences(zAction.SecondaryObjectSpec1).Replace("&", "&&")
                    zMenuItem.Visible = True
                End If
            End If
            ' now refresh sec 2
            strCurrentObjId = zAction.SecondaryObjectID2
            ' check for sec object 2
            If strCurrentObjId <> "" Then
                ' Display item at position 2
                zMenuItem = Me.Items(MenuItemEntry.ITEM_DISPLAY_SEC2)
                zMenuItem.Text = "Display " & gzSession.Cache.ResolveObjectReferences(zAction.SecondaryObjectSpec2).Replace("&", "&&")
                zMenuItem.Visible = True
                ' add Cxontext menu entry at position 5
                If strCurrentObjId.StartsWith("CI:") = True Then
                    zMenuItem = Me.Items(MenuItemEntry.ITEM_EXPLORE_SEC2)
                    zMenuItem.Text = "Explore " & gzSession.Cache.ResolveObjectReferences(zAction.SecondaryObjectSpec2).Replace("&", "&&")
                    zMenuItem.Visible = True
                End If
                ' add history
                If strCurrentObjId <> mstrCurrentObjId Then
                    zMenuItem = Me.Items(MenuItemEntry.ITEM_HISTORY_SEC2)
                    zMenuItem.Text = "History of " & gzSession.Cache.ResolveObjectReferences(zAction.SecondaryObjectSpec2).Replace("&", "&&")
                    zMenuItem.Visible = True
                End If
            End If

            ' add activity options
            If zAction.ActivityID <> mstrCurrentObjId Then
                Me.Items(MenuItemEntry.ITEM_SEPARATOR_ACTIVITY).Visible = True
                Me.Items(MenuItemEntry.ITEM_DISPLAY_ACTIVITY).Visible = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' The owner should set this before BuildMenu runs. BuildMenu reads it but never changes it.
    ''' </summary>
    Public Property CurrentObjectID() As String
        Get
            Return mstrCurrentObjId
        End Get
        Set
            mstrCurrentObjId = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles a click on the primary Display entry. It loops over SelectedItems, which BuildMenu
    ''' leaves holding one action. Passing this menu as the context lets the display code know where
    ''' the request came from. Any exception goes to the error form rather than propagating into the
    ''' menu's event handling.
    ''' </summary>
    Protected Sub Listview_MenuItem_DisplayAction_Primary(sender As Object, e As System.EventArgs)

        ' display the item
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.DisplayCimeraObject(zAction.PrimaryObjectID, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as the primary handler, using the first secondary object ID.
    ''' </summary>
    Protected Sub Listview_MenuItem_DisplayAction_Sec1(sender As Object, e As System.EventArgs)

        ' display the item
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.DisplayCimeraObject(zAction.SecondaryObjectID1, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern, using the second secondary object ID.
    ''' </summary>
    Protected Sub Listview_MenuItem_DisplayAction_Sec2(sender As Object, e As System.EventArgs)

        ' display the item
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.DisplayCimeraObject(zAction.SecondaryObjectID2, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Explore handlers pass only the object ID, with no context list. BuildMenu shows these
    ''' entries only for CI-prefixed IDs.
    ''' </summary>
    Protected Sub Listview_MenuItem_ExploreAction_Primary(sender As Object, e As System.EventArgs)

        ' start manipulation
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.ExploreCI(zAction.PrimaryObjectID)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Protected Sub Listview_MenuItem_ExploreAction_Sec1(sender As Object, e As System.EventArgs)

        ' start manipulation
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.ExploreCI(zAction.SecondaryObjectID1)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Protected Sub Listview_MenuItem_ExploreAction_Sec2(sender As Object, e As System.EventArgs)

        ' start manipulation
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.ExploreCI(zAction.SecondaryObjectID2)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' History handlers follow the display pattern but call DisplayActionHistory for the chosen
    ''' object.
    ''' </summary>
    Protected Sub Listview_MenuItem_HistoryAction_Primary(sender As Object, e As System.EventArgs)

        ' display action history
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.DisplayActionHistory(zAction.PrimaryObjectID, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Protected Sub Listview_MenuItem_HistoryAction_Sec1(sender As Object, e As System.EventArgs)

        ' display action history
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.DisplayActionHistory(zAction.SecondaryObjectID1, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Protected Sub Listview_MenuItem_HistoryAction_Sec2(sender As Object, e As System.EventArgs)

        ' display action history
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.DisplayActionHistory(zAction.SecondaryObjectID2, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one is Public. It opens the activity by the action's
    ''' ActivityID and reports failures through the same error form.
    ''' </summary>
    Public Sub Listview_MenuItem_DisplayActivity(sender As Object, e As System.EventArgs)

        ' display the activty
        Try
            For Each zAction As ZalvaRen.Cimera.Common.Action In Me.SelectedItems
                CimeraCommonFunctions.DisplayActivity(zAction.ActivityID)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try

    End Sub

End Class
