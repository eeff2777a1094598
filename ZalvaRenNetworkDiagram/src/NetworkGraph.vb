Imports Nevron
Imports Nevron.Diagram
Imports Nevron.Diagram.Filters
Imports Nevron.Diagram.Layout
Imports Nevron.Diagram.Shapes
Imports Nevron.Diagram.WinForm
Imports Nevron.GraphicsCore
''' <summary>
''' Displays a network graph
''' </summary>
Public Class NetworkGraph


    ''' <summary>
    ''' Applied in the constructor through the BackColour setter, so it sets both the view's window
    ''' colour and the document fill.
    ''' </summary>
    Private DEFAULT_BACKCOLOUR As Color = Color.White

    Private mLayoutManager As New NLayeredGraphLayout

    Public Sub New()

        Try
            ' The Finally block restores the default cursor even if licensing or
            ' InitializeComponent throws.
            Cursor.Current = Cursors.WaitCursor

            ' Set the license
            Dim A As New NLicense("YOUR-NEVRON-LICENSE-KEY")
            ' The license is registered before InitializeComponent creates the drawing view and
            ' document.
            NLicenseManager.Instance.SetLicense(A)

            ' Prevent the license manager from enumerating the whole content of the application folder in search for additional licenses 
            NLicenseManager.Instance.LockLicense = True

            ' This call is required by the Windows Form Designer.
            Me.InitializeComponent()

            ' Theme hints - disable node port flashing
            DrawingView.GlobalVisibility.ShowPorts = False

            ' Theme hints - layout manager should obey diagram theme
            mLayoutManager.EdgeRouting = LayeredLayoutEdgeRouting.Polyline

            ' Theme hints - View should obey diagram theme
            DrawingDocument.BackgroundStyle.FrameStyle.Visible = False

            mLayoutManager.Direction = LayoutDirection.LeftToRight
            ' This must run after InitializeComponent because the setter writes to DrawingView and
            ' DrawingDocument, which are Nothing until then.
            BackColour = DEFAULT_BACKCOLOUR

            ' Hook to node mouse down
            AddHandler DrawingDocument.EventSinkService.NodeMouseDown, AddressOf OnNodeMouseDown
            ' The handlers are attached after InitializeComponent because DrawingDocument's event
            ' sink exists only then.
            AddHandler DrawingDocument.EventSinkService.NodeMouseUp, AddressOf OnNodeMouseUp
            AddHandler DrawingDocument.EventSinkService.NodeDoubleClick, AddressOf OnNodeDoubleClick

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#Region "Events"

    Public Delegate Sub ItemSelectedEventHandler(rItem As NetworkGraphItem)
    ''' <summary>
    ''' Raised only when the selection changes to a non-Nothing item. Deselecting raises nothing.
    ''' </summary>
    Public Event ItemSelected As ItemSelectedEventHandler

    Public Delegate Sub NodeMouseDownEventHandler(rNode As Node, rButton As Windows.Forms.MouseButtons)
    Public Event NodeMouseDown As NodeMouseDownEventHandler

    Public Delegate Sub NodeMouseUpEventHandler(rNode As Node, rButton As MouseButtons)
    Public Event NodeMouseUp As NodeMouseUpEventHandler

    Public Delegate Sub NodeDoubleClickEventHandler(rNode As Node)
    Public Event NodeDoubleClick As NodeDoubleClickEventHandler

    Public Delegate Sub ConnectorMouseDownEventHandler(rConnector As Connector, rButton As Windows.Forms.MouseButtons)
    Public Event ConnectorMouseDown As ConnectorMouseDownEventHandler

    Public Delegate Sub ConnectorMouseUpEventHandler(rConnector As Connector, rButton As Windows.Forms.MouseButtons)
    Public Event ConnectorMouseUp As ConnectorMouseUpEventHandler

    Public Delegate Sub ConnectorDoubleClickEventHandler(rConnector As Connector)
    Public Event ConnectorDoubleClick As ConnectorDoubleClickEventHandler

#End Region

