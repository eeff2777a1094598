' Keeps a node's colours and font and mirrors them into an NStyleSheet with a unique name, which
' Node links to by that name. Each setter replaces only the matching fill, stroke or text style.
' Font and fore colour share one NTextStyle, so changing either rebuilds it with both.
Imports Nevron.Diagram
Imports Nevron.GraphicsCore
Imports System
Imports System.Drawing

Public Class NodeStyle
	Private mName As String

	Private mBackColour As Color = Color.White

	Public Property BackColour As Color
		Get
			Return mBackColour
		End Get

		Set(rColour As Color)
			mBackColour = rColour
			mStyleSheet.Style.FillStyle = New NColorFillStyle(mBackColour)
		End Set
	End Property

	Private mFont As Font = New Font("Segoe UI", 9.0F)
	Private mForeColour As Color = Color.Black
	Private mBorderColour As Color = Color.Black

	Public Property BorderColour As Color
		Get
			Return mBorderColour
		End Get

		Set(rColour As Color)
			mBorderColour = rColour
			mStyleSheet.Style.StrokeStyle = New NStrokeStyle(mBorderColour)
		End Set
	End Property

	Public Property ForeColour As Color
		Get
			Return mForeColour
		End Get

		Set(rColour As Color)
			mForeColour = rColour
			mStyleSheet.Style.TextStyle = New NTextStyle(mFont, mForeColour)
		End Set
	End Property

	Public Property Font As Font
		Get
			Return mFont
		End Get

		Set(rFont As Font)
			mFont = rFont
			mStyleSheet.Style.TextStyle = New NTextStyle(mFont, mForeColour)
		End Set
	End Property

	Friend Sub New(Optional rBackColour As Color = Nothing, Optional rForeColour As Color = Nothing, Optional rBorderColour As Color = Nothing, Optional rFont As Font = Nothing)
		' An omitted colour arrives as Color.Empty and keeps the field's default. Passing
		' Color.Empty explicitly, for example for the border, still leaves it black.
		If Not rBackColour = Nothing Then mBackColour = rBackColour
		If Not rForeColour = Nothing Then mForeColour = rForeColour
		If Not rBorderColour = Nothing Then mBorderColour = rBorderColour
		If Not rFont Is Nothing Then mFont = rFont
		' A new Guid per instance keeps sheet names distinct for shapes that link by name.
		mName = Guid.NewGuid().ToString()
		mStyleSheet = New NStyleSheet(mName)
		mStyleSheet.Style.FillStyle = New NColorFillStyle(mBackColour)
		mStyleSheet.Style.TextStyle = New NTextStyle(mFont, mForeColour)
		mStyleSheet.Style.StrokeStyle = New NStrokeStyle(mBorderColour)
	End Sub

	Private mStyleSheet As NStyleSheet

	Friend ReadOnly Property StyleSheet As NStyleSheet
		Get
			Return mStyleSheet
		End Get
	End Property
End Class
