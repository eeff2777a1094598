''' <summary>
''' Empties a menu collection depth-first, clearing each item's submenus before removing and
''' disposing that item.
''' </summary>
Module MenuItemCollectionExtensions
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub ClearAndDispose(ByVal this As Menu.MenuItemCollection)
        Do While this.Count > 0
            Dim item = this(0)
            Call ClearAndDispose(item.MenuItems)
            this.Remove(item)
            item.Dispose()
        Loop
    End Sub
End Module