#Region "Nodes"

    ''' <summary>
    ''' Get the collection of nodes
    ''' </summary>
    Public ReadOnly Property Nodes As IReadOnlyDictionary(Of String, Node)
        Get
            Return mNodes
        End Get
    End Property
    ''' <summary>
    ''' Keyed by Node.Name, so node names must be unique within a graph.
    ''' </summary>
    Private mNodes As New Dictionary(Of String, Node)

    ''' <summary>
    ''' Add a node shape to the graph
    ''' </summary>
    Public Function AddNode(rNode As Node) As Node
        ' Dictionary.Add throws ArgumentException for a name already present.
        mNodes.Add(rNode.Name, rNode)
        DrawingDocument.ActiveLayer.AddChild(rNode.Shape)
        Return rNode
    End Function

    ''' <summary>
    ''' Remove a node from the graph
    ''' This does not remove any connectors
    ''' </summary>
    Public Sub RemoveNode(rNode As Node)
        DrawingDocument.ActiveLayer.RemoveChild(rNode.Shape)
        ' Dictionary.Remove returns False without throwing when the name is absent.
        mNodes.Remove(rNode.Name)
    End Sub

    ''' <summary>
    ''' Remove any nodes that have no connectors
    ''' </summary>
    Public Sub RemoveUnconnectedNodes()
        ' The nodes are copied into a list first, because RemoveNode changes mNodes and
        ' enumerating mNodes.Values while it changes would throw. For example, with nodes A, B and
        ' C and a single connector from A to B, only C is removed.
        Dim lUnused As New List(Of Node)

        ' Start with all nodes
        For Each N As Node In mNodes.Values
            lUnused.Add(N)
        Next

        ' Then remove all node that have connectors
        For Each C As Connector In mConnectors
            ' List.Remove returns False when the node is already gone, so a node shared by several
            ' connectors is handled.
            lUnused.Remove(C.FromNode)
            lUnused.Remove(C.ToNode)
        Next

        ' All nodes remaining have no connectors
        For Each N As Node In lUnused
            RemoveNode(N)
        Next
    End Sub

#End Region

#Region "Connectors"

    ''' <summary>
    ''' The collection of connectors
    ''' </summary>
    Public ReadOnly Property Connectors As IReadOnlyList(Of Connector)
        Get
            Return mConnectors
        End Get
    End Property
    Private mConnectors As New List(Of Connector)

    ''' <summary>
    ''' Add a connector between two nodes
    ''' </summary>
    Public Function AddConnector(rFrom As Node, rTo As Node, Optional rStyle As ConnectorStyle = Nothing, Optional rSelectedStyle As ConnectorStyle = Nothing) As Connector
        ' Create the diagram connector
        Dim DC As New NRoutableConnector
        DrawingDocument.ActiveLayer.AddChild(DC)

        'Create the connector object
        Dim C As Connector = New Connector(DC, rFrom, rTo, rStyle, rSelectedStyle)
        mConnectors.Add(C)

        Return C
    End Function

    ''' <summary>
    ''' Add a connector between two nodes (by name)
    ''' </summary>
    Public Function AddConnector(rFrom As String, rTo As String, Optional rStyle As ConnectorStyle = Nothing, Optional rSelectedStyle As ConnectorStyle = Nothing) As Connector
        ' Both names are checked before anything is added to the document, so a missing name
        ' leaves the graph unchanged and the message names the missing node.
        If Not mNodes.ContainsKey(rFrom) Then Throw New KeyNotFoundException("Node with name '" & rFrom & "' does not exist")
        If Not mNodes.ContainsKey(rTo) Then Throw New KeyNotFoundException("Node with name '" & rTo & "' does not exist")

        Return AddConnector(mNodes(rFrom), mNodes(rTo), rStyle, rSelectedStyle)
    End Function

    ''' <summary>
    ''' Remove a connector
    ''' </summary>
    Public Sub RemoveConnector(rConnector As Connector)
        DrawingDocument.ActiveLayer.RemoveChild(rConnector.RoutableConnector)
        mConnectors.Remove(rConnector)
    End Sub

#End Region

