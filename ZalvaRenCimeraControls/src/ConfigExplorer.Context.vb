' Builds and drives the right-click menu of the configuration explorer tree. The constructor adds
' every entry once, in the order of MenuItemEntry, so each enum value is also the index of its
' entry in Items. BuildMenu is called with the clicked node: it calls ClearMenu, makes visible the
' entries that suit that node's class and the user's access level, and stores the node in
' mzSelectedNode. Each click handler later reads mzSelectedNode, casts it to the node class it
' expects, and hands the object or link ID to CimeraCommonFunctions or a form, reporting any
' exception through Form_ErrorDisplay.
Option Strict On
Option Explicit On
Option Infer Off

Imports Infragistics.Win.UltraWinTree

Imports ZalvaRen.Cimera.Common

''' <summary>
''' One menu serves every node class of the explorer; which entries appear is decided on each call
''' to BuildMenu, not by building separate menus.
''' </summary>
Public Class ConfigExplorerContextMenu
    Inherits CimeraTreeViewContextMenu
    ' Define the various menu entries we will be using here
    Public Enum MenuItemEntry
        ' Menu Entries for Version Explorer
        ITEM_DISPLAY_CI = 0
        ''' <summary>
        ''' Values count up from ITEM_DISPLAY_CI = 0 with no gaps, so ITEM_UPDATE_CI is 1,
        ''' ITEM_RELATED_SEPARATOR is 8 and ITEM_CUSTOM is 23. They must line up with the 24
        ''' Items.Add calls in the constructor; adding, removing or reordering an entry on one side
        ''' only makes BuildMenu show the wrong item.
        ''' </summary>
        ITEM_UPDATE_CI
        ITEM_DELETE_CI
        ITEM_PROMOTE_CI
        ITEM_PEDIGREE
        ITEM_HISTORY_CI
        ITEM_PRINT_CI
        ITEM_REPORT_CI
        ITEM_RELATED_SEPARATOR
        ITEM_LIST_RELATED
        ITEM_LIST_LINKED
        ITEM_CREATE_SEPARATOR
        ITEM_CREATECIV
        ITEM_LINKSEPARATOR
        ITEM_DISPLAY_LINK
        ITEM_HISTORY_LINK
        ITEM_OPTIONSSEPARATOR
        ITEM_SETROOT
        ITEM_OPENNEWEXPLORER
        ITEM_REFRESH
        ITEM_CLIPBOARD_SEP
        ITEM_COPYTOCLIPBOARD
        ITEM_CUSTOM_SEP
        ITEM_CUSTOM
    End Enum

