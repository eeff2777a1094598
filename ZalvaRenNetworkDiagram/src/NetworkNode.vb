' Holds the nodes of a network diagram keyed by ID, and each node lists its predecessors by ID
' only. NetworkGrid's constructor checks every predecessor ID against this collection. It places
' nodes with no predecessors in column 1, then places each later node once all its predecessors
' sit in earlier columns, writing GridX, GridY and IsDrawn back onto the node.
Imports ZalvaRen.Cimera.Common


Public Class NetworkNodeCollection
	Inherits KeyedCollectionBase

	''' <summary>
	''' May name an ID that is not in the collection; GetHighlightNode then returns Nothing instead
	''' of failing.
	''' </summary>
	Public HighlightNodeID As String

	''' <summary>
	''' Stores the node under its own ID and returns it, so the caller keeps a reference from the
	''' same call.
	''' </summary>
	Public Function Add(ByVal rzNode As NetworkNode) As NetworkNode
		MyBase.AddItem(rzNode, rzNode.ID)
		Return rzNode
	End Function

	Default Public ReadOnly Property Item(ByVal rstrID As String) As NetworkNode
		Get
			Return MyBase.GetItem(rstrID)
		End Get
	End Property

	Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As NetworkNode
		Get
			Return MyBase.GetItem(rintIndex)
		End Get
	End Property

	Public Function GetHighlightNode() As NetworkNode
		If HighlightNodeID = "" Then Return Nothing
		If MyBase.Exists(HighlightNodeID) = False Then Return Nothing
		Return Me.Item(HighlightNodeID)
	End Function

End Class

Public Class NetworkNode

	Public ID As String
	Public Text As String
	Public Tag As Object
	Public Colour As Color

	Public Predecessors As NetworkNodePredecessorList

	' These fields are used for the calculation of the grid.
	' They are internal so they can be accessed by the NetworkGrid class without being client-visible.
	Friend IsSelected As Boolean
	''' <summary>
	''' Set by NetworkGrid.AddNode; any node still False after layout makes the grid throw
	''' CircularReferenceException.
	''' </summary>
	Friend IsDrawn As Boolean
	''' <summary>
	''' 1-based column and row; roots land in column 1, and 0 means not yet placed.
	''' </summary>
	Friend GridX As Integer
	Friend GridY As Integer

	Public Sub New(rstrID As String, rstrText As String)
		ID = rstrID
		Text = rstrText
		Predecessors = New NetworkNodePredecessorList

		Colour = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.Control)
		IsSelected = False
		IsDrawn = False
		GridX = 0
		GridY = 0
	End Sub

	Public Sub New(ByVal rstrID As String, ByVal rstrText As String, ByVal rzPredecessor As NetworkNodePredecessor)
		Me.New(rstrID, rstrText)
		Predecessors.Add(rzPredecessor)
	End Sub

	Public Sub New(ByVal rstrID As String, ByVal rstrText As String, ByVal rzPredecessors As NetworkNodePredecessorList)
		Me.New(rstrID, rstrText)
		Predecessors.Add(rzPredecessors)
	End Sub

End Class

''' <summary>
''' The typed Add overloads wrap each ID in a NetworkNodePredecessor, which the Item property casts
''' back with DirectCast.
''' </summary>
Public Class NetworkNodePredecessorList
	Inherits ArrayList

	Public Overloads Sub Add(ByVal rzPredecessor As NetworkNodePredecessor)
		MyBase.Add(rzPredecessor)
	End Sub

	Public Overloads Sub Add(ByVal rzPredecessors As NetworkNodePredecessorList)
		' A Nothing list is ignored, so the constructor taking a list accepts Nothing.
		If rzPredecessors IsNot Nothing Then MyBase.AddRange(rzPredecessors)
	End Sub

	Public Overloads Sub Add(ByVal rzPredecessorNodeIdList As Strings)
		For Each lstrNode As String In rzPredecessorNodeIdList
			MyBase.Add(New NetworkNodePredecessor(lstrNode))
		Next
	End Sub

	Public Overloads Sub Add(ByVal rstrPredecessorNodeId As String)
		MyBase.Add(New NetworkNodePredecessor(rstrPredecessorNodeId))
	End Sub

	Default Public Shadows Property Item(ByVal rintIndex As Integer) As NetworkNodePredecessor
		Get
			Return DirectCast(MyBase.Item(rintIndex), NetworkNodePredecessor)
		End Get
		Set(ByVal value As NetworkNodePredecessor)
			MyBase.Item(rintIndex) = value
		End Set
	End Property

End Class

''' <summary>Represents a node from which a connector will be drawn.</summary>
Public Class NetworkNodePredecessor

	Public LineColour As Color = Color.Black
	Public LineWidth As Integer = 1

	''' <summary>The node from which the connector will be drawn.</summary>
	Public NodeID As String

	Public Sub New(ByVal rstrNodeID As String)
		NodeID = rstrNodeID
	End Sub

End Class
