' Wraps one rounded-rectangle Nevron shape whose look comes from a NodeStyle's stylesheet, linked
' by name. Normal and selected styles are kept separately. SetStyle runs after construction and
' after either style changes, and picks one by the inherited IsSelected flag.
Imports Nevron.Diagram
Imports Nevron.Diagram.Shapes
Imports Nevron.GraphicsCore

Public Class Node
	Inherits NetworkGraphItem

	Public Const DEFAULT_WIDTH As Integer = 80
	Public Const DEFAULT_HEIGHT As Integer = 40

	Private mShape As NShape
	Private mName As String
	Public Tag As Object

	Public Sub New(rName As String, rText As String, Optional rWidth As Integer = 80, Optional rHeight As Integer = 40, Optional rNormalStyle As NodeStyle = Nothing, Optional rSelectedStyle As NodeStyle = Nothing)
		mName = rName

		' DefaultSize is changed on the shared factory before CreateShape, so it is set on every
		' construction, and the factory keeps this size afterwards.
		Constants.gShapesFactory.DefaultSize = New NSizeF(rWidth, rHeight)
		mShape = Constants.gShapesFactory.CreateShape(BasicShapes.RoundedRectangle)

		Dim locAbilities As New NAbilities
		locAbilities.All = True
		mShape.Protection = locAbilities

		mShape.Text = rText
		' Resizing to fit the text means the final size can differ from rWidth and rHeight.
		mShape.SizeToText(New NMarginsF(5.0F, 10.0F, 15.0F, 20.0F))

		' Assigning the fields skips the property setters' SetStyle calls; the single SetStyle
		' below applies the choice.
		mNormalStyle = rNormalStyle

		mSelectedStyle = rSelectedStyle

		SetStyle()
	End Sub

	Friend ReadOnly Property Shape As NShape
		Get
			Return mShape
		End Get
	End Property

	Public ReadOnly Property Name As String
		Get
			Return mName
		End Get
	End Property

	Public Property Text As String
		Get
			Return mShape.Text
		End Get
		Set(value As String)
			mShape.Text = value
		End Set
	End Property

	Private mCurrentStyle As NodeStyle

	Public Property Style As NodeStyle
		Get
			Return mCurrentStyle
		End Get
		Set(rStyle As NodeStyle)
			mCurrentStyle = rStyle

			' A Nothing style, such as an unset selected style, clears the shape's stylesheet
			' name.
			If IsNothing(mCurrentStyle) Then
				mShape.StyleSheetName = ""
				Return
			End If

			mShape.StyleSheetName = mCurrentStyle.StyleSheet.Name
		End Set
	End Property

	Private mNormalStyle As NodeStyle

	Public Property NormalStyle As NodeStyle
		Get
			Return mNormalStyle
		End Get
		Set(rStyle As NodeStyle)
			mNormalStyle = rStyle
			SetStyle()
		End Set
	End Property

	Private mSelectedStyle As NodeStyle

	Public Property SelectedStyle As NodeStyle
		Get
			Return mSelectedStyle
		End Get
		Set(rStyle As NodeStyle)
			mSelectedStyle = rStyle
			SetStyle()
		End Set
	End Property

	Protected Overrides Sub SetStyle()
		If IsSelected = True Then
			Style = mSelectedStyle
			Exit Sub
		End If

		Style = mNormalStyle
	End Sub
End Class
