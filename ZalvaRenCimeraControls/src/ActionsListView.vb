' Shows each action of a set of activities as one list row holding its time, user name, action
' text and a shortened field-value summary, and keeps the Action object in the row's Tag so that
' tooltips, selection events and the context menu can reach it. Load stores the context object id,
' rebuilds the columns, passes the id to an attached ActionContextMenu, fills AllItems through
' LoadList and BuildListViewItem, then rebuilds the visible list. Hovering over the field-values
' cell shows every field action on its own line, and a selection change raises an event when zero
' or exactly one row is selected. ActionContextMenu creates a fixed set of entries whose positions
' match its MenuItemEntry enum. BuildMenu shows and relabels the entries that apply to one
' selected action, and each entry's handler acts on the action that BuildMenu saved.
Imports ZalvaRen.Cimera.Common
Public Class ActionsListView

    ''' <summary>
    ''' Raised only when exactly one row is selected; the argument is that row's Tag cast back to an
    ''' Action.
    ''' </summary>
    Public Event ActionSelected(ByRef rzSelectedAction As Common.Action)
    Public Event NoActionSelected()

    ''' <summary>
    ''' Set by Load before any rows are built, because BuildListViewItem passes it to GetActionText
    ''' so each action's text is phrased relative to this object.
    ''' </summary>
    Private mstrContextObjID As String

#Region "Public Methods"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Calling Load again replaces every row and column. A Nothing collection leaves an empty list,
    ''' because LoadList still creates a fresh AllItems before it returns.
    ''' </summary>
    Public Sub Load(ByRef rzActivities As Common.ActivityCollection, ByVal rstrContextObjID As String)
        ' Save current database id and clear everything
        mstrContextObjID = rstrContextObjID

        Items.Clear()
        Columns.Clear()

        ' The column order must match the sub-item order added in BuildListViewItem: date, user,
        ' action text, then the field values cell named AUDIT.
        Me.Columns.Add("Date & Time", CimeraColumnHeader.ColumnFormat.eDateTime)
        Me.Columns.Add("User")
        Me.Columns.Add("Action")
        Me.Columns.Add("Field Values")

        SetFilterColumn("User", "Actions")

        ' The attached menu may be of another type or Nothing. TypeOf returns False for Nothing,
        ' so in either case the id is simply not passed on.
        If TypeOf Me.ContextMenuStrip Is ActionContextMenu Then
            CType(Me.ContextMenuStrip, ActionContextMenu).CurrentObjectID = rstrContextObjID
        End If

        ' Runs after mstrContextObjID and the columns are set, since the items it builds depend on
        ' both.
        LoadList(rzActivities)

        ' LoadList fills only AllItems and never adds to Items, so after the Clear above the rows
        ' reach the control only through this call.
        Me.RebuildFromAllItems()
    End Sub

#End Region


#Region "Form Methods"

    Private Sub LoadList(ByRef rzActivities As Common.ActivityCollection)
        ' A running key shared across all activities. For example, two activities with three and
        ' two actions give keys 1 to 5 in load order.
        Dim i As Integer = 1
        Dim intActivity As Integer
        Dim rzActivity As Common.Activity

        Dim rzAction As Common.Action
        Dim strUserName As String
        Dim lvi As ListViewItem

        ' Replaced before the Nothing check so rows from an earlier Load cannot survive a Load
        ' with no activities.
        AllItems = New CimeraListViewItemCollection

        If rzActivities Is Nothing Then Return

        ' The collection is indexed from 1 up to Count inclusive. An empty collection skips the
        ' loop.
        For intActivity = 1 To rzActivities.Count
            rzActivity = rzActivities(intActivity)
            ' The user name is resolved once per activity and shared by every action in it.
            strUserName = CimeraGlobal.gzSession.Cache.ToString(rzActivity.UserObjectID)

            For Each rzAction In rzActivity.Actions
                lvi = BuildListViewItem(strUserName, rzAction)
                AllItems.Add(lvi, i)
                i += 1
            Next
        Next

    End Sub

    ''' <summary>
    ''' Builds one row from an action, using the cached user name. The Tag set here is what the
    ''' event handlers and the context menu rely on later.
    ''' </summary>
    Private Function BuildListViewItem(ByVal rstrUserName As String, ByRef rzAction As Common.Action) As System.Windows.Forms.ListViewItem
        Dim lviNew As New ListViewItem(rzAction.DateTime.ToString)

        lviNew.SubItems.Add(rstrUserName)
        ' The action text is built for the current context object, then any object references in
        ' it are resolved through the session cache.
        lviNew.SubItems.Add(CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.GetActionText(mstrContextObjID)))

        Dim siActionDetail As New ListViewItem.ListViewSubItem
        ' This name is the marker the MouseMove handler tests to decide whether the pointer is
        ' over the field-values cell.
        siActionDetail.Name = "AUDIT"
        ' Capped at 250 characters so the cell stays short. The tooltip shows the complete list.
        siActionDetail.Text = rzAction.FieldActions.ToString.TruncateWithEllipses(250)
        lviNew.SubItems.Add(siActionDetail)

        ' GetToolTip, the selection handler and ActionContextMenu.BuildMenu all cast this Tag back
        ' to Common.Action.
        lviNew.Tag = rzAction

        Return lviNew
    End Function

