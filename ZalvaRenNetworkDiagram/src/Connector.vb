' Wraps a Nevron routable connector drawn between two nodes' shapes, and switches its look between
' a normal and a selected style. The constructor ties the connector to the nodes and applies the
' starting style. Setting either stored style calls SetStyle, which picks one of them based on
' IsSelected. The Style setter then passes the chosen style to Nevron by its style sheet name.
Imports Nevron.Diagram

Public Class Connector
Inherits NetworkGraphItem

#Region "Variables"
Public Tag As Object
Dim mFromNode As Node
Dim mToNode As Node
Dim mCurrentStyle As ConnectorStyle
Dim mNormalStyle As ConnectorStyle
Dim mSelectedStyle As ConnectorStyle
Dim mRoutableConnector As NRoutableConnector
#End Region

#Region "Constructors"
Friend Sub New(rConnector As NRoutableConnector, rFromNode As Node, rToNode As Node, Optional rNormalStyle As ConnectorStyle = Nothing, Optional rSelectedStyle As ConnectorStyle = Nothing)
MyBase.New()
mFromNode = rFromNode
mToNode = rToNode
mRoutableConnector = rConnector
mRoutableConnector.ConnectorType = RoutableConnectorType.DynamicPolyline
' Both nodes must be non-null here, because each one's Shape is read.
mRoutableConnector.FromShape = rFromNode.Shape
mRoutableConnector.ToShape = rToNode.Shape
Dim mAbilities As NAbilities = New NAbilities
' Every protection flag is switched on before the set is assigned to the connector.
mAbilities.All = True
mRoutableConnector.Protection = mAbilities
mNormalStyle = rNormalStyle
mSelectedStyle = rSelectedStyle
' Either style may be Nothing; in that case the connector gets an empty style sheet name.
SetStyle()
End Sub
#End Region

#Region "Properties"
Friend ReadOnly Property RoutableConnector As NRoutableConnector
Get
RoutableConnector = mRoutableConnector
End Get
End Property

Public ReadOnly Property FromNode As Node
Get
FromNode = mFromNode
End Get
End Property

Public ReadOnly Property ToNode As Node
Get
ToNode = mToNode
End Get
End Property

Public Property Style As ConnectorStyle
Get
Style = mCurrentStyle
End Get
Set(value As ConnectorStyle)
mCurrentStyle = value
' The connector refers to the style only by the name of its sheet, not by the object.
If mCurrentStyle Is Nothing Then
mRoutableConnector.StyleSheetName = ""
Else
mRoutableConnector.StyleSheetName = mCurrentStyle.StyleSheet.Name
End If
End Set
End Property

Public Property NormalStyle As ConnectorStyle
Get
NormalStyle = mNormalStyle
End Get
Set(value As ConnectorStyle)
mNormalStyle = value
SetStyle()
End Set
End Property

Public Property SelectedStyle As ConnectorStyle
Get
SelectedStyle = mSelectedStyle
End Get
Set(value As ConnectorStyle)
mSelectedStyle = value
SetStyle()
End Set
End Property
#End Region

#Region "Functions"
Protected Overrides Sub SetStyle()
' IsSelected comes from the base class, and when it is set the selected style wins over the normal
' one.
If IsSelected Then
Style = mSelectedStyle
Else
Style = mNormalStyle
End If
End Sub
#End Region

End Class
