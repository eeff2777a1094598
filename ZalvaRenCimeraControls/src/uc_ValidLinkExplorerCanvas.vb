' Draws a diagram of the valid-link rules around one item type: each rule with a side that matches
' the type puts the other side's types in a left column of parents, a top row of peers or a right
' column of children, around a central box for the type itself. Draw gathers the matching rules
' from the session cache, lets VerticalPanel and HorizontalPanel work out their sizes, and
' positions them and the central box. Only then does it build a LineWithText connector from each
' placed item to the central box, because connectors take their end points from controls that are
' already laid out. Connectors are not controls: the canvas's Paint handler draws them, and the
' mouse handlers hit-test them by geometry. One selected label or connector is tracked in
' mSelectedItem, and UpdateHandler redraws when cache changes touch item types or the rules shown.
Imports ZalvaRen.Cimera.Common

Public Class uc_ValidLinkExplorerCanvas
	Implements IUpdateHandler

	Public Sub New()
		MyBase.New()

		InitializeComponent()
	End Sub

	''' <summary>
	''' Raised on a left double-click of any box other than the central one, carrying that box's key
	''' so a host can refocus the canvas on it.
	''' </summary>
	Public Event ItemTypeSelected(rItemTypeKey As ItemTypeKey)
	''' <summary>
	''' Raised at the end of a Draw that found the type; each flag is True when the parent, peer or
	''' child list found at least one rule.
	''' </summary>
	Public Event LayoutComplete(rDisplayingParents As Boolean, rDisplayingPeers As Boolean, rDisplayingChildren As Boolean)

	''' <summary>
	''' Each menu is rebuilt from the clicked object's Tag before it is shown: a ValidLink for
	''' connectors, an ItemTypeBoxInfo for boxes.
	''' </summary>
	Public ValidLinkContextMenu As ContextMenu_ValidLinkExplorer_ValidLink = New ContextMenu_ValidLinkExplorer_ValidLink
	Public ItemContextMenu As ContextMenu_ValidLinkExplorer_ItemType = New ContextMenu_ValidLinkExplorer_ItemType

	''' <summary>
	''' SelectItem applies the selected colour pairs and DeselectItem restores the normal ones from
	''' these fields, so changing a normal colour after drawing shows on existing boxes only once
	''' they are deselected.
	''' </summary>
	Public ItemTypeBoxBackColour As Color = Color.FromArgb(255, 222, 235, 246)
	Public ItemTypeBoxForeColour As Color = Color.Black
	Public ItemTypeBoxSelectedForeColour As Color = Color.White
	Public ItemTypeBoxSelectedBackColour As Color = Color.Black
	Public ItemTypeGroupBoxBackColour As Color = Color.FromArgb(255, 189, 215, 237)
	Public ValidLinkConnectorColour As Color = Color.White
	Public ValidLinkConnectorTextColour As Color = Color.White
	Public ValidLinkConnectorSelectedColour As Color = Color.Black
	Public ValidLinkConnectorSelectedTextColour As Color = Color.Black

	''' <summary>
	''' Key of the type last passed to a Draw call that found it in the cache; UpdateHandler redraws
	''' with it.
	''' </summary>
	Private mItemTypeKey As ItemTypeKey
	Private mParentPanel As VerticalPanel
	Private mChildPanel As VerticalPanel
	Private mPeerPanel As HorizontalPanel
	Private mCentralBox As Infragistics.Win.Misc.UltraLabel

	Private mCacheLevel As Integer

	''' <summary>
	''' Layout constants in pixels. HorizontalPanel also uses ITEMTYPE_BOX_HGAP as vertical padding,
	''' and GetRegion reuses ITEMTYPE_BOX_HEIGHT as a margin.
	''' </summary>
	Private Const ITEMTYPE_GROUP_MARGIN As Integer = 10
	Private Const ITEMTYPE_BOX_HEIGHT As Integer = 30
	Private Const ITEMTYPE_BOX_WIDTH As Integer = 140
	Private Const ITEMTYPE_BOX_VGAP As Integer = 20
	Private Const ITEMTYPE_BOX_HGAP As Integer = 40
	Private Const ITEMTYPE_PANEL_VGAP As Integer = 200
	Private Const ITEMTYPE_PANEL_HGAP As Integer = 200

	''' <summary>
	''' Connectors in creation order (parents, peers, children); Paint walks this list, and
	''' hit-testing returns the first match in this order.
	''' </summary>
	Private mValidLinkConnectors As New List(Of LineWithText)
	''' <summary>
	''' Holds a LineWithText, an UltraLabel or Nothing; the two SelectItem overloads and
	''' DeselectItem keep at most one item highlighted.
	''' </summary>
	Private mSelectedItem As Object

	''' <summary>
	''' Rebuilds the whole diagram for rItemTypeKey. A Nothing key or a type missing from the cache
	''' leaves the canvas cleared, raises no event and leaves mItemTypeKey unchanged.
	''' </summary>
	Public Sub Draw(rItemTypeKey As ItemTypeKey)
		Me.Controls.ClearAndDispose
		Invalidate()

		If rItemTypeKey IsNot Nothing Then
			If CimeraGlobal.gzSession.Cache.CITypes.Exists(rItemTypeKey.ItemTypeId) Then

				mItemTypeKey = rItemTypeKey

				' Each entry pairs the opposite rule side with the rule's id; one rule can produce
				' entries in more than one list.
				Dim zDirectDescendants As New List(Of LinkedItemType)
				Dim zDirectAntecedents As New List(Of LinkedItemType)
				Dim zPeers As New List(Of LinkedItemType)

				' A version key matches criteria as Version, a versionable item type as
				' StemAndVersion, anything else as NonVersionable.
				Dim zObjectType As CIObject.CIObjectType = CIObject.CIObjectType.NonVersionable

				If rItemTypeKey.IsVersion Then
					zObjectType = CIObject.CIObjectType.Version
				Else
					If CimeraGlobal.gzSession.Cache.CITypes(rItemTypeKey.ItemTypeId).IsVersionable Then
						zObjectType = CIObject.CIObjectType.StemAndVersion
					End If
				End If

				' The ancestor IDs of the displayed type go into every criteria check below,
				' together with the object type chosen above.
				Dim zAncestorIDs As KeyList = CimeraGlobal.gzSession.Cache.CITypes.GetAncestors(rItemTypeKey.ItemTypeId)

				'Iterate all valid links, check if one side is nearer
				For Each zValidLink As ValidLink In CimeraGlobal.gzSession.Cache.ValidLinks
					' For a Primary rule, a match on Part1 makes Part2's types children; a match
					' on Part2 makes Part1's types parents. A rule matching on both sides adds to
					' both lists. Peer rules likewise take the other side's types as peers; a
					' MutuallyExclusive rule names its types in Part1 alone, which is its own
					' other side.
					Select Case CimeraGlobal.gzSession.Cache.Links(zValidLink.LinkObjectID).Type
						Case Link.LinkType.ParentChild
							If zValidLink.Part1.ValidLinkTypes.GetTypeCriteria(zObjectType, zAncestorIDs) IsNot Nothing Then
								zDirectDescendants.Add(New LinkedItemType(zValidLink.Part2, zValidLink.ObjectID))
							End If
							If zValidLink.Part2.ValidLinkTypes.GetTypeCriteria(zObjectType, zAncestorIDs) IsNot Nothing Then
								zDirectAntecedents.Add(New LinkedItemType(zValidLink.Part1, zValidLink.ObjectID))
							End If
						Case Link.LinkType.PeerPeer
							If zValidLink.Part1.ValidLinkTypes.GetTypeCriteria(zObjectType, zAncestorIDs) IsNot Nothing Then
								' Here TargetPart(Forward) supplies the peer side, whereas a Part2
								' match below takes Part1 directly.
								zPeers.Add(New LinkedItemType(zValidLink.TargetPart(ValidLink.Direction.Forward), zValidLink.ObjectID))
							End If
							If zValidLink.Part2.ValidLinkTypes.GetTypeCriteria(zObjectType, zAncestorIDs) IsNot Nothing Then
								zPeers.Add(New LinkedItemType(zValidLink.Part1, zValidLink.ObjectID))
							End If
					End Select
				Next

				' The new list replaces the old connectors, so hit-testing and painting see only
				' this layout's lines.
				mValidLinkConnectors = New List(Of LineWithText)

				' The panel constructors only compute RequiredSize; no controls are created until
				' their Draw calls below.
				mParentPanel = New VerticalPanel(Me, zDirectAntecedents)
				mChildPanel = New VerticalPanel(Me, zDirectDescendants)
				mPeerPanel = New HorizontalPanel(Me, zPeers)

				' The middle column is at least 220 by 70, even with no peers. Example: two
				' single-type peers give a peer panel 400 wide and 70 high, so the middle column
				' is 400 wide and the central box can sit no higher than 70 + 200 = 270.
				Dim zMinimumPeerBoxSize As Size = New Size(220, 70)
				Dim zMiddlePanelWidth As Integer = Math.Max(mPeerPanel.RequiredSize.Width, zMinimumPeerBoxSize.Width)
				Dim zTopYCoord As Integer = If(zPeers.Count > 0, mPeerPanel.RequiredSize.Height + ITEMTYPE_PANEL_VGAP, 0)

				' Width is the three columns plus two 200 gaps. Height is the taller side column,
				' raised if needed to fit the peer row plus the 70 minimum. Example: with those
				' peers and two single-type parents and children (each column 220 by 120), the
				' canvas is 220+200+400+200+220 = 1240 wide and max(120, 270+70) = 340 high.
				Dim zResultSize As Size = New Size(mParentPanel.RequiredSize.Width + ITEMTYPE_PANEL_HGAP + Math.Max(mPeerPanel.RequiredSize.Width, zMinimumPeerBoxSize.Width) + ITEMTYPE_PANEL_HGAP + mChildPanel.RequiredSize.Width, Math.Max(mParentPanel.RequiredSize.Height, mChildPanel.RequiredSize.Height))
				zResultSize.Height = Math.Max(zResultSize.Height, zTopYCoord + zMinimumPeerBoxSize.Height)
				Me.Size = zResultSize

				Dim zDisplayPoint As Point = New Point(0, 0)

				' Side columns are centred vertically in the canvas height.
				mParentPanel.Draw(New Point(zDisplayPoint.X, (zResultSize.Height - mParentPanel.RequiredSize.Height) \ 2))
				zDisplayPoint.X += mParentPanel.RequiredSize.Width + ITEMTYPE_PANEL_HGAP

				' The peer row sits at the top of the middle column; with no peers its Draw adds
				' nothing.
				mPeerPanel.Draw(New Point(zDisplayPoint.X, 0))

				mCentralBox = GetItemTypeBox(mItemTypeKey)
				' The box is centred vertically but never above the peer row. In the 340-high
				' example, (340-30)\2 = 155 is above 270, so the box goes at 270.
				mCentralBox.Top = Math.Max(zTopYCoord, (zResultSize.Height - mCentralBox.Height) \ 2)
				' Centres the 140-wide box in the middle column, because (width - 220)\2 + 40
				' equals (width - 140)\2. For a 400-wide column that is 90 + 40 = 130.
				mCentralBox.Left = zDisplayPoint.X + ((zMiddlePanelWidth - zMinimumPeerBoxSize.Width) \ 2) + ITEMTYPE_BOX_HGAP
				' The central box shares the handlers of the panel boxes; its Tag marks it as
				' focused, so a double-click on it raises no ItemTypeSelected.
				AddHandler mCentralBox.MouseClick, AddressOf MouseClicked
				AddHandler mCentralBox.MouseDoubleClick, AddressOf MouseDoubleClicked
				AddHandler mCentralBox.MouseMove, AddressOf MouseMoved
				Dim zItemTypeBoxInfo As New ItemTypeBoxInfo(mItemTypeKey, True)
				zItemTypeBoxInfo.ItemTypeKey = mItemTypeKey
				mCentralBox.Tag = zItemTypeBoxInfo
				Me.Controls.Add(mCentralBox)

				zDisplayPoint.X += zMiddlePanelWidth + ITEMTYPE_PANEL_HGAP

				mChildPanel.Draw(New Point(zDisplayPoint.X, (zResultSize.Height - mChildPanel.RequiredSize.Height) \ 2))

				'The connectors are created after all the boxes have been created
				For Each zItemTypeBox As LinkedItemType In mParentPanel.Items
					' The parent panel's Draw set ScreenControl to either the item's single label
					' or its group panel. Owner rules get an [OWNER] suffix on parent and child
					' connectors; peer connectors show only the link's forward text.
					Dim zValidLink As ValidLink = CimeraGlobal.gzSession.Cache.ValidLinks(zItemTypeBox.ValidLinkId)
					Dim zLinkText As String = CimeraGlobal.gzSession.Cache.Links(zValidLink.LinkObjectID).ForwardText
					If zValidLink.Type = ValidLink.LinkType.Owner Then zLinkText += " [OWNER]"
					' The connector reads its end points from the two controls' bounds now, so
					' moving a box later would not move its line.
					Dim zConnector As New LineWithText(Me, zItemTypeBox.ScreenControl, mCentralBox, ValidLinkConnectorColour, ValidLinkConnectorTextColour, zLinkText)
					' The Tag carries the ValidLink to the context menu, to the double-click
					' default action and to UpdateHandler's match on ObjectID.
					zConnector.Tag = zValidLink
					AddValidLinkConnector(zConnector)
				Next

				For Each zItemTypeBox As LinkedItemType In mPeerPanel.Items
					Dim zValidLink As ValidLink = CimeraGlobal.gzSession.Cache.ValidLinks(zItemTypeBox.ValidLinkId)
					Dim zLink As Link = CimeraGlobal.gzSession.Cache.Links(zValidLink.LinkObjectID)
					Dim zConnector As New LineWithText(Me, zItemTypeBox.ScreenControl, mCentralBox, ValidLinkConnectorColour, ValidLinkConnectorTextColour, zLink.ForwardText)
					zConnector.Tag = zValidLink
					AddValidLinkConnector(zConnector)
				Next

				For Each zItemTypeBox As LinkedItemType In mChildPanel.Items
					Dim zValidLink As ValidLink = CimeraGlobal.gzSession.Cache.ValidLinks(zItemTypeBox.ValidLinkId)
					Dim zLinkText As String = CimeraGlobal.gzSession.Cache.Links(zValidLink.LinkObjectID).ForwardText
					If zValidLink.Type = ValidLink.LinkType.Owner Then zLinkText += " [OWNER]"
					Dim zConnector As New LineWithText(Me, zItemTypeBox.ScreenControl, mCentralBox, ValidLinkConnectorColour, ValidLinkConnectorTextColour, zLinkText)
					zConnector.Tag = zValidLink
					AddValidLinkConnector(zConnector)
				Next

				RaiseEvent LayoutComplete(zDirectAntecedents.Count > 0, zPeers.Count > 0, zDirectDescendants.Count > 0)

			End If
		End If
	End Sub

	''' <summary>
	''' Builds an unplaced 140 by 30 label in the normal colours, captioned with the cache's text
	''' for the type id, plus " Version" for version keys; callers set its position, Tag and
	''' handlers.
	''' </summary>
	Private Function GetItemTypeBox(rTargetTypeKey As ItemTypeKey) As Infragistics.Win.Misc.UltraLabel
		Dim zUltraLabel = New Infragistics.Win.Misc.UltraLabel
		zUltraLabel.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
		zUltraLabel.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
		zUltraLabel.Appearance.BackColor = ItemTypeBoxBackColour
		zUltraLabel.Appearance.ForeColor = ItemTypeBoxForeColour
		zUltraLabel.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.Solid
		zUltraLabel.Text = CimeraGlobal.gzSession.Cache.ToString(rTargetTypeKey.ItemTypeId)
		If rTargetTypeKey.IsVersion Then zUltraLabel.Text += " Version"
		zUltraLabel.Size = New Size(ITEMTYPE_BOX_WIDTH, ITEMTYPE_BOX_HEIGHT)
		Return zUltraLabel

	End Function

	''' <summary>
	''' The group panel starts 160 wide and one VGAP (20) high; DrawItemTypeGroup adds the height of
	''' its boxes and inner gaps.
	''' </summary>
	Private Function GetItemTypeGroupBox() As Panel
		Dim rItemTypeGroupBox As New Panel
		rItemTypeGroupBox.BackColor = ItemTypeGroupBoxBackColour
		rItemTypeGroupBox.BorderStyle = System.Windows.Forms.BorderStyle.None
		rItemTypeGroupBox.Size = New Size(160, ITEMTYPE_BOX_VGAP)
		Return rItemTypeGroupBox

	End Function


	''' <summary>
	''' Returns its argument so a caller can chain it; Draw ignores the result.
	''' </summary>
	Private Function AddValidLinkConnector(rLine As LineWithText) As LineWithText
		mValidLinkConnectors.Add(rLine)
		Return rLine
	End Function


	''' <summary>
	''' Removing a line that is not in the list does nothing.
	''' </summary>
	Private Sub RemoveValidLinkConnector(rLine As LineWithText)
		If mValidLinkConnectors.Contains(rLine) Then
			mValidLinkConnectors.Remove(rLine)
		End If
	End Sub