#Region "Styles"

    ''' <summary>
    ''' Get the collection of node styles
    ''' </summary>
    Public ReadOnly Property NodeStyles As IReadOnlyList(Of NodeStyle)
        Get
            Return mNodeStyles
        End Get
    End Property
    Private mNodeStyles As New List(Of NodeStyle)

    ''' <summary>
    ''' Create a node style with the specified appearance
    ''' </summary>
    Public Function CreateNodeStyle(Optional rBackColour As Color = Nothing, Optional rForeColour As Color = Nothing, Optional rBorderColour As Color = Nothing, Optional rFont As Font = Nothing) As NodeStyle
        Dim S As NodeStyle = New NodeStyle(rBackColour, rForeColour, rBorderColour, rFont)
        ' Every call creates and registers a new style. Identical arguments are not merged, so two
        ' equal calls give two styles.
        DrawingDocument.StyleSheets.AddChild(S.StyleSheet)
        mNodeStyles.Add(S)
        Return S
    End Function

    ''' <summary>
    ''' Get the collection of connector styles
    ''' </summary>
    Public ReadOnly Property ConnectorStyles As IReadOnlyList(Of ConnectorStyle)
        Get
            Return mConnectorStyles
        End Get
    End Property
    Private mConnectorStyles As New List(Of ConnectorStyle)

    ''' <summary>
    ''' Create a connector style of the specified appearance
    ''' </summary>
    Public Function CreateConnectorStyle(Optional rColour As Color = Nothing, Optional rFromArrow As ConnectorArrowStyle = ConnectorArrowStyle.None, Optional rToArrow As ConnectorArrowStyle = ConnectorArrowStyle.Arrow, Optional rWidth As Integer = 1) As ConnectorStyle
        Dim S As ConnectorStyle = New ConnectorStyle(rColour, rFromArrow, rToArrow, rWidth)
        DrawingDocument.StyleSheets.AddChild(S.StyleSheet)
        mConnectorStyles.Add(S)
        Return S
    End Function

#End Region

#Region "Selection"

    ''' <summary>
    ''' The selected item
    ''' </summary>
    Public ReadOnly Property SelectedItem As NetworkGraphItem
        Get
            Return mSelectedItem
        End Get
    End Property
    Private mSelectedItem As NetworkGraphItem

    ''' <summary>
    ''' Select an item (either a connector or a node)
    ''' To deselect, pass in Nothing
    ''' </summary>
    Private Sub SelectItem(rItem As NetworkGraphItem)
        ' Selecting the current item again, or passing Nothing when nothing is selected, returns
        ' early, so ItemSelected is not raised twice.
        If mSelectedItem Is rItem Then Exit Sub

        ' Deselect everything
        DeselectAll()
        ' Now select the chosen item
        mSelectedItem = rItem
        If mSelectedItem IsNot Nothing Then
            mSelectedItem.Select()
            RaiseEvent ItemSelected(mSelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Deselect everything in the graph
    ''' </summary>
    Private Sub DeselectAll()
        For Each N As Node In mNodes.Values
            N.Deselect()
        Next
        For Each C As Connector In mConnectors
            C.Deselect()
        Next
    End Sub

#End Region

#Region "Layout"

    ''' <summary>
    ''' The layout direction.
    ''' Note this cannot be set if some nodes are already added
    ''' </summary>
    Public Property LayoutDirection As LayoutDirection
        Get
            Return mLayoutManager.Direction
        End Get
        Set(value As LayoutDirection)
            ' This only takes effect at the next DoLayout.
            mLayoutManager.Direction = value
        End Set
    End Property

    ''' <summary>
    ''' Get/set the colour to use as the background
    ''' </summary>
    Public Property BackColour As Color
        Get
            ' This reads only the view colour. The setter keeps the view colour and the document
            ' fill in step.
            Return DrawingView.WindowBackColor
        End Get
        Set(value As Color)
            ' The default background color in the viewer in which the document is viewed (used to fill the Windows that are bigger than the document)
            DrawingView.WindowBackColor = value

            ' The document background style
            DrawingDocument.BackgroundStyle.FillStyle = New Nevron.GraphicsCore.NColorFillStyle(value)
        End Set
    End Property

    ''' <summary>
    ''' Layout all nodes with non-attached connectors
    ''' </summary>
    Public Sub DoLayout()
        ' Execute the graph layout manager over the list of nodes 
        Dim layoutNodes As Nevron.Dom.NNodeList = DrawingDocument.ActiveLayer.Children(NFilters.Shape2D)
        ' The Shape2D filter passes only 2D shapes, so connectors are not laid out as nodes.
        mLayoutManager.Layout(layoutNodes, New NDrawingLayoutContext(DrawingDocument))

        ' The document is resized after layout so its bounds fit the new shape positions.
        DrawingDocument.SizeToContent()
    End Sub

