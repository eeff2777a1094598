''' <summary>The network layout direction.</summary>
Public Enum LayoutDirection As Integer
	''' <summary>The root nodes of the network diagram are placed at the top of the graph.</summary>
	TopToBottom
	''' <summary>The root nodes of the network diagram are placed at the bottom of the graph.</summary>
	BottomToTop
	''' <summary>The root nodes of the network diagram are placed at the left of the graph.</summary>
	LeftToRight
	''' <summary>The root nodes of the network diagram are placed at the right of the graph.</summary>
	RightToLeft
End Enum

''' <summary>Shape style for connection arrows.</summary>
Public Enum ConnectorArrowStyle As Integer
	''' <summary>The connector draws a simple line without any arrows.</summary>
	None
	''' <summary>The connector draws a line with an arrow at the end.</summary>
	Arrow
	''' <summary>The connector draws a line with a circle at the end.</summary>
	Circle
End Enum
