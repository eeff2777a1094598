' Describes a connector's look and keeps it in a Nevron style sheet named by a new GUID, so each
' instance has its own sheet name. Width and arrow kinds are fixed at construction. Setting Colour
' writes them into the sheet's stroke and arrowheads.
Imports Nevron.Diagram
Imports Nevron.GraphicsCore

Public Class ConnectorStyle

#Region "Variables"
Dim mColour As Color = Color.Black
Dim mFromArrow As ConnectorArrowStyle
Dim mToArrow As ConnectorArrowStyle
Dim mName As String
Dim mStyleSheet As NStyleSheet
Dim mWidth As Integer
#End Region

#Region "Constructors"
Friend Sub New(Optional rColour As Color = Nothing, Optional rFromArrow As ConnectorArrowStyle = ConnectorArrowStyle.None, Optional rToArrow As ConnectorArrowStyle = ConnectorArrowStyle.Arrow, Optional rWidth As Integer = 1)
MyBase.New()
mFromArrow = rFromArrow
mToArrow = rToArrow
mWidth = rWidth

mName = Guid.NewGuid.ToString
mStyleSheet = New NStyleSheet(mName)

' The setter runs only when a non-default colour is passed, and the setter is what writes the
' stroke and arrowheads.
If rColour <> Nothing Then Colour = rColour
End Sub
#End Region

#Region "Properties"
Public Property Colour As Color
Get
Colour = mColour
End Get
Set(value As Color)
mColour = value
mStyleSheet.Style.StrokeStyle = New NStrokeStyle(mWidth, mColour)

' ConnectorArrowStyle.None matches no case, so that end's arrowhead is left as it was.
Select Case mFromArrow
Case ConnectorArrowStyle.Circle
' Arrowheads are 4 by 4 with an outline 1 wide, both filled and stroked in the same colour.
StyleSheet.Style.StartArrowheadStyle = New NArrowheadStyle(ArrowheadShape.Circle, "Start", New NSizeL(4, 4), New NColorFillStyle(mColour), New NStrokeStyle(1, mColour))

Case ConnectorArrowStyle.Arrow
StyleSheet.Style.StartArrowheadStyle = New NArrowheadStyle(ArrowheadShape.OpenedArrow, "Start", New NSizeL(4, 4), New NColorFillStyle(mColour), New NStrokeStyle(1, mColour))

End Select

Select Case mToArrow
Case ConnectorArrowStyle.Circle
StyleSheet.Style.EndArrowheadStyle = New NArrowheadStyle(ArrowheadShape.Circle, "Start", New NSizeL(4, 4), New NColorFillStyle(mColour), New NStrokeStyle(1, mColour))

Case ConnectorArrowStyle.Arrow
StyleSheet.Style.EndArrowheadStyle = New NArrowheadStyle(ArrowheadShape.OpenedArrow, "Start", New NSizeL(4, 4), New NColorFillStyle(mColour), New NStrokeStyle(1, mColour))

End Select
End Set
End Property

Friend ReadOnly Property StyleSheet As NStyleSheet
Get
StyleSheet = mStyleSheet
End Get
End Property
#End Region

End Class