#End Region

#Region "Context menu"
    Public Property DrawingContextMenu As Windows.Forms.ContextMenuStrip
        Get
            Return DrawingView.ContextMenuStrip
        End Get
        Set(value As Windows.Forms.ContextMenuStrip)
            DrawingView.ContextMenuStrip = value
        End Set
    End Property
#End Region

#Region "Click events"
    Private Sub OnNodeMouseDown(args As NNodeMouseEventArgs)
        Select Case True
            ' Cases are tested in order and the first match wins. The connector test comes first
            ' so that a connector is never sent to FindNode if it also counts as an NShape.
            Case TypeOf args.Node Is NRoutableConnector
                Dim C = FindConnector(DirectCast(args.Node, NRoutableConnector))
                If C IsNot Nothing Then
                    SelectItem(C)
                    RaiseEvent ConnectorMouseDown(C, args.Button)
                    ' Handled is set only when a known item was hit. Otherwise the event keeps its
                    ' default diagram handling.
                    args.Handled = True
                End If

            Case TypeOf args.Node Is NShape
                Dim N = FindNode(DirectCast(args.Node, NShape))
                If N IsNot Nothing Then
                    SelectItem(N)
                    RaiseEvent NodeMouseDown(N, args.Button)
                    args.Handled = True
                End If

            ' Only shapes that are neither connectors nor NShape reach this branch. An NShape that
            ' is not a known node leaves the selection as it is.
            Case Else
                ' If we click anything else it deselects all
                SelectItem(Nothing)
        End Select

    End Sub

    ''' <summary>
    ''' Mouse up raises events but never changes the selection.
    ''' </summary>
    Private Sub OnNodeMouseUp(args As NNodeMouseEventArgs)
        ' Check if this is a connector that is clicked
        Select Case True
            Case TypeOf args.Node Is NRoutableConnector
                Dim C = FindConnector(DirectCast(args.Node, NRoutableConnector))
                If C IsNot Nothing Then
                    RaiseEvent ConnectorMouseUp(C, args.Button)
                    args.Handled = True
                End If

            Case TypeOf args.Node Is NShape
                Dim N = FindNode(DirectCast(args.Node, NShape))
                If N IsNot Nothing Then
                    RaiseEvent NodeMouseUp(N, args.Button)
                    args.Handled = True
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Unlike the mouse handlers, this never sets Handled.
    ''' </summary>
    Private Sub OnNodeDoubleClick(args As NNodeViewEventArgs)
        ' Check if this is a connector that is clicked
        Select Case True
            Case TypeOf args.Node Is NRoutableConnector
                Dim C = FindConnector(DirectCast(args.Node, NRoutableConnector))
                If C IsNot Nothing Then
                    RaiseEvent ConnectorDoubleClick(C)
                End If

            Case TypeOf args.Node Is NShape
                Dim N = FindNode(DirectCast(args.Node, NShape))
                If N IsNot Nothing Then
                    RaiseEvent NodeDoubleClick(N)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' This is a linear search by reference over all nodes, run on every click.
    ''' </summary>
    Private Function FindNode(rShape As NShape) As Node
        For Each N In Nodes.Values
            If N.Shape Is rShape Then Return N
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' This is a linear search by reference over all connectors.
    ''' </summary>
    Private Function FindConnector(rRoutableConnector As NRoutableConnector) As Connector
        For Each C In Connectors
            If C.RoutableConnector Is rRoutableConnector Then
                Return C
            End If
        Next
        Return Nothing
    End Function

#End Region

End Class