#Region " Menu Construction "
    ''' <summary>
    ''' Entries are only created here and none is shown or hidden until BuildMenu runs; each Add
    ''' fills the next index, so keep this sequence in step with MenuItemEntry.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Display CI
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Display", Nothing, AddressOf Explorer_Menuitem_DisplayCI))
        ' Update CI
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Update", Nothing, AddressOf Explorer_MenuItem_Update))
        ' Delete CI
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Delete", Nothing, AddressOf Explorer_MenuItem_Delete))
        ' Promote CI
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Promote", Nothing, AddressOf Explorer_MenuItem_Promote))
        ' Display Version Pedigree
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Version Pedigree", Nothing, AddressOf Explorer_MenuItem_Pedigree))
        ' Display CIs history
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("History", Nothing, AddressOf Explorer_MenuItem_HistoryCI))
        ' Print CI
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Print", Nothing, AddressOf Explorer_MenuItem_PrintCI))
        ' Report on CI
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Report", Nothing, AddressOf Explorer_MenuItem_ReportCI))
        ' Index 8, ITEM_RELATED_SEPARATOR, which BuildMenu never sets, so it keeps whatever
        ' visibility ClearMenu leaves.
        Items.Add(New System.Windows.Forms.ToolStripSeparator())
        ' List 1 level of related CIs
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("List related Items", Nothing, AddressOf Explorer_MenuItem_ListRelated))
        ' Index 10, offered only for expanded link nodes that have children, because its handler
        ' lists those child nodes.
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("List linked Items", Nothing, AddressOf Explorer_MenuItem_ListLinkedItems))
        Items.Add(New System.Windows.Forms.ToolStripSeparator())
        ' Create new CI version
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Create new Version", Nothing, AddressOf Explorer_MenuItem_NewVersion))
        Items.Add(New System.Windows.Forms.ToolStripSeparator())
        ' Display Link
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Display Link", Nothing, AddressOf Explorer_Menuitem_DisplayLink))
        ' Display Link History
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Link History", Nothing, AddressOf Explorer_MenuItem_HistoryLink))
        Items.Add(New System.Windows.Forms.ToolStripSeparator())
        ' Set selected node as root of explorer
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Set Root", Nothing, AddressOf Explorer_MenuItem_SetRoot))
        ' Open a new Explorer rooted at this node
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Open in a new window", Nothing, AddressOf Explorer_MenuItem_NewWindow))
        ' Refresh this node
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Refresh", Nothing, AddressOf Explorer_MenuItem_Refresh))
        Items.Add(New System.Windows.Forms.ToolStripSeparator())
        ' Copy CI to cimera clipboard
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Copy to Clipboard", Nothing, AddressOf Explorer_CopyToCimeraClipboard))
        ' Index 22, ITEM_CUSTOM_SEP, whose visibility on item nodes is the result of
        ' LoadCustomSubmenu.
        Items.Add(New System.Windows.Forms.ToolStripSeparator())
        ' Index 23 has no click handler, and BuildMenu hides it on item nodes.
        Items.Add(New System.Windows.Forms.ToolStripMenuItem("Custom"))
    End Sub
#End Region

#Region " Menu Setup "
    ''' <summary>
    ''' DirectCast throws InvalidCastException if the node is not a ConfigExplorerNode. Entries are
    ''' mostly only switched on, so anything not named for the node's class keeps the state that
    ''' ClearMenu leaves.
    ''' </summary>
    Public Overrides Sub BuildMenu(ByRef rzSelectedNode As UltraTreeNode)
        Dim lzNode As ConfigExplorerNode = DirectCast(rzSelectedNode, ConfigExplorerNode)
        Dim lzItemNode As ConfigExplorerNode_Item

        ' Called before the cases below, which mostly only set Visible to True and leave every
        ' other entry as ClearMenu leaves it.
        ClearMenu()

        ' Select Case True takes the first case whose TypeOf test holds, so if one node class
        ' derived from another, the earlier case would claim it.
        Select Case True
            Case TypeOf lzNode Is ConfigExplorerNode_Item
                lzItemNode = DirectCast(lzNode, ConfigExplorerNode_Item)

                ' Display CI
                Items.Item(MenuItemEntry.ITEM_DISPLAY_CI).Visible = True
                ' Update CI
                Items.Item(MenuItemEntry.ITEM_UPDATE_CI).Visible = True
                Items.Item(MenuItemEntry.ITEM_DELETE_CI).Visible = True
                ' Promote CI
                If lzItemNode.ItemObjSpec.ObjectID.GetCimeraObjectTypeFromObjectId() <> CimeraObjectType.Unknown Then
                    Items.Item(MenuItemEntry.ITEM_PROMOTE_CI).Visible = True
                End If
                ' Show Version Pedigree and the Create a CI Version option
                If lzItemNode.ItemObjSpec.ObjectID.GetCimeraObjectTypeFromObjectId() <> CimeraObjectType.CI Then
                    Items.Item(MenuItemEntry.ITEM_PEDIGREE).Visible = True
                    Items.Item(MenuItemEntry.ITEM_CREATECIV).Visible = True
                End If
                ' CI History
                Items.Item(MenuItemEntry.ITEM_HISTORY_CI).Visible = True
                ' Print CI
                Items.Item(MenuItemEntry.ITEM_PRINT_CI).Visible = True
                ' Report on CI
                Items.Item(MenuItemEntry.ITEM_REPORT_CI).Visible = True
                ' Relationship list
                Items.Item(MenuItemEntry.ITEM_LIST_RELATED).Visible = True
                ' Link options (Only if the CI is linked)
                If lzItemNode.LinkId <> "" Then
                    ' The separator is switched on only with the two link entries, so it never
                    ' appears without them; both of their handlers read LinkId.
                    Items.Item(MenuItemEntry.ITEM_LINKSEPARATOR).Visible = True
                    Items.Item(MenuItemEntry.ITEM_DISPLAY_LINK).Visible = True
                    Items.Item(MenuItemEntry.ITEM_HISTORY_LINK).Visible = True
                End If
                ' Explorer options 
                Items.Item(MenuItemEntry.ITEM_OPTIONSSEPARATOR).Visible = True
                Items.Item(MenuItemEntry.ITEM_SETROOT).Visible = True
                Items.Item(MenuItemEntry.ITEM_OPENNEWEXPLORER).Visible = True
                Items.Item(MenuItemEntry.ITEM_REFRESH).Visible = True
                Items.Item(MenuItemEntry.ITEM_CLIPBOARD_SEP).Visible = True
                Items.Item(MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = True

                ' Custom Menu options
                Dim lzObjects As New CimeraObjects
                Items.Item(MenuItemEntry.ITEM_CUSTOM).Visible = False
                ' The custom separator shows only when LoadCustomSubmenu returns True; the call
                ' receives the whole Items collection and the item's spec, while the plain Custom
                ' entry stays hidden.
                Items.Item(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = LoadCustomSubmenu(Items, lzItemNode.ItemObjSpec)

                ' This runs after every entry above is set, so it overrides them: a read-only user
                ' loses Update, Delete, Promote, Create new Version and Copy to Clipboard but
                ' keeps Display, History, Pedigree, Print, Report, relations and explorer options.
                ' If it ran earlier, the lines above would show those entries again.
                If CimeraGlobal.gzSession.User.AccessLevel = User.eAccessLevel.[ReadOnly] Then
                    Items.Item(MenuItemEntry.ITEM_UPDATE_CI).Visible = False
                    Items.Item(MenuItemEntry.ITEM_DELETE_CI).Visible = False
                    Items.Item(MenuItemEntry.ITEM_PROMOTE_CI).Visible = False
                    Items.Item(MenuItemEntry.ITEM_CREATECIV).Visible = False
                    Items.Item(MenuItemEntry.ITEM_CLIPBOARD_SEP).Visible = False
                    Items.Item(MenuItemEntry.ITEM_COPYTOCLIPBOARD).Visible = False
                End If
            Case TypeOf lzNode Is ConfigExplorerNode_Link
                ' List linked Items needs the children to be loaded, so a collapsed link node, or
                ' one without child nodes, gets only Refresh.
                If lzNode.Expanded = True AndAlso lzNode.Nodes.Count > 0 Then
                    ' This returns a list of CIs that are linked to the component with the relationship of this link
                    Items.Item(MenuItemEntry.ITEM_LIST_LINKED).Visible = True
                End If
                ' Refresh (Link)
                Items.Item(MenuItemEntry.ITEM_REFRESH).Visible = True
            ' This case and the Versions case offer only List related Items and Refresh; that
            ' handler reads ItemObjId from both classes.
            Case TypeOf lzNode Is ConfigExplorerNode_VersionOf ' (Version Of)
                ' These are items in the explorer that are a version of a client
                ' List related Items
                Items.Item(MenuItemEntry.ITEM_LIST_RELATED).Visible = True
                ' Refresh (Version Of)  
                Items.Item(MenuItemEntry.ITEM_REFRESH).Visible = True
            Case TypeOf lzNode Is ConfigExplorerNode_Versions
                ' These are the client items below which are the versions
                ' List related Items
                Items.Item(MenuItemEntry.ITEM_LIST_RELATED).Visible = True
                'Refresh (Client Nodes)
                Items.Item(MenuItemEntry.ITEM_REFRESH).Visible = True
            ' Refresh is the one entry that every node class receives; here it is the only one.
            Case Else
                ' Refresh (Generic)
                Items.Item(MenuItemEntry.ITEM_REFRESH).Visible = True
        End Select
        ' The node is stored after the menu is built. Every click handler reads this field, so
        ' each one acts on the node the menu was last built for.
        mzSelectedNode = rzSelectedNode
    End Sub

#End Region

#Region " Click Handlers "
    ' Display the selected Item
    Private Sub Explorer_Menuitem_DisplayCI(ByVal sender As Object, ByVal e As EventArgs)
        ' The item entries are shown only on ConfigExplorerNode_Item nodes, so this cast and the
        ' same cast in the handlers below expect that class. A failed cast or a failing call ends
        ' in the Catch, which shows the error through CIM001 instead of raising it.
        Try
            Dim lstrObjectID As String = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID
            CimeraCommonFunctions.DisplayCI(lstrObjectID, New ContextList(New Context(Me)))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Update selected CI
    Private Sub Explorer_MenuItem_Update(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lstrObjectID As String = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID

            CimeraCommonFunctions.UpdateCI(lstrObjectID, New ContextList(New Context(Me)))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Delete selected CI
    Private Sub Explorer_MenuItem_Delete(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lzReason As ReasonInfo = Nothing
            ' The reason starts as Nothing and is passed to DeleteCI_Prompt along with the ID and
            ' the context.
            CimeraCommonFunctions.DeleteCI_Prompt(DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID, lzReason, New ContextList(New Context(Me)))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Display version pedigree
    Private Sub Explorer_MenuItem_Pedigree(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lstrObjectID As String = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID
            ' The handler routes by ID prefix. An ID that begins with "CIS:" fills the first
            ' argument of Form_Pedigree.Display and leaves the second empty; any other ID goes in
            ' the second argument.
            If lstrObjectID.StartsWith("CIS:") Then
                Form_Pedigree.Display(lstrObjectID, "")
            Else
                Form_Pedigree.Display("", lstrObjectID)
            End If
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Create a new version of the selected CI
    Private Sub Explorer_MenuItem_NewVersion(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lstrObjectId As String = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID
            CimeraCommonFunctions.CreateCIVersion(lstrObjectId, New ContextList(New Context(Me)))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Display the history for the selected Item
    Private Sub Explorer_MenuItem_HistoryCI(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lstrObjectID As String = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID
            CimeraCommonFunctions.DisplayActionHistory(lstrObjectID, New ContextList(New Context(Me)))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Print the selected Item
    Private Sub Explorer_MenuItem_PrintCI(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' PrintItems takes a key list, so the single ID is wrapped in a one-element KeyList;
            ' Report below does the same.
            Form_DisplayItem.PrintItems(New KeyList() From {DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID})
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Report on the selected Item and its relationships
    Private Sub Explorer_MenuItem_ReportCI(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Form_DisplayItem.ReportItems(New KeyList() From {DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID})
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Copy the Item to the Cimera Clipboard
    Private Sub Explorer_CopyToCimeraClipboard(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The text clipboard gets the spec's resolved display text, while the Cimera clipboard
            ' gets the object ID. The Cimera clipboard is emptied before the Add, so afterwards
            ' this item is its only entry.
            Clipboard.SetText(CimeraGlobal.gzSession.Cache.ResolveObjectReferences(DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ToString))
            CimeraGlobal.gzSession.CimeraClipboard.EmptyClipboard()
            Dim lzErr As ErrorInfo = Nothing

            ' The ID goes into the recent items list before the Add, so it is recorded even when
            ' the Add reports an error.
            CimeraGlobal.gzSession.RecentItemsList.Add(DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID)
            ' lzErr starts as Nothing; it is shown only when Add returns more than 0.
            If CimeraGlobal.gzSession.CimeraClipboard.Add(DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID, lzErr) > 0 Then
                Form_ErrorDisplay.Display(lzErr)
            End If
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' List those CIs that are linked to this CI on the related link
    Private Sub Explorer_MenuItem_ListLinkedItems(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lzItems As New KeyList
            Dim lzLinkNode As ConfigExplorerNode_Link = DirectCast(mzSelectedNode, ConfigExplorerNode_Link)
            Dim lzRelatedCINode As ConfigExplorerNode_Item

            ' Each child of the link node is converted to ConfigExplorerNode_Item; a child of any
            ' other class raises an exception that ends in the Catch.
            For Each lzRelatedCINode In lzLinkNode.Nodes
                lzItems.Add(lzRelatedCINode.ItemObjSpec.ObjectID)
            Next

            ' The link node's Parent must be an item node. The title reads List of Items related
            ' to 'A' with relationship 'B', where A is the parent's resolved spec text and B is
            ' the link node's own text.
            Dim lstrTitle As String = "List of Items related to '" & CimeraGlobal.gzSession.Cache.ResolveObjectReferences(DirectCast(lzLinkNode.Parent, ConfigExplorerNode_Item).ItemObjSpec.ToString) & "' with relationship '" & lzLinkNode.Text & "'"
            Form_CIList.Display(lzItems, lstrTitle)
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Build a list of those linked to the current Item and give the user the option to open each one in Cimera explorer
    Private Sub Explorer_MenuItem_ListRelated(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lzSelectedNode As ConfigExplorerNode = DirectCast(mzSelectedNode, ConfigExplorerNode)
            Dim lstrItemObjID As String = ""

            ' BuildMenu offers this entry only on these three classes. Versions and VersionOf
            ' nodes carry ItemObjId directly, while item nodes take the ID from their spec.
            Select Case True
                Case TypeOf lzSelectedNode Is ConfigExplorerNode_Versions
                    lstrItemObjID = DirectCast(lzSelectedNode, ConfigExplorerNode_Versions).ItemObjId ' this is for clients
                Case TypeOf lzSelectedNode Is ConfigExplorerNode_VersionOf
                    lstrItemObjID = DirectCast(lzSelectedNode, ConfigExplorerNode_VersionOf).ItemObjId ' this is for versions
                Case TypeOf lzSelectedNode Is ConfigExplorerNode_Item
                    lstrItemObjID = DirectCast(lzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID
            End Select
            ' The title is the resolved text of the spec that the cache returns for the ID, and
            ' the ID itself is passed as a one-key KeyList.
            CimeraCommonFunctions.ListItemsRelatedTo(New KeyList(lstrItemObjID), CimeraGlobal.gzSession.Cache.ResolveObjectReferences(CimeraGlobal.gzSession.Cache.GetObjectSpec(lstrItemObjID).ToString))

        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Promote the selected CI
    Private Sub Explorer_MenuItem_Promote(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lzOriginalObjSpec As ObjectSpec = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec
            Dim lzNewCI As CIObject = Nothing
            Dim lnOutCome As Integer
            Dim lbCancelled As Boolean

            ' PromoteCI returns an outcome and sets lzNewCI and lbCancelled, both of which are
            ' read below.
            lnOutCome = CimeraCommonFunctions.PromoteCI(lzOriginalObjSpec.ObjectID, lzNewCI, New ContextList(New Context(Me)), lbCancelled)

            If lbCancelled = True Then Exit Sub
            ' Only outcomes of 4 or less reach the renaming below. For example, outcome 3 renames
            ' the node and outcome 5 leaves it as it was.
            If lnOutCome > 4 Then Exit Sub

            Dim lstrOldVersion As String = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzOriginalObjSpec.ToString)
            Dim lstrNewVesion As String = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(lzNewCI.ToObjectSpec.ToString)
            ' The node's text is patched in place instead of refreshing the tree: every occurrence
            ' of the old resolved spec text becomes the new one. If the old text does not occur,
            ' the node keeps its text.
            mzSelectedNode.Text = mzSelectedNode.Text.Replace(lstrOldVersion, lstrNewVesion)

        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Display the Link
    Private Sub Explorer_Menuitem_DisplayLink(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' This entry is offered only on item nodes that carry a LinkId, and that LinkId is
            ' what gets passed here.
            Dim lstrLinkID As String = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).LinkId
            CimeraCommonFunctions.DisplayLink(lstrLinkID, New ContextList(New Context(Me)))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Display the history of the link
    Private Sub Explorer_MenuItem_HistoryLink(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lstrLinkID As String = DirectCast(mzSelectedNode, ConfigExplorerNode_Item).LinkId
            ' This uses the same history function as the item entry, but passes the link ID
            ' instead of the object ID.
            CimeraCommonFunctions.DisplayActionHistory(lstrLinkID, New ContextList(New Context(Me)))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Sets the selected Item as the root of the explorer window currently in use
    Private Sub Explorer_MenuItem_SetRoot(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' SourceControl is the control the menu was opened on, so this re-roots the same tree.
            ' Open in a new window below instead passes only the object ID to ExploreCI.
            DirectCast(SourceControl, ConfigExplorerTreeView).Explore(DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec)
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Open a config explorer with this Item as the root
    Private Sub Explorer_MenuItem_NewWindow(ByVal sender As Object, ByVal e As EventArgs)
        Try
            CimeraCommonFunctions.ExploreCI(DirectCast(mzSelectedNode, ConfigExplorerNode_Item).ItemObjSpec.ObjectID)
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub

    ' Refresh the current node
    Private Sub Explorer_MenuItem_Refresh(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' This handler is reachable from every node class. The cast matches the one BuildMenu
            ' already made, and the refreshing itself is left to the tree view.
            CType(SourceControl, ConfigExplorerTreeView).RefreshNode(CType(mzSelectedNode, ConfigExplorerNode))
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try
    End Sub
#End Region

End Class
