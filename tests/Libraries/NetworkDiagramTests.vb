Imports System.Reflection
Imports ZalvaRen.NetworkDiagram

''' <summary>ZalvaRenNetworkDiagram's NetworkGrid and NetworkDiagram (the version pedigree): placement, cycles, clicks.</summary>
Public Class NetworkDiagramTests

    ''' <summary>A, E roots; B, C after A; D after B and C; F after E.</summary>
    Private Shared Function Pedigree() As NetworkNodeCollection
        Dim lzNodes As New NetworkNodeCollection
        lzNodes.Add(New NetworkNode("A", "Version A"))
        lzNodes.Add(New NetworkNode("B", "Version B", New NetworkNodePredecessor("A")))
        lzNodes.Add(New NetworkNode("C", "Version C", New NetworkNodePredecessor("A")))
        Dim lzD As New NetworkNode("D", "Version D")
        lzD.Predecessors.Add("B")
        lzD.Predecessors.Add("C")
        lzNodes.Add(lzD)
        lzNodes.Add(New NetworkNode("E", "Version E"))
        lzNodes.Add(New NetworkNode("F", "Version F", New NetworkNodePredecessor("E")))
        Return lzNodes
    End Function

    <Fact>
    Public Sub GridPlacesEachNodeAfterItsPredecessors()
        ' The constructor places every node at once, and a cell is read as column:row from GridX
        ' and GridY.
        Dim lzGrid As New NetworkGrid(Pedigree())
        Dim lzCell = Function(N As String) lzGrid.Nodes(N).GridX & ":" & lzGrid.Nodes(N).GridY
        ' A and E are roots in column 1, B and C share column 2 in rows 1 and 2, D goes to column
        ' 3 after both, and F shares E's row.
        Assert.Equal({"1:1", "2:1", "2:2", "3:1", "1:3", "2:3"}, {"A", "B", "C", "D", "E", "F"}.Select(lzCell).ToArray())
        ' E was moved down from row 2 so that F lines up with it.
        Assert.Same(lzGrid.Nodes("E"), lzGrid.GetNode(1, 3))
        ' Rows and Cols are the grid's extents: three columns from A to D, and three rows for B, C
        ' and the E-F chain.
        Assert.Equal(3, lzGrid.Rows)
        Assert.Equal(3, lzGrid.Cols)
    End Sub

    <Fact>
    Public Sub GridReportsACircularReference()
        Dim lzNodes As New NetworkNodeCollection
        lzNodes.Add(New NetworkNode("A", "Version A"))
        ' B depends on both A and C while C depends on B, so B and C form a loop.
        Dim lzB As New NetworkNode("B", "Version B", New NetworkNodePredecessor("A"))
        lzB.Predecessors.Add("C")
        lzNodes.Add(lzB)
        lzNodes.Add(New NetworkNode("C", "Version C", New NetworkNodePredecessor("B")))
        ' The constructor itself throws and names B as the node where the loop was found.
        Dim lzError = Assert.Throws(Of CircularReferenceException)(Function() New NetworkGrid(lzNodes))
        Assert.StartsWith("Circular reference detected at node B:", lzError.Message)
    End Sub

    <Fact>
    Public Sub ClickingABoxSelectsThatVersion()
        Using lzForm As New Form, lzDiagram As New NetworkDiagram With {.Dock = DockStyle.Fill}
            lzForm.Controls.Add(lzDiagram)
            lzForm.Show()
            Dim lzNodes As NetworkNodeCollection = Pedigree()
            ' Draw places B at column 2, row 1, as the grid test shows.
            lzDiagram.Draw(lzNodes, False)
            Dim lintChanges As Integer = 0
            AddHandler lzDiagram.SelectionChanged, Sub() lintChanges += 1

            ' Default cells are 140 x 90 with 20-pixel margins: (165, 65) is inside the box at column 2, row 1.
            Assert.Same(lzNodes("B"), lzDiagram.HitTest(165, 65))
            ' (150, 65) lies on the same row but left of B's box, so no node is hit.
            Assert.Null(lzDiagram.HitTest(150, 65))
            ' OnMouseDown is protected on Control, so reflection calls it on pnlTapestry to
            ' deliver a left click at (165, 65) without a real mouse.
            GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lzDiagram.pnlTapestry, _
                New Object() {New MouseEventArgs(MouseButtons.Left, 1, 165, 65, 0)})

            ' One click raises SelectionChanged exactly once.
            Assert.Equal(1, lintChanges)
            Assert.Equal(1, lzDiagram.SelectedNodes.Count)
            ' SelectedNodes is indexed by node ID.
            Assert.Equal("B", lzDiagram.SelectedNodes("B").ID)
        End Using
    End Sub

    <Fact>
    Public Sub LinkIsDrawnInItsPredecessorsColourAndWidth()
        Using lzForm As New Form, lzDiagram As New NetworkDiagram With {.Dock = DockStyle.Fill}
            lzForm.Controls.Add(lzDiagram)
            lzForm.Show()
            Dim lzNodes As New NetworkNodeCollection
            lzNodes.Add(New NetworkNode("A", "A"))
            ' The colour and width belong to the predecessor link, not to either node.
            lzNodes.Add(New NetworkNode("B", "B", New NetworkNodePredecessor("A") With {.LineColour = Color.Red, .LineWidth = 3}))
            lzDiagram.Draw(lzNodes, False)
            ' Default 100 x 50 boxes with 20-pixel margins: the link from A to B runs along y = 45, from x = 122 to 157.
            Using lzImage As Bitmap = lzDiagram.GetImage()
                ' x = 140 lies between 122 and 157, and a 3-pixel line centred on y = 45 covers
                ' rows 44 to 46, so all three pixels must be red.
                Assert.Equal({Color.Red.ToArgb, Color.Red.ToArgb, Color.Red.ToArgb}, {44, 45, 46}.Select(Function(y) lzImage.GetPixel(140, y).ToArgb))
            End Using
        End Using
    End Sub

End Class