#Region " Mouse Click Handlers "

	''' <summary>
	''' Group panels and the central box also use this handler. The cursor position is converted
	''' into canvas coordinates instead of using e.Location, which is relative to whichever control
	''' raised the event, because connectors are stored in canvas coordinates.
	''' </summary>
	Private Sub MouseMoved(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
		Try
			If TypeOf sender Is Infragistics.Win.Misc.UltraLabel Then
				Me.Cursor = Cursors.Hand
			Else
				Dim zMousePoint = Me.PointToClient(Cursor.Position)

				For Each zLine As LineWithText In mValidLinkConnectors
					If zLine.HitTest(zMousePoint) Then
						Me.Cursor = Cursors.Hand
						Exit Sub
					End If
				Next
				Me.Cursor = Cursors.Default
			End If
		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' A click on a label selects the box, and a right-click also rebuilds and shows the item menu.
	''' Clicks elsewhere hit-test the connectors, and a miss clears the selection.
	''' </summary>
	Private Sub MouseClicked(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

		Try
			If TypeOf sender Is Infragistics.Win.Misc.UltraLabel Then
				Dim zUltraLabel As Infragistics.Win.Misc.UltraLabel = CType(sender, Infragistics.Win.Misc.UltraLabel)
				If e.Button = System.Windows.Forms.MouseButtons.Right Then
					SelectItem(zUltraLabel)

					' The menu is built from the label's ItemTypeBoxInfo Tag and shown relative to
					' the label.
					ItemContextMenu.BuildMenu(zUltraLabel.Tag)
					ItemContextMenu.Show(zUltraLabel, zUltraLabel.PointToClient(Cursor.Position))
				Else
					SelectItem(zUltraLabel)
				End If
			Else
				Dim zMousePoint = Me.PointToClient(Cursor.Position)

				Dim zItem As LineWithText = FindValidLinkConnectorUnderMouse(zMousePoint)
				If zItem IsNot Nothing Then
					If e.Button = System.Windows.Forms.MouseButtons.Right Then
						SelectItem(zItem)

						ValidLinkContextMenu.BuildMenu(zItem.Tag)
						' Shown relative to the canvas, at the point that hit the connector.
						ValidLinkContextMenu.Show(Me, zMousePoint)
					Else
						SelectItem(zItem)
					End If
				Else
					DeselectItem()

				End If
			End If
		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' Only left double-clicks act. The item is selected first, so it stays highlighted while the
	''' event or default action runs.
	''' </summary>
	Private Sub MouseDoubleClicked(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick

		Try
			If e.Button = System.Windows.Forms.MouseButtons.Left Then
				If TypeOf sender Is Infragistics.Win.Misc.UltraLabel Then
					Dim zUltraLabel As Infragistics.Win.Misc.UltraLabel = CType(sender, Infragistics.Win.Misc.UltraLabel)
					SelectItem(zUltraLabel)

					Dim rItemTypeBoxInfo As ItemTypeBoxInfo = zUltraLabel.Tag
					' Only the central box has FocusedItemType True, so double-clicking it does
					' not ask to show the type that is already shown.
					If Not rItemTypeBoxInfo.FocusedItemType Then
						RaiseEvent ItemTypeSelected(rItemTypeBoxInfo.ItemTypeKey)
					End If
				Else
					Dim zMousePoint = Me.PointToClient(Cursor.Position)

					Dim zItem As LineWithText = FindValidLinkConnectorUnderMouse(zMousePoint)
					If zItem IsNot Nothing Then
						SelectItem(zItem)

						' Runs the link menu's default action for the rule in the Tag.
						ValidLinkContextMenu.DefaultAction(zItem.Tag, False)

					Else
						DeselectItem()

					End If
				End If
			End If
		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try
	End Sub

	''' <summary>
	''' Returns the first connector, in list order, whose line or text contains the point, or
	''' Nothing.
	''' </summary>
	Private Function FindValidLinkConnectorUnderMouse(rMousePoint As Point) As LineWithText
		For Each zLine As LineWithText In mValidLinkConnectors
			If zLine.HitTest(rMousePoint) Then
				Return zLine
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Selecting the line that is already selected does nothing; otherwise the previous selection
	''' goes back to normal colours first. The colour setters invalidate the line's region, so the
	''' change repaints.
	''' </summary>
	Private Sub SelectItem(rItem As LineWithText)
		If Not (mSelectedItem Is rItem) Then
			DeselectItem()
			rItem.LineColour = ValidLinkConnectorSelectedColour
			rItem.TextColour = ValidLinkConnectorSelectedTextColour
			mSelectedItem = rItem
		End If
	End Sub

	''' <summary>
	''' Same rule for boxes, using the box colour fields.
	''' </summary>
	Private Sub SelectItem(rItem As Infragistics.Win.Misc.UltraLabel)
		If Not (mSelectedItem Is rItem) Then
			DeselectItem()
			rItem.Appearance.BackColor = ItemTypeBoxSelectedBackColour
			rItem.Appearance.ForeColor = ItemTypeBoxSelectedForeColour
			mSelectedItem = rItem
		End If
	End Sub

	''' <summary>
	''' Restores normal colours according to the stored item's runtime type, then clears the
	''' selection; with nothing selected it does nothing.
	''' </summary>
	Private Sub DeselectItem()
		If mSelectedItem IsNot Nothing Then
			If TypeOf mSelectedItem Is LineWithText Then
				Dim zLine As LineWithText = CType(mSelectedItem, LineWithText)
				zLine.LineColour = ValidLinkConnectorColour
				zLine.TextColour = ValidLinkConnectorTextColour
			ElseIf TypeOf mSelectedItem Is Infragistics.Win.Misc.UltraLabel Then
				Dim zUltraLabel As Infragistics.Win.Misc.UltraLabel = CType(mSelectedItem, Infragistics.Win.Misc.UltraLabel)
				zUltraLabel.Appearance.BackColor = ItemTypeBoxBackColour
				zUltraLabel.Appearance.ForeColor = ItemTypeBoxForeColour
			End If
			mSelectedItem = Nothing
		End If
	End Sub

#End Region

#Region " Paint Lines "

	''' <summary>
	''' Only lines whose GetRegion rectangle meets the clip rectangle are painted.
	''' </summary>
	Private Sub uc_ItemTypeValidLinks_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		Try

			For Each zLine As LineWithText In mValidLinkConnectors
				If e.ClipRectangle.IntersectsWith(zLine.GetRegion) Then
					zLine.Paint(e.Graphics)
				End If
			Next

		Catch ex As Exception
			Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
		End Try
	End Sub

