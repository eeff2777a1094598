''' <summary>
''' Extension methods for ToolStripItemCollection: one empties a collection and disposes each item,
''' clearing menu item drop-downs first; the other reorders items by text, ignoring case, through a
''' private comparer.
''' </summary>
Friend Module ToolStripItemCollectionExtensions
    ''' <summary>
    ''' Clears and disposes all items in the collection.
    ''' </summary>
    ''' <param name="this">This instance.</param>
    <System.Runtime.CompilerServices.Extension()>
    Public Sub ClearAndDispose(ByVal this As ToolStripItemCollection)

        ' Always takes index 0, since removing it shifts the rest down; ends when empty.
        While this.Count > 0
            Dim item As ToolStripItem = this.Item(0)
            If TypeOf item Is ToolStripMenuItem Then
                ' Nested drop-down items are disposed before their parent item.
                ClearAndDispose(DirectCast(item, ToolStripMenuItem).DropDownItems)
            End If
            this.Remove(item)
            item.Dispose()
        End While
    End Sub
    <System.Runtime.CompilerServices.Extension()>
    Public Sub Sort(ByVal this As ToolStripItemCollection)
        ' Copies the items, clears the collection, then re-adds them in sorted order.
        Dim array As ArrayList = New ArrayList(this)
        array.Sort(New ToolStripItemComparer)
        this.Clear()
        For Each item As ToolStripItem In array
            this.Add(item)
        Next
    End Sub

    Private Class ToolStripItemComparer
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim tsX As ToolStripItem = CType(x, ToolStripItem)
            Dim tsY As ToolStripItem = CType(y, ToolStripItem)
            ' Ignores case, so "apple" sorts before "Banana".
            Return String.Compare(tsX.Text, tsY.Text, True)
        End Function
    End Class


End Module
