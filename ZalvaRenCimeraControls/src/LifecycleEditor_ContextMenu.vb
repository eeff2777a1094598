#Region "Class 'LifecycleEditorContextMenu'"
''' <summary>
''' Define the lifecycle network chart context menu
''' </summary>
''' <remarks></remarks>
Public Class LifecycleEditor_ContextMenu : Inherits CimeraContextMenu

    ''' <summary>
    ''' Each value is the index of its entry in Items, so the order here must match the order of the
    ''' Items.Add calls in the constructor: ITEM_DISPLAY_STATUS is 0 and ITEM_SET_TRANSITION_STATE
    ''' is 5.
    ''' </summary>
    Enum MenuItemEntry
        ITEM_DISPLAY_STATUS
        ITEM_REMOVE_STATUS
        ITEM_ADD_STATUS_SUBMENU
        ITEM_SET_AS_INITIAL_STATE
        ITEM_DELETE_TRANSITION
        ITEM_SET_TRANSITION_STATE
    End Enum

#Region "Class 'MenuItem_DisplayStatus'"
    Private Class MenuItem_DisplayStatus : Inherits CimeraMenuItem
        Public Sub New()
            MyBase.New("Display")
        End Sub
        Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
            ' SelectedItems(0) is the diagram item that BuildMenu stored, and this entry is shown
            ' only when that item is a Node. Its Tag carries the StatusNodeInfo.
            Dim zNodeInfo As StatusNodeInfo = CType(CType(rzContextMenu.SelectedItems.Item(0), ZalvaRen.NetworkDiagram.Node).Tag, StatusNodeInfo)
            ' Opens the status editor in Display mode, so the status is shown read-only from this
            ' menu.
            Form_StatusEditor.Display(zNodeInfo.StatusId, DisplayMode.Display)
        End Sub
    End Class
#End Region

#Region "Class 'MenuItem_RemoveStatus'"
    ''' <summary>
    ''' Removes the selected status after dropping every connector that touches it; the other
    ''' statuses stay, linked or not.
    ''' </summary>
    Private Class MenuItem_RemoveStatus : Inherits CimeraMenuItem
        Public Sub New()
            MyBase.New("Remove")
        End Sub
        Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
            ' Nested items reach the editor by casting the menu back to
            ' LifecycleEditor_ContextMenu, so these items work only inside this menu type.
            Dim zNetworkDiagram As ZalvaRen.NetworkDiagram.NetworkGraph = CType(rzContextMenu, LifecycleEditor_ContextMenu).Editor.NetworkDiagram
            Dim zNode As ZalvaRen.NetworkDiagram.Node = CType(rzContextMenu.SelectedItems.Item(0), ZalvaRen.NetworkDiagram.Node)

            'Delete any connectors that reference the node
            For i As Int32 = zNetworkDiagram.Connectors.Count - 1 To 0 Step -1
                Dim zConnector As ZalvaRen.NetworkDiagram.Connector = zNetworkDiagram.Connectors.Item(i)
                If zConnector.FromNode Is zNode Then zNetworkDiagram.RemoveConnector(zConnector)
                If zConnector.ToNode Is zNode Then zNetworkDiagram.RemoveConnector(zConnector)
            Next

            'Now delete the node
            zNetworkDiagram.RemoveNode(zNode)

            'Recalculate the layout of the nodes
            zNetworkDiagram.DoLayout()
        End Sub
    End Class
#End Region

#Region "Class 'MenuItem_SetAsInitialState'"
    Private Class MenuItem_SetAsInitialState : Inherits CimeraMenuItem
        Public Sub New()
            MyBase.New("Set as initial state")
        End Sub
        Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
            Dim zNetworkDiagram As ZalvaRen.NetworkDiagram.NetworkGraph = CType(rzContextMenu, LifecycleEditor_ContextMenu).Editor.NetworkDiagram
            ' BuildMenu shows this entry only for a node that is not already the initial state,
            ' and only when the editor is not read-only.
            Dim zNode As ZalvaRen.NetworkDiagram.Node = CType(rzContextMenu.SelectedItems.Item(0), ZalvaRen.NetworkDiagram.Node)

            'Clear any existing initial state nodes
            For Each curNode In zNetworkDiagram.Nodes.Values
                Dim zNodeInfo As StatusNodeInfo = CType(curNode.Tag, StatusNodeInfo)
                If zNodeInfo.FirstState Then
                    zNodeInfo.FirstState = False
                    ' The suffix removed here is exactly the one appended below. Replace with
                    ' CompareMethod.Text matches it without regard to case.
                    curNode.Text = Microsoft.VisualBasic.Replace(curNode.Text, " " & vbCrLf & "[Initial State]", "", Compare:=CompareMethod.Text)
                End If
            Next

            'Set the initial state node
            CType(zNode.Tag, StatusNodeInfo).FirstState = True
            ' The suffix goes on a new line of the node caption, and the next run of this handler
            ' strips it again.
            zNode.Text &= " " & vbCrLf & "[Initial State]"
        End Sub
    End Class
#End Region

#Region "Class 'MenuItem_DeleteTransition'"
    Private Class MenuItem_DeleteTransition : Inherits CimeraMenuItem
        Public Sub New()
            MyBase.New("Delete transition")
        End Sub
        Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
            Dim zNetworkDiagram As ZalvaRen.NetworkDiagram.NetworkGraph = CType(rzContextMenu, LifecycleEditor_ContextMenu).Editor.NetworkDiagram
            ' This entry is shown only when a Connector is selected and the editor is not
            ' read-only.
            Dim zConnector As ZalvaRen.NetworkDiagram.Connector = CType(rzContextMenu.SelectedItems.Item(0), ZalvaRen.NetworkDiagram.Connector)

            'Delete the link
            zNetworkDiagram.RemoveConnector(zConnector)

            'Delete any unconnected links
            zNetworkDiagram.RemoveUnconnectedNodes()

            'Recalculate the layout of the nodes
            zNetworkDiagram.DoLayout()
        End Sub
    End Class
#End Region

#Region "Class 'MenuItem_SetTransitionState'"
    Private Class MenuItem_SetTransitionState : Inherits CimeraMenuItem
        Public Sub New()
            ' This caption is a placeholder. BuildMenu rewrites the Text on each build to match
            ' the selected link's current state.
            MyBase.New("Set as normal transition")
        End Sub
        Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
            Dim zEditor As Form_LifecycleEditor = CType(rzContextMenu, LifecycleEditor_ContextMenu).Editor
            Dim zConnector As ZalvaRen.NetworkDiagram.Connector = CType(rzContextMenu.SelectedItems.Item(0), ZalvaRen.NetworkDiagram.Connector)
            Dim zConnectorInfo As TransitionConnectorInfo = CType(zConnector.Tag, TransitionConnectorInfo)

            'Set the normal/abnormal colour and line style
            If zConnectorInfo.NormalTransition Then
                zConnector.NormalStyle = zEditor.StyleLinkAbnormal
            Else
                zConnector.NormalStyle = zEditor.StyleLinkNormal
            End If

            'Toggle the state of the link
            zConnectorInfo.NormalTransition = Not zConnectorInfo.NormalTransition
        End Sub
    End Class
#End Region

#Region "Class 'MenuItem_AddTransitionToExistingStatus'"
    ''' <summary>
    ''' One instance is created per candidate status on each BuildMenu. The caption is the status
    ''' title and the Tag is the status ID.
    ''' </summary>
    Private Class MenuItem_AddTransitionToExistingStatus : Inherits CimeraMenuItem
        Public Sub New(ByVal rTitle As String)
            MyBase.New(rTitle)
        End Sub
        Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
            Dim zEditor As Form_LifecycleEditor = CType(rzContextMenu, LifecycleEditor_ContextMenu).Editor
            Dim zFromNode As ZalvaRen.NetworkDiagram.Node = CType(rzContextMenu.SelectedItems.Item(0), ZalvaRen.NetworkDiagram.Node)
            ' Tag was set in BuildMenu to the text after the last "|" of the combined "title|ID"
            ' entry.
            Dim zStatusID As String = Me.Tag

            'Loop through the list of nodes and add a link to the one with the specified status ID
            For Each zNode In zEditor.NetworkDiagram.Nodes.Values
                ' Nodes are matched by Name against the stored status ID, and a link is added for
                ' each node that matches.
                If zNode.Name = zStatusID Then
                    zEditor.AddLink(zFromNode.Name, zNode.Name, True)
                End If
            Next

            'Now that they've been added, recalculate all the node positions
            zEditor.NetworkDiagram.DoLayout()
        End Sub
    End Class
#End Region

#Region "Class 'MenuItem_AddTransitionToStatus'"
    ''' <summary>
    ''' This is the fallback entry at the bottom of the submenu. It lets the user pick a status that
    ''' may not be in the diagram yet.
    ''' </summary>
    Private Class MenuItem_AddTransitionToStatus : Inherits CimeraMenuItem
        Public Sub New()
            MyBase.New("Select other status...")
        End Sub
        Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
            Dim zEditor As Form_LifecycleEditor = CType(rzContextMenu, LifecycleEditor_ContextMenu).Editor
            Dim zFromNode As ZalvaRen.NetworkDiagram.Node = CType(rzContextMenu.SelectedItems.Item(0), ZalvaRen.NetworkDiagram.Node)
            Dim zStatusCollection As Common.StatusCollection = Nothing
            Dim zIgnoreList As New Common.KeyList
            Dim zNewNode As ZalvaRen.NetworkDiagram.Node = Nothing

            'Select the status
            zIgnoreList.Add(zFromNode.Name)
            If Form_Admin_SelectSTA.DisplayModal(Nothing, zIgnoreList, Nothing, False, "Select Status", "Select status to add to the lifecycle", zStatusCollection) = DialogResult.OK Then
                ' Only the first status in the returned collection is used, even if the dialog
                ' returned more.
                Dim zStatus As Common.Status = zStatusCollection.Item(1)

                'Add the status 
                If zEditor.NetworkDiagram.Nodes.ContainsKey(zStatus.ObjectID) Then
                    zNewNode = zEditor.NetworkDiagram.Nodes.Item(zStatus.ObjectID)
                Else
                    zNewNode = zEditor.AddStatus(zStatus)
                End If

                'Add a link between the two nodes
                zEditor.AddLink(zFromNode.Name, zNewNode.Name, True)

                'Recalculate the layout of the nodes
                zEditor.NetworkDiagram.DoLayout()
            End If
        End Sub
    End Class
#End Region


    ''' <summary>
    ''' This is the editor whose NetworkDiagram and read-only state drive both BuildMenu and every
    ''' item's click handler.
    ''' </summary>
    Private mEditor As Form_LifecycleEditor

    Sub New(ByVal rEditor As Form_LifecycleEditor)
        mEditor = rEditor

        ' The add order fixes each entry's index and must stay aligned with MenuItemEntry.
        Items.Add(New MenuItem_DisplayStatus())
        Items.Add(New MenuItem_RemoveStatus())
        ' This is a plain item with no click handler of its own. BuildMenu refills its drop-down
        ' with MenuItem_AddTransitionToExistingStatus entries each time.
        Items.Add(New ToolStripMenuItem("Add transition to status"))
        Items.Add(New MenuItem_SetAsInitialState())
        Items.Add(New MenuItem_DeleteTransition())
        Items.Add(New MenuItem_SetTransitionState())

        ' The Display entry is the default.
        DefaultItem = MenuItemEntry.ITEM_DISPLAY_STATUS
    End Sub

    Public ReadOnly Property Editor() As Form_LifecycleEditor
        Get
            Return mEditor
        End Get
    End Property

    ''' <summary>
    ''' BuildMenu is expected to run before the menu opens. It sets SelectedItems, which every click
    ''' handler reads as Item(0), and it decides which entries are visible.
    ''' </summary>
    Public Overloads Sub BuildMenu()
        ClearMenu()

#Region "Build the submenu for adding a new transition"
        'Clear any existing sub menu entries
        Dim zSubMenuEntry As ToolStripMenuItem = CType(Items(MenuItemEntry.ITEM_ADD_STATUS_SUBMENU), ToolStripMenuItem)
        While zSubMenuEntry.DropDownItems.Count > 0
            Dim zSubMenuItem As ToolStripItem = zSubMenuEntry.DropDownItems.Item(0)
            zSubMenuEntry.DropDownItems.RemoveAt(0)
            zSubMenuItem.Dispose()
        End While
#End Region

#Region "Add a context menu for the selected node"
        ' Entries are only ever switched to visible below; none are hidden here. With nothing
        ' selected, no entry is turned on.
        If Not (mEditor.NetworkDiagram.SelectedItem Is Nothing) Then
            ' A fresh single-item list is built each time, so handlers never act on an earlier
            ' selection.
            SelectedItems = New ArrayList
            SelectedItems.Add(mEditor.NetworkDiagram.SelectedItem)

            If TypeOf (mEditor.NetworkDiagram.SelectedItem) Is ZalvaRen.NetworkDiagram.Node Then
                Dim zNodeInfo As StatusNodeInfo = CType(CType(mEditor.NetworkDiagram.SelectedItem, ZalvaRen.NetworkDiagram.Node).Tag, StatusNodeInfo)
                Dim zStatusIDList As List(Of String)
                Dim zExistingStatusList As List(Of String)

                ' Display is offered for any selected node, even in read-only mode. In read-only
                ' mode it is the only entry this method turns on.
                Items.Item(MenuItemEntry.ITEM_DISPLAY_STATUS).Visible = True  'Display item always currently visible
                If (Not mEditor.IsReadOnly()) Then
                    ' The initial-state node cannot be removed or re-marked as initial from this
                    ' menu.
                    If Not zNodeInfo.FirstState Then
                        Items.Item(MenuItemEntry.ITEM_SET_AS_INITIAL_STATE).Visible = True
                        Items.Item(MenuItemEntry.ITEM_REMOVE_STATUS).Visible = True
                    End If

#Region "Select a list of the status that can be linked into"
                    'Get a list of the status not already linked from the selected node
                    zStatusIDList = New List(Of String)
                    ' The node's own ID is excluded up front, so the submenu never offers a link
                    ' from a status to itself.
                    zStatusIDList.Add(zNodeInfo.StatusId)
                    For Each curLink In mEditor.NetworkDiagram.Connectors
                        ' Each connector leaving the selected status adds its target's ID.
                        ' Statuses that are already linked to are then left out of the submenu.
                        If CType(curLink.FromNode.Tag, StatusNodeInfo).StatusId = zNodeInfo.StatusId Then zStatusIDList.Add(CType(curLink.ToNode.Tag, StatusNodeInfo).StatusId)
                    Next

                    'And add the remaining (valid) status to the list
                    zExistingStatusList = New List(Of String)
                    ' The diagram's node keys are compared with StatusId values here, so keys and
                    ' status IDs are taken to be the same strings.
                    For Each zStatusID In mEditor.NetworkDiagram.Nodes.Keys
                        If Not zStatusIDList.Contains(zStatusID) Then
                            ' The displayed title is the node caption. For the initial-state node,
                            ' that caption includes its "[Initial State]" line.
                            Dim zTitle As String = mEditor.NetworkDiagram.Nodes.Item(zStatusID).Text
                            ' Title and ID are joined with "|" so sorting orders by title while
                            ' keeping the ID; the split below relies on the ID holding no "|".
                            zExistingStatusList.Add(zTitle & "|" & zStatusID)
                        End If
                    Next
#End Region

#Region "Add each status to the menu item (ordered)"
                    If zExistingStatusList.Count > 0 Then
                        ' Because the title leads, sorting orders the entries by title. For
                        ' example, "Closed|C9" comes before "Open|A1".
                        If zExistingStatusList.Count > 1 Then zExistingStatusList.Sort()
                        For Each zStatusCombined As String In zExistingStatusList
                            ' The string is split at the last "|" so a title that contains "|"
                            ' stays whole. "A|B|ID7" gives the title "A|B" and the ID "ID7".
                            Dim zParts() As String = {zStatusCombined.Substring(0, zStatusCombined.LastIndexOf("|"c)), zStatusCombined.Substring(zStatusCombined.LastIndexOf("|"c) + 1)}
                            Dim zNewMenuItem As New MenuItem_AddTransitionToExistingStatus(zParts(0))
                            zNewMenuItem.Tag = zParts(1)
                            zSubMenuEntry.DropDownItems.Add(zNewMenuItem)
                        Next

                        'And add a menu separator between these items and the 'Select other status' item
                        zSubMenuEntry.DropDownItems.Add(New ToolStripSeparator)
                    End If
#End Region

                    'Create a dummy sub menu entry to ensure that the parent sub menu entry menu item displays
                    zSubMenuEntry.DropDownItems.Add(New MenuItem_AddTransitionToStatus())
                    zSubMenuEntry.Visible = True
                    ' The node branch is complete here, so nothing further runs for a node.
                    Exit Sub
                End If

            ElseIf Not mEditor.IsReadOnly() Then
                ' Any selected item that is not a Node is treated as a Connector and cast to one.
                Dim zTransitionConnectorInfo As TransitionConnectorInfo = CType(CType(mEditor.NetworkDiagram.SelectedItem, ZalvaRen.NetworkDiagram.Connector).Tag, TransitionConnectorInfo)

                'There's no reverse 'delete link' button, nor can links be deleted when loading
                Items.Item(MenuItemEntry.ITEM_DELETE_TRANSITION).Visible = True

                Items.Item(MenuItemEntry.ITEM_SET_TRANSITION_STATE).Visible = True
                ' The caption names the action the toggle would take. A normal link offers "Set as
                ' abnormal transition" and an abnormal one offers the reverse.
                If (zTransitionConnectorInfo.NormalTransition) Then
                    Items.Item(MenuItemEntry.ITEM_SET_TRANSITION_STATE).Text = "Set as abnormal transition"
                Else
                    Items.Item(MenuItemEntry.ITEM_SET_TRANSITION_STATE).Text = "Set as normal transition"
                End If
            End If
        End If
#End Region

    End Sub

End Class
#End Region