#End Region


#Region "Event Methods"

    ''' <summary>
    ''' Shows the full field-action list while the pointer is over a row's AUDIT cell, and clears
    ''' the tooltip anywhere else. Errors are reported instead of thrown out of the mouse event.
    ''' </summary>
    Private Sub ActionsListView_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        Try
            Dim lviItem As ListViewItem = Me.GetItemAt(e.X, e.Y)

            If Not lviItem Is Nothing Then
                ' GetItemAt only finds the row, so HitTest is needed to learn which cell is under
                ' the pointer.
                Dim lvhit As ListViewHitTestInfo = Me.HitTest(e.X, e.Y)

                ' Only the field-values cell sets a tooltip and returns early. Other cells and
                ' empty space fall through to clear the tooltip.
                If lvhit.SubItem.Name = "AUDIT" Then
                    ListViewToolTip.SetToolTip(Me, GetToolTip(lviItem))
                    Exit Sub
                End If
            End If

            ListViewToolTip.SetToolTip(Me, Nothing)

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the truncated cell text, this lists every field action in full, one per line, joined
    ''' with CRLF.
    ''' </summary>
    Private Function GetToolTip(ByVal rlviItem As ListViewItem) As String
        Dim rzStr As New Common.Strings
        Dim rzFieldAction As Common.FieldAction

        For Each rzFieldAction In CType(rlviItem.Tag, Common.Action).FieldActions
            rzStr.Add(rzFieldAction.ToString)
        Next

        Return rzStr.ToStringCRLF
    End Function