#End Region

	''' <summary>
	''' A straight connector between two controls with a caption laid along it. It keeps one
	''' GraphicsPath for the line and one polygon for the text area, and uses both to paint and to
	''' hit-test.
	''' </summary>
	Private Class LineWithText
		Implements IDisposable

		Private mParent As Control

		Private mLineColour As Color
		Private mText As String
		Private mTextColour As Color

		Private mFrom As Point
		Private mTo As Point
		Private mFont As Font = SystemFonts.DefaultFont
		Public Tag As Object
		Private mLinePath As System.Drawing.Drawing2D.GraphicsPath
		Private mTextPath As System.Drawing.Drawing2D.GraphicsPath
		Private mLineAngle As Single

		''' <summary>
		''' End points are fixed here from the two controls' current bounds: side to side when one
		''' control is wholly left of the other, otherwise top to bottom. The side cases start at
		''' the control on the left; the vertical cases start at the upper control's bottom edge,
		''' and the final case takes rToControl as the upper one.
		''' </summary>
		Public Sub New(rParent As Control, rFromControl As Control, rToControl As Control, rLineColour As Color, rTextColor As Color, rText As String)
			MyBase.New()

			mParent = rParent
			' Setting Font before the end points may rebuild the paths with default points and no
			' text; the explicit call after the setters rebuilds them with the final values.
			Me.Font = rParent.Font
			If rFromControl.Right < rToControl.Left Then
				'We can come in from the left
				mFrom = New Point(rFromControl.Right, rFromControl.Top + rFromControl.Height \ 2)
				mTo = New Point(rToControl.Left, rToControl.Top + rToControl.Height \ 2)

			ElseIf rToControl.Right < rFromControl.Left Then
				'We can come in from the right
				mFrom = New Point(rToControl.Right, rToControl.Top + rToControl.Height \ 2)
				mTo = New Point(rFromControl.Left, rFromControl.Top + rFromControl.Height \ 2)

			ElseIf rFromControl.Bottom < rToControl.Top Then
				'We have to drop down the page
				mFrom = New Point(rFromControl.Left + rFromControl.Width \ 2, rFromControl.Bottom)
				mTo = New Point(rToControl.Left + rToControl.Width \ 2, rToControl.Top)

			Else
				'Probably going to drop up
				mFrom = New Point(rToControl.Left + rToControl.Width \ 2, rToControl.Bottom)
				mTo = New Point(rFromControl.Left + rFromControl.Width \ 2, rFromControl.Top)

			End If
			Me.LineColour = rLineColour
			Me.TextColour = rTextColor
			Me.Text = rText

			CalculateGraphicsPaths()

		End Sub

		''' <summary>
		''' Rebuilds both paths from mFrom, mTo, Text and Font, measuring with a Graphics from the
		''' parent. The line is stored with non-decreasing X, so the angle below stays between -90
		''' and 90 degrees and the text reads left to right.
		''' </summary>
		Private Sub CalculateGraphicsPaths()

			Using zGraphics As System.Drawing.Graphics = mParent.CreateGraphics()

				mLinePath = New System.Drawing.Drawing2D.GraphicsPath
				If mFrom.X < mTo.X Then
					mLinePath.AddLine(mFrom, mTo)
				Else
					mLinePath.AddLine(mTo, mFrom)
				End If

				' A Nothing or empty caption gives no text path, so Paint draws only the line and
				' HitTest checks only the line.
				If Me.Text = "" Then
					mTextPath = Nothing
				Else
					Dim zSize As SizeF = zGraphics.MeasureString(Me.Text, Me.Font)

					Dim zDeltaX As Single = mLinePath.PathPoints(1).X - mLinePath.PathPoints(0).X
					Dim zDeltaY As Single = mLinePath.PathPoints(1).Y - mLinePath.PathPoints(0).Y
					Dim zLineLength As Double = Math.Pow(Math.Pow(zDeltaX, 2) + Math.Pow(zDeltaY, 2), 0.5)
					' Fraction of the line to skip at each end so the text is centred on it.
					' Example: a 200-pixel line and 100-pixel text give (200-100)/2/200 = 0.25, so
					' the text spans 25% to 75% of the line; text longer than the line gives 0 and
					' starts at the line's start.
					Dim zRatio = CSng(Math.Max(0, (zLineLength - zSize.Width) / 2 / zLineLength))

					Dim zOffsetFrom As New PointF(mLinePath.PathPoints(0).X + (zDeltaX * zRatio), mLinePath.PathPoints(0).Y + (zDeltaY * zRatio))
					Dim zOffsetTo As New PointF(mLinePath.PathPoints(1).X - (zDeltaX * zRatio), mLinePath.PathPoints(1).Y - (zDeltaY * zRatio))

					Dim zAngle As Double = Math.Atan(zDeltaY / zDeltaX)
					mLineAngle = CSng(zAngle * (180 / Math.PI))
					' Perpendicular offset of one text height, so the polygon is the text's box
					' lying below the line. Example: a horizontal line from (100,50) to (300,50)
					' with a 100 by 13 caption gives the polygon (150,50), (250,50), (250,63),
					' (150,63).
					Dim zOffset As New SizeF(CSng(zSize.Height * Math.Sin(zAngle)), CSng(zSize.Height * Math.Cos(zAngle)))

					Dim zPoint1 = New PointF(zOffsetFrom.X - zOffset.Width, zOffsetFrom.Y + zOffset.Height)
					Dim zPoint2 = New PointF(zOffsetTo.X - zOffset.Width, zOffsetTo.Y + zOffset.Height)

					' The corner order puts the text's top-left first, and Paint uses that corner
					' as the drawing origin.
					Dim Pts As PointF() = {zOffsetFrom, zOffsetTo, zPoint2, zPoint1}
					mTextPath = New System.Drawing.Drawing2D.GraphicsPath
					mTextPath.AddPolygon(Pts)
				End If

			End Using

		End Sub

		''' <summary>
		''' Each colour setter invalidates only when the value changes, so applying the same colour
		''' again causes no repaint.
		''' </summary>
		Public Property LineColour As Color
			Get
				Return mLineColour
			End Get
			Set(value As Color)
				If Not mLineColour = value Then
					mLineColour = value
					mParent.Invalidate(GetRegion)
				End If
			End Set
		End Property

		Public Property TextColour As Color
			Get
				Return mTextColour
			End Get
			Set(value As Color)
				If Not mTextColour = value Then
					mTextColour = value
					mParent.Invalidate(GetRegion)
				End If
			End Set
		End Property

		Public Property Text As String
			Get
				Return mText
			End Get
			Set(value As String)
				If Not mText = value Then
					mText = value
					CalculateGraphicsPaths()
					mParent.Invalidate(GetRegion)
				End If
			End Set
		End Property

		''' <summary>
		''' From and To invalidate the old region before moving and the new one after, so both the
		''' old and the new positions repaint.
		''' </summary>
		Public Property From As Point
			Get
				Return mFrom
			End Get
			Set(value As Point)
				If Not mFrom.Equals(value) Then
					mParent.Invalidate(GetRegion)
					mFrom = value
					CalculateGraphicsPaths()
					mParent.Invalidate(GetRegion)
				End If
			End Set
		End Property

		Public Property [To] As Point
			Get
				Return mTo
			End Get
			Set(value As Point)
				If Not mTo.Equals(value) Then
					mParent.Invalidate(GetRegion)
					mTo = value
					CalculateGraphicsPaths()
					mParent.Invalidate(GetRegion)
				End If
			End Set
		End Property

		''' <summary>
		''' A font change re-measures the text, so the text polygon follows the new size.
		''' </summary>
		Public Property Font As Font
			Get
				Return mFont
			End Get
			Set(value As Font)
				If Not mFont.Equals(value) Then
					mFont = value
					CalculateGraphicsPaths()
					mParent.Invalidate(GetRegion)
				End If
			End Set
		End Property

		''' <summary>
		''' Bounding rectangle used for invalidation and paint culling. It reaches up to 30 pixels
		''' above and left of the start point, is 60 pixels larger than the span, and is clamped at
		''' 0. Example: from (100,50) to (300,50) gives location (100,20) and size 260 by 60.
		''' </summary>
		Public Function GetRegion() As Rectangle
			'We assume from Upper Left to Lower Right (or Vice Versa)
			Dim zLocation As New Point(Math.Max(0, Math.Min(mFrom.X, mTo.X - ITEMTYPE_BOX_HEIGHT)), Math.Max(0, Math.Min(mFrom.Y, mTo.Y - ITEMTYPE_BOX_HEIGHT)))
			Dim zSize As New Size(Math.Abs(mFrom.X - mTo.X) + 60, Math.Abs(mFrom.Y - mTo.Y) + 60)
			Return New Rectangle(zLocation, zSize)
		End Function

		''' <summary>
		''' Draws the line, then the caption with its origin moved to the text polygon's first
		''' corner and rotated by the line angle; ResetTransform returns the Graphics to identity
		''' before the next connector.
		''' </summary>
		Friend Sub Paint(rGraphics As Graphics)

			rGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

			Dim zPen As New Pen(Me.LineColour)
			rGraphics.DrawPath(zPen, mLinePath)

			If mTextPath IsNot Nothing Then
				rGraphics.TranslateTransform(mTextPath.PathPoints(0).X, mTextPath.PathPoints(0).Y)
				rGraphics.RotateTransform(mLineAngle)
				rGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
				rGraphics.DrawString(Me.Text, Me.Font, New SolidBrush(Me.TextColour), 0, 0)
				rGraphics.ResetTransform()
			End If

		End Sub

		Public Function HitTest(rPoint As Point) As Boolean
			' A hit is on the line's one-pixel outline or anywhere inside the text polygon, so the
			' caption can be clicked too.
			Return mLinePath.IsOutlineVisible(rPoint, New Pen(Me.LineColour)) OrElse (mTextPath IsNot Nothing AndAlso mTextPath.IsVisible(rPoint))
		End Function

#Region "IDisposable Support"

		Private disposedValue As Boolean ' To detect redundant calls

		' IDisposable
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
					If mLinePath IsNot Nothing Then
						mLinePath.Dispose()
					End If
					If mTextPath IsNot Nothing Then
						mTextPath.Dispose()
					End If
				End If
			End If
			Me.disposedValue = True
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Dispose(True)
		End Sub

#End Region

	End Class

	''' <summary>
	''' One matching rule as placed on screen: the rule side to draw, the rule id used to look up
	''' the connector's text, and the control the connector starts from, which is filled in when its
	''' panel is drawn.
	''' </summary>
	Private Class LinkedItemType
		Public ValidLinkId As String
		Public ValidLinkTargets As ValidLinkPart
		Public ScreenControl As Control

		Public Sub New(rTargets As ValidLinkPart, rValidLinkId As String)
			ValidLinkTargets = rTargets
			ValidLinkId = rValidLinkId
		End Sub
	End Class

	''' <summary>
	''' Base for the column and row layouts. Subclasses compute RequiredSize in their constructors,
	''' so the canvas can size itself before any panel creates controls.
	''' </summary>
	Private MustInherit Class LinkedItemPanel
		Protected mRequiredSize As Size
		Protected mItems As List(Of LinkedItemType)
		Protected mParent As uc_ValidLinkExplorerCanvas

		Public MustOverride Sub Draw(rLocation As Point)

		Protected Sub New(rParent As uc_ValidLinkExplorerCanvas, rItems As List(Of LinkedItemType))
			mParent = rParent
			mItems = rItems
		End Sub

		Public ReadOnly Property RequiredSize As Size
			Get
				Return mRequiredSize
			End Get
		End Property

		Public ReadOnly Property Items As List(Of LinkedItemType)
			Get
				Return mItems
			End Get
		End Property

		''' <summary>
		''' A side with one type is a single box; several types form a group whose height is the
		''' 20-pixel margins plus the boxes and inner gaps. Example: two types give 20 + 2*30 + 1*20
		''' = 100, the same height as the group panel DrawItemTypeGroup builds.
		''' </summary>
		Protected Function CalculateHeightRequired(rItem As LinkedItemType) As Integer
			If rItem.ValidLinkTargets.ValidLinkTypes.Count = 1 Then
				Return ITEMTYPE_BOX_HEIGHT
			Else
				Return ITEMTYPE_BOX_VGAP + (rItem.ValidLinkTargets.ValidLinkTypes.Count * ITEMTYPE_BOX_HEIGHT) + ((rItem.ValidLinkTargets.ValidLinkTypes.Count - 1) * ITEMTYPE_BOX_VGAP)
			End If
		End Function

		''' <summary>
		''' Creates and places one box, wires the canvas's mouse handlers and records the box as
		''' rItem's ScreenControl; returns the Y for the next box, 50 pixels lower. BringToFront
		''' keeps the box above a group panel added before it.
		''' </summary>
		Protected Function DrawItemTypeBox(rItem As LinkedItemType, rTargetItemType As ValidTypeCriteria, rX As Integer, rY As Integer) As Integer
			Dim zTargetTypeKey As New ItemTypeKey(rTargetItemType.CITypeID, rTargetItemType.CIObjType = CIObject.CIObjectType.Version)
			Dim zUltraLabel As Infragistics.Win.Misc.UltraLabel = mParent.GetItemTypeBox(zTargetTypeKey)
			zUltraLabel.Location = New Point(rX, rY)
			mParent.Controls.Add(zUltraLabel)
			AddHandler zUltraLabel.MouseClick, AddressOf mParent.MouseClicked
			AddHandler zUltraLabel.MouseDoubleClick, AddressOf mParent.MouseDoubleClicked
			AddHandler zUltraLabel.MouseMove, AddressOf mParent.MouseMoved
			zUltraLabel.BringToFront()
			zUltraLabel.Tag = New ItemTypeBoxInfo(New ItemTypeKey(rTargetItemType.CITypeID, rTargetItemType.CIObjType = CIObject.CIObjectType.Version), False)
			rItem.ScreenControl = zUltraLabel
			rY += ITEMTYPE_BOX_HEIGHT + ITEMTYPE_BOX_VGAP
			Return rY
		End Function

		''' <summary>
		''' Places a group panel 10 pixels left of the box column and stacks the boxes inside it
		''' with 10-pixel margins. For two types the panel is 100 high and the returned Y is 120
		''' below rY, leaving a 20-pixel gap after the group. The group panel, not its last box,
		''' ends up as ScreenControl, so the connector ends at the group.
		''' </summary>
		Protected Function DrawItemTypeGroup(rItem As LinkedItemType, rX As Integer, rY As Integer) As Integer
			Dim zGroupPanel As Panel = mParent.GetItemTypeGroupBox()

			zGroupPanel.Location = New Point(rX - ITEMTYPE_GROUP_MARGIN, rY)
			zGroupPanel.Height += rItem.ValidLinkTargets.ValidLinkTypes.Count * ITEMTYPE_BOX_HEIGHT
			zGroupPanel.Height += (rItem.ValidLinkTargets.ValidLinkTypes.Count - 1) * ITEMTYPE_BOX_VGAP
			mParent.Controls.Add(zGroupPanel)
			' Only MouseMove is wired for the group; clicks on its background do not reach the
			' canvas handlers.
			AddHandler zGroupPanel.MouseMove, AddressOf mParent.MouseMoved

			rY += ITEMTYPE_GROUP_MARGIN

			For Each zTargetItemType As ValidTypeCriteria In rItem.ValidLinkTargets.ValidLinkTypes
				rY = DrawItemTypeBox(rItem, zTargetItemType, rX, rY)
			Next

			rY += ITEMTYPE_GROUP_MARGIN

			rItem.ScreenControl = zGroupPanel
			Return rY

		End Function

	End Class

	''' <summary>
	''' Stacks items in a 220-wide column with a 20-pixel gap above each item and below the last.
	''' </summary>
	Private Class VerticalPanel
		Inherits LinkedItemPanel

		Public Sub New(rParent As uc_ValidLinkExplorerCanvas, rItems As List(Of LinkedItemType))
			MyBase.New(rParent, rItems)
			' Height is n+1 gaps plus the item heights. Example: two single-type items give 3*20 +
			' 30 + 30 = 120.
			Dim zHeight As Integer = (rItems.Count + 1) * ITEMTYPE_BOX_VGAP
			For Each zItem In mItems
				zHeight += CalculateHeightRequired(zItem)
			Next
			Dim zWidth As Integer = 220
			mRequiredSize = New Size(zWidth, zHeight)
		End Sub

		Public Overrides Sub Draw(rLocation As Point)
			' The count is used as a Boolean, so an empty list draws nothing.
			If mItems.Count Then
				Dim zY As Integer = rLocation.Y + ITEMTYPE_BOX_VGAP
				Dim zX As Integer = rLocation.X + ITEMTYPE_BOX_HGAP

				For Each zItem In mItems
					If zItem.ValidLinkTargets.ValidLinkTypes.Count = 1 Then
						zY = DrawItemTypeBox(zItem, zItem.ValidLinkTargets.ValidLinkTypes(0), zX, zY)
					Else
						zY = DrawItemTypeGroup(zItem, zX, zY)
					End If
				Next
			End If
		End Sub

	End Class

	''' <summary>
	''' Lays items left to right, each in a 180-pixel stride (a 140-wide box plus a 40 gap), all
	''' starting at the same Y.
	''' </summary>
	Private Class HorizontalPanel
		Inherits LinkedItemPanel

		Public Sub New(rParent As uc_ValidLinkExplorerCanvas, rItems As List(Of LinkedItemType))
			MyBase.New(rParent, rItems)

			' Height is the tallest item plus 40: Draw's 20-pixel top offset and 20 below.
			' Example: two single-type peers give 30 + 40 = 70 high and 2*140 + 3*40 = 400 wide.
			Dim zHeight As Integer = 0
			If mItems.Count > 0 Then
				For Each zItem In mItems
					zHeight = Math.Max(zHeight, CalculateHeightRequired(zItem))
				Next
				zHeight += ITEMTYPE_BOX_HGAP
			End If

			Dim zWidth As Integer
			zWidth = rItems.Count * ITEMTYPE_BOX_WIDTH
			zWidth += (rItems.Count + 1) * ITEMTYPE_BOX_HGAP
			mRequiredSize = New Size(zWidth, zHeight)
		End Sub

		Public Overrides Sub Draw(rLocation As Point)
			If mItems.Count Then
				Dim zY As Integer = rLocation.Y + ITEMTYPE_BOX_VGAP
				Dim zX As Integer = rLocation.X + ITEMTYPE_BOX_HGAP

				For Each zItem In mItems
					If zItem.ValidLinkTargets.ValidLinkTypes.Count = 1 Then
						DrawItemTypeBox(zItem, zItem.ValidLinkTargets.ValidLinkTypes(0), zX, zY)
					Else
						DrawItemTypeGroup(zItem, zX, zY)
					End If
					zX += ITEMTYPE_BOX_WIDTH + ITEMTYPE_BOX_HGAP
				Next
			End If
		End Sub
	End Class

	''' <summary>
	''' Tag for each box. The constructor looks the type up in the cache by id; only the central box
	''' is created with FocusedItemType True.
	''' </summary>
	Public Class ItemTypeBoxInfo
		Public ItemType As ItemType
		Public ItemTypeKey As ItemTypeKey
		Public FocusedItemType As Boolean

		Public Sub New(rItemTypeKey As ItemTypeKey, rFocusedItemType As Boolean)
			Me.ItemTypeKey = rItemTypeKey
			Me.ItemType = CimeraGlobal.gzSession.Cache.CITypes(rItemTypeKey.ItemTypeId)
			Me.FocusedItemType = rFocusedItemType
		End Sub

	End Class

	''' <summary>
	''' Redraws the current key when a relevant cache object changes. Any item type change redraws.
	''' A created rule redraws if its type keys include the current key; an updated rule redraws if
	''' it is already shown or now includes the key; a deleted rule redraws only if it is shown.
	''' </summary>
	Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzCimeraObject As ZalvaRen.Cimera.Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

		Select Case rstrObjID.GetCimeraObjectTypeFromObjectId
			Case CimeraObjectType.ItemType
				Draw(mItemTypeKey)
			Case CimeraObjectType.ValidLink
				Select Case reAction
					Case ObjectAction.Create
						Dim zValidLink As ValidLink = rzCimeraObject
						If zValidLink.GetAllTypeKeysParts1And2.Contains(mItemTypeKey) Then
							Draw(mItemTypeKey)
						End If
					Case ObjectAction.Update
						For Each zLineWithText As LineWithText In mValidLinkConnectors
							Dim zValidLink As ValidLink = zLineWithText.Tag
							' Matches the rule id stored in each connector's Tag; one match is
							' enough because Draw rebuilds everything.
							If zValidLink.ObjectID = rstrObjID Then
								'The updated item has already been added to the cache.
								Draw(mItemTypeKey)
								Exit Sub
							End If
						Next
						'The item has not been added to the panel at all so check if it adds now
						Dim zValidLink2 As ValidLink = rzCimeraObject
						If zValidLink2.GetAllTypeKeysParts1And2.Contains(mItemTypeKey) Then
							Draw(mItemTypeKey)
						End If

					Case ObjectAction.Delete
						For Each zLineWithText As LineWithText In mValidLinkConnectors
							Dim zValidLink As ValidLink = zLineWithText.Tag
							If zValidLink.ObjectID = rstrObjID Then
								'Draw will remove the item
								Draw(mItemTypeKey)
								Exit Sub
							End If
						Next

					Case Else
						'Ignore

				End Select

			Case Else
				'Ignore

		End Select
	End Sub

End Class
