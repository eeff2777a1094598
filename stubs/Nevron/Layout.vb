' Stand-in for Nevron.Diagram.Layout: the layered graph layout. Each shape goes into a layer one
' past its furthest predecessor (cycles are broken at the edge that closes them), the shapes of a
' layer are ordered by the mean position of their neighbours, and connectors that span several
' layers get bend points between the layers.

Imports Nevron.Dom

Namespace Diagram.Layout

    Public Enum LayoutDirection
        TopToBottom
        BottomToTop
        LeftToRight
        RightToLeft
    End Enum

    Public Enum LayeredLayoutEdgeRouting
        Polyline
    End Enum

    Public Class NDrawingLayoutContext
        Public ReadOnly Document As NDrawingDocument
        Public Sub New(ByVal rzDocument As NDrawingDocument)
            Document = rzDocument
        End Sub
    End Class

    Public Class NLayeredGraphLayout
        Private Const LAYER_SPACING As Single = 50
        Private Const NODE_SPACING As Single = 25
        Private Const ORIGIN As Single = 20
        Private Const ORDER_SWEEPS As Integer = 4

        Public Property Direction As LayoutDirection = LayoutDirection.TopToBottom
        Public Property EdgeRouting As LayeredLayoutEdgeRouting = LayeredLayoutEdgeRouting.Polyline

        ''' <summary>One entry per layer slot: a shape, or a bend of a connector crossing the layer.</summary>
        Private Class Slot
            Public Shape As NShape
            Public Layer As Integer
            Public Position As Double
            Public Ups As New List(Of Slot)
            Public Downs As New List(Of Slot)
        End Class

        Public Sub Layout(ByVal rzNodes As NNodeList, ByVal rzContext As NDrawingLayoutContext)
            Dim lzShapes As New List(Of NShape)
            For Each lzNode As NNode In rzNodes
                If TypeOf lzNode Is NShape AndAlso Not TypeOf lzNode Is NRoutableConnector Then lzShapes.Add(DirectCast(lzNode, NShape))
            Next
            Dim lzConnectors As New List(Of NRoutableConnector)
            For Each lzNode As NNode In rzContext.Document.ActiveLayer.Items
                Dim lzConn As NRoutableConnector = TryCast(lzNode, NRoutableConnector)
                If lzConn IsNot Nothing AndAlso lzShapes.Contains(lzConn.FromShape) AndAlso lzShapes.Contains(lzConn.ToShape) Then lzConnectors.Add(lzConn)
            Next

            ' Edges as (upper, lower) after breaking cycles; self loops take no part.
            Dim lzEdges As New List(Of KeyValuePair(Of NShape, NShape))
            Dim lzReversed As New HashSet(Of NRoutableConnector)
            Dim lzBackEdges As HashSet(Of NRoutableConnector) = FindBackEdges(lzShapes, lzConnectors)
            For Each lzConn In lzConnectors
                If lzConn.FromShape Is lzConn.ToShape Then Continue For
                If lzBackEdges.Contains(lzConn) Then
                    lzReversed.Add(lzConn)
                    lzEdges.Add(New KeyValuePair(Of NShape, NShape)(lzConn.ToShape, lzConn.FromShape))
                Else
                    lzEdges.Add(New KeyValuePair(Of NShape, NShape)(lzConn.FromShape, lzConn.ToShape))
                End If
            Next

            ' Longest path layering.
            Dim lzLayerOf As New Dictionary(Of NShape, Integer)
            For Each lzShape In lzShapes
                lzLayerOf(lzShape) = 0
            Next
            For lintPass As Integer = 0 To lzShapes.Count
                Dim lblnMoved As Boolean = False
                For Each lzEdge In lzEdges
                    If lzLayerOf(lzEdge.Value) < lzLayerOf(lzEdge.Key) + 1 Then
                        lzLayerOf(lzEdge.Value) = lzLayerOf(lzEdge.Key) + 1
                        lblnMoved = True
                    End If
                Next
                If Not lblnMoved Then Exit For
            Next

            ' Slots per layer, with a chain of bend slots for each edge spanning layers.
            Dim lzLayers As New List(Of List(Of Slot))
            Dim lzSlotOf As New Dictionary(Of NShape, Slot)
            For Each lzShape In lzShapes
                Dim lzSlot As New Slot With {.Shape = lzShape, .Layer = lzLayerOf(lzShape)}
                AddSlot(lzLayers, lzSlot)
                lzSlotOf(lzShape) = lzSlot
            Next
            Dim lzBendSlots As New Dictionary(Of NRoutableConnector, List(Of Slot))
            Dim lintEdge As Integer = 0
            For Each lzConn In lzConnectors
                If lzConn.FromShape Is lzConn.ToShape Then Continue For
                Dim lzEdge As KeyValuePair(Of NShape, NShape) = lzEdges(lintEdge)
                lintEdge += 1
                Dim lzChain As New List(Of Slot)
                Dim lzUpper As Slot = lzSlotOf(lzEdge.Key)
                For lintLayer As Integer = lzUpper.Layer + 1 To lzSlotOf(lzEdge.Value).Layer - 1
                    Dim lzBend As New Slot With {.Layer = lintLayer}
                    AddSlot(lzLayers, lzBend)
                    Link(lzUpper, lzBend)
                    lzChain.Add(lzBend)
                    lzUpper = lzBend
                Next
                Link(lzUpper, lzSlotOf(lzEdge.Value))
                If lzReversed.Contains(lzConn) Then lzChain.Reverse()
                lzBendSlots(lzConn) = lzChain
            Next

            OrderLayers(lzLayers)
            PlaceSlots(lzLayers)

            For Each lzConn In lzConnectors
                lzConn.BendPoints.Clear()
            Next
            ApplyCoordinates(lzLayers, lzBendSlots)
            rzContext.Document.RaiseChanged()
        End Sub

        Private Shared Sub AddSlot(ByVal rzLayers As List(Of List(Of Slot)), ByVal rzSlot As Slot)
            Do While rzLayers.Count <= rzSlot.Layer
                rzLayers.Add(New List(Of Slot))
            Loop
            rzSlot.Position = rzLayers(rzSlot.Layer).Count
            rzLayers(rzSlot.Layer).Add(rzSlot)
        End Sub

        Private Shared Sub Link(ByVal rzUpper As Slot, ByVal rzLower As Slot)
            rzUpper.Downs.Add(rzLower)
            rzLower.Ups.Add(rzUpper)
        End Sub

        ''' <summary>Edges that close a cycle in a depth-first walk, taken in document order.</summary>
        Private Shared Function FindBackEdges(ByVal rzShapes As List(Of NShape), ByVal rzConnectors As List(Of NRoutableConnector)) As HashSet(Of NRoutableConnector)
            Dim lzBack As New HashSet(Of NRoutableConnector)
            Dim lzState As New Dictionary(Of NShape, Integer)
            For Each lzShape In rzShapes
                lzState(lzShape) = 0
            Next
            Dim lzVisit As Action(Of NShape) = Nothing
            lzVisit = Sub(rzShape As NShape)
                          lzState(rzShape) = 1
                          For Each lzConn In rzConnectors
                              If lzConn.FromShape IsNot rzShape OrElse lzConn.ToShape Is rzShape Then Continue For
                              Select Case lzState(lzConn.ToShape)
                                  Case 0 : lzVisit(lzConn.ToShape)
                                  Case 1 : lzBack.Add(lzConn)
                              End Select
                          Next
                          lzState(rzShape) = 2
                      End Sub
            ' Start from shapes nothing leads to, then from any left over.
            For Each lzShape In rzShapes
                If lzState(lzShape) = 0 AndAlso Not rzConnectors.Exists(Function(C) C.ToShape Is lzShape AndAlso C.FromShape IsNot lzShape) Then lzVisit(lzShape)
            Next
            For Each lzShape In rzShapes
                If lzState(lzShape) = 0 Then lzVisit(lzShape)
            Next
            Return lzBack
        End Function

        ''' <summary>Sorts each layer by the mean position of its neighbours, sweeping down then up.</summary>
        Private Shared Sub OrderLayers(ByVal rzLayers As List(Of List(Of Slot)))
            For lintSweep As Integer = 1 To ORDER_SWEEPS
                Dim lblnDown As Boolean = (lintSweep Mod 2 = 1)
                For lintStep As Integer = 1 To rzLayers.Count - 1
                    Dim lzLayer As List(Of Slot) = rzLayers(If(lblnDown, lintStep, rzLayers.Count - 1 - lintStep))
                    Dim lzKeys As New Dictionary(Of Slot, Double)
                    For Each lzSlot In lzLayer
                        Dim lzNear As List(Of Slot) = If(lblnDown, lzSlot.Ups, lzSlot.Downs)
                        lzKeys(lzSlot) = If(lzNear.Count = 0, lzSlot.Position, lzNear.Average(Function(S) S.Position))
                    Next
                    Dim lzSorted As List(Of Slot) = lzLayer.OrderBy(Function(S) lzKeys(S)).ThenBy(Function(S) S.Position).ToList()
                    lzLayer.Clear()
                    lzLayer.AddRange(lzSorted)
                    For lintIndex As Integer = 0 To lzLayer.Count - 1
                        lzLayer(lintIndex).Position = lintIndex
                    Next
                Next
            Next
        End Sub

        ''' <summary>Turns positions into offsets across the layer, centring every layer on the widest.</summary>
        Private Sub PlaceSlots(ByVal rzLayers As List(Of List(Of Slot)))
            Dim lzExtents As New List(Of Single)
            For Each lzLayer In rzLayers
                lzExtents.Add(lzLayer.Sum(Function(S) Across(S)) + NODE_SPACING * Math.Max(0, lzLayer.Count - 1))
            Next
            Dim lsngWidest As Single = If(lzExtents.Count = 0, 0, lzExtents.Max())
            For lintLayer As Integer = 0 To rzLayers.Count - 1
                Dim lsngAt As Single = (lsngWidest - lzExtents(lintLayer)) / 2
                For Each lzSlot In rzLayers(lintLayer)
                    lzSlot.Position = lsngAt + Across(lzSlot) / 2
                    lsngAt += Across(lzSlot) + NODE_SPACING
                Next
            Next
        End Sub

        Private Function IsHorizontal() As Boolean
            Return Direction = LayoutDirection.LeftToRight OrElse Direction = LayoutDirection.RightToLeft
        End Function

        ''' <summary>The slot's size across its layer (a bend takes no room).</summary>
        Private Function Across(ByVal rzSlot As Slot) As Single
            If rzSlot.Shape Is Nothing Then Return 0
            Return If(IsHorizontal(), rzSlot.Shape.Bounds.Height, rzSlot.Shape.Bounds.Width)
        End Function

        Private Function Along(ByVal rzSlot As Slot) As Single
            If rzSlot.Shape Is Nothing Then Return 0
            Return If(IsHorizontal(), rzSlot.Shape.Bounds.Width, rzSlot.Shape.Bounds.Height)
        End Function

        ''' <summary>Sets the shape bounds and bend points from layer and offset, in the chosen direction.</summary>
        Private Sub ApplyCoordinates(ByVal rzLayers As List(Of List(Of Slot)), ByVal rzBendSlots As Dictionary(Of NRoutableConnector, List(Of Slot)))
            Dim lzLayerStart As New List(Of Single)
            Dim lzLayerDepth As New List(Of Single)
            Dim lsngAt As Single = 0
            Dim lintCount As Integer = rzLayers.Count
            Dim lblnReverse As Boolean = (Direction = LayoutDirection.BottomToTop OrElse Direction = LayoutDirection.RightToLeft)
            For lintIndex As Integer = 0 To lintCount - 1
                Dim lzLayer As List(Of Slot) = rzLayers(If(lblnReverse, lintCount - 1 - lintIndex, lintIndex))
                lzLayerStart.Add(lsngAt)
                Dim lsngDepth As Single = If(lzLayer.Count = 0, 0, lzLayer.Max(Function(S) Along(S)))
                lzLayerDepth.Add(lsngDepth)
                lsngAt += lsngDepth + LAYER_SPACING
            Next
            Dim lzPlace = Function(rzSlot As Slot) As PointF
                              Dim lintIndex As Integer = If(lblnReverse, lintCount - 1 - rzSlot.Layer, rzSlot.Layer)
                              Dim lsngAlong As Single = ORIGIN + lzLayerStart(lintIndex) + lzLayerDepth(lintIndex) / 2
                              Dim lsngAcross As Single = ORIGIN + CSng(rzSlot.Position)
                              Return If(IsHorizontal(), New PointF(lsngAlong, lsngAcross), New PointF(lsngAcross, lsngAlong))
                          End Function
            For Each lzLayer In rzLayers
                For Each lzSlot In lzLayer
                    If lzSlot.Shape Is Nothing Then Continue For
                    Dim lzCentre As PointF = lzPlace(lzSlot)
                    Dim lzSize As SizeF = lzSlot.Shape.Bounds.Size
                    lzSlot.Shape.Bounds = New RectangleF(lzCentre.X - lzSize.Width / 2, lzCentre.Y - lzSize.Height / 2, lzSize.Width, lzSize.Height)
                Next
            Next
            For Each lzPair In rzBendSlots
                lzPair.Key.BendPoints.Clear()
                For Each lzBend As Slot In lzPair.Value
                    lzPair.Key.BendPoints.Add(lzPlace(lzBend))
                Next
            Next
        End Sub
    End Class

End Namespace
