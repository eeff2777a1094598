Imports System.Reflection
Imports ZalvaRen.NetworkDiagram

''' <summary>ZalvaRenNetworkDiagram's NetworkGraph (the lifecycle diagram) on the Nevron stand-in: layout and clicks.</summary>
Public Class NetworkGraphTests

    Private Shared Function NewGraph(ByVal ParamArray rstrNames() As String) As NetworkGraph
        Dim lzGraph As New NetworkGraph With {.Size = New Size(600, 400)}
        For Each lstrName As String In rstrNames
            lzGraph.AddNode(New Node(lstrName, "Status " & lstrName))
        Next
        Return lzGraph
    End Function

    <Fact>
    Public Sub LayoutPutsEachStatusInTheLayerAfterItsPredecessor()
        ' Expected layering: A first, B and D one layer after it, and C after B because the
        ' longest path to it is A->B->C; the back edge C->A must leave A in the first layer.
        Using lzGraph As NetworkGraph = NewGraph("A", "B", "C", "D")
            lzGraph.AddConnector("A", "B")
            lzGraph.AddConnector("B", "C")
            lzGraph.AddConnector("A", "C")
            lzGraph.AddConnector("A", "D")
            lzGraph.AddConnector("C", "A")   ' a transition back closes a cycle
            lzGraph.DoLayout()

            ' X grows with the layer, so comparing centres checks layer order; B and D share a
            ' layer and so an X, and only their Y tells them apart.
            Dim lzX = Function(N As String) lzGraph.Nodes(N).Shape.Centre.X
            Assert.True(lzX("A") < lzX("B") AndAlso lzX("B") < lzX("C"))
            Assert.Equal(lzX("B"), lzX("D"))
            Assert.NotEqual(lzGraph.Nodes("B").Shape.Centre.Y, lzGraph.Nodes("D").Shape.Centre.Y)
            ' A -> C spans a layer, so it bends once between the layers.
            Assert.Equal(1, lzGraph.Connectors(2).RoutableConnector.BendPoints.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingANodeSelectsItAndRaisesNodeMouseDown()
        Using lzGraph As NetworkGraph = NewGraph("A", "B")
            Dim lzSelected As NodeStyle = lzGraph.CreateNodeStyle(Color.Yellow)
            lzGraph.Nodes("B").SelectedStyle = lzSelected
            lzGraph.AddConnector("A", "B")
            lzGraph.DoLayout()
            Dim lzPressed As Node = Nothing
            AddHandler lzGraph.NodeMouseDown, Sub(N, B) lzPressed = N

            Dim lzCentre As PointF = lzGraph.Nodes("B").Shape.Centre
            ' OnMouseDown is protected on Control, so it is reached by reflection on the drawing
            ' view; B's centre, rounded by CInt, is used as the click point.
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lzGraph.DrawingView, _
                New Object() {New MouseEventArgs(MouseButtons.Left, 1, CInt(lzCentre.X), CInt(lzCentre.Y), 0)})

            ' The handler stores the node it is given, so Same proves the event named B and no
            ' other node.
            Assert.Same(lzGraph.Nodes("B"), lzPressed)
            Assert.Same(lzGraph.Nodes("B"), lzGraph.SelectedItem)
            ' The style after the click is the very instance set on B before it, hence Same rather
            ' than Equal.
            Assert.Same(lzSelected, lzGraph.Nodes("B").Style)
        End Using
    End Sub

End Class
