' Base menu for network diagram nodes: subclasses build items from the selected nodes, and the
' default action passes each node's Tag, in selection order, to the ArrayList overload.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class NetworkNodeContextMenu
  Inherits CimeraContextMenu

  Public MustOverride Overloads Sub BuildMenu(ByRef rzSelectedNodes As NetworkDiagram.NetworkNodeCollection)

  Public Overloads Sub DefaultAction(ByRef rzSelectedNodes As NetworkDiagram.NetworkNodeCollection, ByRef rblnHandled As Boolean)

    'Convert selected network node collection into array list of tags
    Dim lzArrayList As New ArrayList
    For Each lzNetworkNode As NetworkDiagram.NetworkNode In rzSelectedNodes
      lzArrayList.Add(lzNetworkNode.Tag)
    Next

    ' rblnHandled is passed by reference, so the ArrayList overload's result reaches this method's
    ' caller.
    Me.DefaultAction(lzArrayList, rblnHandled)

  End Sub

End Class