#End Region

    ''' <summary>
    ''' Selecting two or more rows raises neither event.
    ''' </summary>
    Private Sub ActionListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Me.SelectedIndexChanged
        Select Case SelectedItems.Count
            Case 0
                RaiseEvent NoActionSelected()
            Case 1
                RaiseEvent ActionSelected(CType(SelectedItems(0).Tag, Common.Action))
        End Select
    End Sub
End Class


#Region "Action Context Menu"

''' <summary>
''' A context menu for ActionsListView rows. The entries are created once, and BuildMenu chooses
''' which ones show for the row under it.
''' </summary>
Public Class ActionContextMenu
    Inherits CimeraListViewContextMenu

    ''' <summary>
    ''' The values 0 to 10 are used as indexes into Items, so their order must match the order in
    ''' which the constructor adds the entries.
    ''' </summary>
    Enum MenuItemEntry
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
    ''' Set by ActionsListView.Load. Each object id and the activity id of an action are compared
    ''' with it, so that history and activity entries are not offered for the object already being
    ''' shown.
    ''' </summary>
    Private mstrCurrentObjId As String

    Public Sub New()
        MyBase.New()

        ' The texts given here are placeholders. BuildMenu replaces the text of each entry before
        ' it makes that entry visible.
        Me.Items.Add(New CimeraMenuItemBasic("Display", AddressOf Listview_MenuItem_DisplayAction_Primary))          ' ITEM_DISPLAY_PRIMARY
        Me.Items.Add(New CimeraMenuItemBasic("Display", AddressOf Listview_MenuItem_DisplayAction_Sec1))          ' ITEM_DISPLAY_SEC1
        Me.Items.Add(New CimeraMenuItemBasic("Display", AddressOf Listview_MenuItem_DisplayAction_Sec2))          ' ITEM_DISPLAY_SEC2
        Me.Items.Add(New CimeraMenuItemBasic("Explore", AddressOf Listview_MenuItem_ExploreAction_Primary))  ' ITEM_EXPLORE_PRIMARY
        Me.Items.Add(New CimeraMenuItemBasic("Explore", AddressOf Listview_MenuItem_ExploreAction_Sec1))  ' ITEM_EXPLORE_SEC1
        Me.Items.Add(New CimeraMenuItemBasic("Explore", AddressOf Listview_MenuItem_ExploreAction_Sec2))  ' ITEM_EXPLORE_SEC2
        Me.Items.Add(New CimeraMenuItemBasic("History", AddressOf Listview_MenuItem_HistoryAction_Primary))              ' ITEM_HISTORY_PRIMARY
        Me.Items.Add(New CimeraMenuItemBasic("History", AddressOf Listview_MenuItem_HistoryAction_Sec1))              ' ITEM_HISTORY_SEC1
        Me.Items.Add(New CimeraMenuItemBasic("History", AddressOf Listview_MenuItem_HistoryAction_Sec2))              ' ITEM_HISTORY_SEC2

        Me.Items.Add(New ToolStripSeparator)                                             ' ITEM_SEPARATOR_ACTIVITY
        Me.Items.Add(New CimeraMenuItemBasic("Display Activity", AddressOf Listview_MenuItem_DisplayActivity))       ' ITEM_DISPLAY_ACTIVITY

    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected. The object ids stored on that row's action
    ''' decide which entries appear.
    ''' </summary>
    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)
        Dim rzAction As Common.Action
        Dim mnuItem As ToolStripItem = Nothing
        Dim strPrimaryObjId As String
        Dim strVerb As String

        ClearMenu()

        ' Only allow a single action, primary object id
        If Not rzSelectedListViewItems.Count = 1 Then Exit Sub

        ' Single action, get the primary object id of that action
        SelectedItems = New ArrayList
        ' SelectedItems holds the Action itself rather than the list row, and every menu handler
        ' loops over it.
        rzAction = CType(rzSelectedListViewItems(0).Tag, Common.Action)
        SelectedItems.Add(rzAction)

        strPrimaryObjId = rzAction.PrimaryObjectID
        ' Takes the first word of the action type text in upper case. For example, a type text of
        ' "Delete record" gives "DELETE", which hides the Display and Explore entries.
        strVerb = Common.Action.ToString(rzAction.Type).Split(" ")(0).ToUpper

        ' Display unless the action was a delete
        If Not strVerb = "DELETE" Then
            mnuItem = Me.Items.Item(MenuItemEntry.ITEM_DISPLAY_PRIMARY)
            ' Ids starting with "OLK:" get a fixed label instead of a resolved object spec.
            If strPrimaryObjId.StartsWith("OLK:") Then
                mnuItem.Text = "Display link details"
            Else
                ' The ampersand is doubled because ToolStrip text treats a single & as a mnemonic
                ' marker, which would hide it from the label.
                mnuItem.Text = "Display " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.PrimaryObjectSpec).Replace("&", "&&")
            End If
            mnuItem.Visible = True

            ' Explore only configuration items
            If strPrimaryObjId.StartsWith("CI") Then
                mnuItem = Me.Items.Item(MenuItemEntry.ITEM_EXPLORE_PRIMARY)
                mnuItem.Text = "Explore " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.PrimaryObjectSpec).Replace("&", "&&")
                mnuItem.Visible = True
            End If
        End If

        ' If we are not the current history then we can display the history for the current action
        If strPrimaryObjId <> mstrCurrentObjId Then
            ' History is still offered for deleted objects, since this check runs outside the
            ' DELETE branch.
            mnuItem = Me.Items.Item(MenuItemEntry.ITEM_HISTORY_PRIMARY)
            If strPrimaryObjId.StartsWith("OLK:") Then
                mnuItem.Text = "History of link"
            Else
                mnuItem.Text = "History of " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.PrimaryObjectSpec).Replace("&", "&&")
            End If
            mnuItem.Visible = True
        End If

        ' Secondary options
        strPrimaryObjId = rzAction.SecondaryObjectID1
        ' The variable is reused for the first secondary id. An empty string means the action has
        ' no such object, and the whole block is skipped.
        If strPrimaryObjId <> "" Then
            ' There is a secondary object id 1
            mnuItem = Me.Items.Item(MenuItemEntry.ITEM_DISPLAY_SEC1)
            mnuItem.Text = "Display " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec1).Replace("&", "&&")
            mnuItem.Visible = True

            ' Unlike the primary check, this one needs the colon, so only ids starting with "CI:"
            ' get an Explore entry.
            If strPrimaryObjId.StartsWith("CI:") Then
                mnuItem = Me.Items.Item(MenuItemEntry.ITEM_EXPLORE_SEC1)
                mnuItem.Text = "Explore " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec1).Replace("&", "&&")
                mnuItem.Visible = True
            End If

            ' If we are not the current object
            If strPrimaryObjId <> mstrCurrentObjId Then
                mnuItem = Me.Items.Item(MenuItemEntry.ITEM_HISTORY_SEC1)
                mnuItem.Text = "History of " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec1).Replace("&", "&&")
                mnuItem.Visible = True
            End If
        End If

        ' The second secondary id follows the same rules as the first, using the _SEC2 entries.
        strPrimaryObjId = rzAction.SecondaryObjectID2
        If strPrimaryObjId <> "" Then
            ' There is a secondary object id 2
            mnuItem = Me.Items.Item(MenuItemEntry.ITEM_DISPLAY_SEC2)
            mnuItem.Text = "Display " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec2).Replace("&", "&&")
            mnuItem.Visible = True

            If strPrimaryObjId.StartsWith("CI:") Then
                mnuItem = Me.Items.Item(MenuItemEntry.ITEM_EXPLORE_SEC2)
                mnuItem.Text = "Explore " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec2).Replace("&", "&&")
                mnuItem.Visible = True
            End If

            ' If we are not the current object
            If strPrimaryObjId <> mstrCurrentObjId Then
                mnuItem = Me.Items.Item(MenuItemEntry.ITEM_HISTORY_SEC2)
                mnuItem.Text = "History of " & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(rzAction.SecondaryObjectSpec2).Replace("&", "&&")
                mnuItem.Visible = True
            End If
        End If

        ' We always display the activity unless we're already in the activity
        If rzAction.ActivityID <> mstrCurrentObjId Then
            ' The separator is shown only together with the activity entry, so it never stands
            ' alone below the other entries.
            Me.Items.Item(MenuItemEntry.ITEM_SEPARATOR_ACTIVITY).Visible = True
            Me.Items.Item(MenuItemEntry.ITEM_DISPLAY_ACTIVITY).Visible = True
        End If
    End Sub

    Public Property CurrentObjectID() As String
        Get
            Return mstrCurrentObjId
        End Get
        Set(ByVal strCurrentObjectID As String)
            mstrCurrentObjId = strCurrentObjectID
        End Set
    End Property

    '--------------------------
    ' MENU DISPLAY SUBROUTINES 
    '--------------------------
    Protected Sub Listview_MenuItem_DisplayAction_Primary(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                ' SelectedItems holds at most the one action that BuildMenu chose. The menu itself
                ' is passed as the display context.
                CimeraCommonFunctions.DisplayCimeraObject(rzAction.PrimaryObjectID, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Protected Sub Listview_MenuItem_DisplayAction_Sec1(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                CimeraCommonFunctions.DisplayCimeraObject(rzAction.SecondaryObjectID1, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Protected Sub Listview_MenuItem_DisplayAction_Sec2(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                CimeraCommonFunctions.DisplayCimeraObject(rzAction.SecondaryObjectID2, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    '--------------------------
    ' MENU EXPLORATION SUBROUTINES 
    '--------------------------
    Protected Sub Listview_MenuItem_ExploreAction_Primary(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                ' Unlike Display and History, ExploreCI is given only the object id and no context
                ' list.
                CimeraCommonFunctions.ExploreCI(rzAction.PrimaryObjectID)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Protected Sub Listview_MenuItem_ExploreAction_Sec1(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                CimeraCommonFunctions.ExploreCI(rzAction.SecondaryObjectID1)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Protected Sub Listview_MenuItem_ExploreAction_Sec2(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                CimeraCommonFunctions.ExploreCI(rzAction.SecondaryObjectID2)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    '--------------------------
    ' MENU HISTORY SUBROUTINES 
    '--------------------------
    Protected Sub Listview_MenuItem_HistoryAction_Primary(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                CimeraCommonFunctions.DisplayActionHistory(rzAction.PrimaryObjectID, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Protected Sub Listview_MenuItem_HistoryAction_Sec1(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                CimeraCommonFunctions.DisplayActionHistory(rzAction.SecondaryObjectID1, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Protected Sub Listview_MenuItem_HistoryAction_Sec2(sender As Object, e As EventArgs)
        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                CimeraCommonFunctions.DisplayActionHistory(rzAction.SecondaryObjectID2, New ContextList(New Context(Me)))
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    '--------------------------
    ' MENU ACTIVITY SUBROUTINES 
    '--------------------------
    Sub Listview_MenuItem_DisplayActivity(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim rzAction As Common.Action

            For Each rzAction In SelectedItems
                ' Opens the activity that the action belongs to. BuildMenu hides this entry when
                ' that activity is already the current object.
                CimeraCommonFunctions.DisplayActivity(rzAction.ActivityID)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try

    End Sub

End Class

#End Region
