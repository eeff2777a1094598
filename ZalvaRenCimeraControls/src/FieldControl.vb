Imports ZalvaRen.Cimera.Common

''' <summary>
''' One-row TableLayoutPanel: an optional fixed-width title column, then the field's editor. At the
''' end of construction it registers itself with the section control.
''' </summary>
Public Class FieldControl
    Inherits TableLayoutPanel

    ''' <summary>
    ''' This value is the gap kept to the right of every editor. FieldControl_Enter also uses it as
    ''' the scrollbar thickness, so changing it affects both.
    ''' </summary>
    Public Const ERROR_MARGIN As Integer = 15

    Public Const DEFAULT_TITLE_WIDTH As Integer = 150                                                                           ' default number of pixels used by the title
    Public Const DEFAULT_PIXELS_BEFORE_TITLE As Integer = 5                                                                     ' default number of pixels between the left edge of the display item and the title
    Public Const DEFAULT_PIXELS_BEFORE_CONTROL As Integer = 5                                                                   ' default number of pixels between the title and the control

    Public Const TITLE_TOP_MARGIN As Integer = 6
    Public Const TITLE_BOTTOM_MARGIN As Integer = 3

    Public Const CONTROL_TOP_MARGIN As Integer = 3
    Public Const CONTROL_BOTTOM_MARGIN As Integer = 3

    Private mItemDisplayInfo As ItemDisplayInfo

    Private mFdi As FormDisplayItem
    Private mSection As FormSection
    Private mSectionControl As UserControl_ItemDisplaySection

    Private mRequiredWidth As Integer = 0

    Private mExpandable As Boolean = False

    Public Sub New(ByVal rFdi As FormDisplayItem,
                    ByVal rSection As FormSection,
                    ByVal rItemDisplayInfo As ItemDisplayInfo,
                    ByVal rSectionControl As UserControl_ItemDisplaySection)


        mFdi = rFdi
        mSection = rSection
        mItemDisplayInfo = rItemDisplayInfo
        mSectionControl = rSectionControl

        Me.AutoSize = True

        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink

        Me.Margin = New Padding(0)

        ' Ensure only one row
        Me.RowCount = 1
        ' Row styles are cleared before the add, so there is exactly one AutoSize row even if
        ' styles already existed.
        Me.RowStyles.Clear()
        Me.RowStyles.Add(New RowStyle(SizeType.AutoSize))

        ' Clear the columns
        Me.ColumnStyles.Clear()

        ' Ensure something sensible happens when the display item panel is clicked on
        AddHandler Me.MouseClick, AddressOf rSectionControl.Section_MouseClick

        ' Stays 0 when there is no title, so RequiredWidth then covers the editor alone.
        Dim lTitleWidth As Integer = 0 ' We record the width of the title

        ' Check if we need to add a title
        If mFdi.LabelWidth <> 0 Then

            Me.ColumnCount = 2

            Dim lLabelControl As Label = New Label

            lLabelControl.AutoSize = True
            ' A Label treats a single "&" as a mnemonic prefix; doubling it shows a literal
            ' ampersand.
            lLabelControl.Text = mFdi.DisplayItemLabelTextOrLabelText.Replace("&", "&&")

            ' Set Alignment
            Select Case mFdi.LabelAlignment
                Case FormDisplayItem.InheritableHorizontalAlignment.Left
                    lLabelControl.TextAlign = System.Drawing.ContentAlignment.TopLeft
                Case FormDisplayItem.InheritableHorizontalAlignment.Right
                    lLabelControl.TextAlign = System.Drawing.ContentAlignment.TopRight
                Case FormDisplayItem.InheritableHorizontalAlignment.Centre
                    lLabelControl.TextAlign = System.Drawing.ContentAlignment.TopCenter
            End Select

            ' Set width (-2 means use the default width)
            Dim lTitleWidthPixels As Integer = DEFAULT_TITLE_WIDTH
            ' -2 selects the default. Any other negative value clamps to 0, so -1 gives a
            ' zero-width title. A width of 0 never gets here, because 0 means no title at all.
            If mFdi.LabelWidth <> -2 Then

                lTitleWidthPixels = Math.Max(mFdi.LabelWidth, 0)
            End If

            lLabelControl.Width = lTitleWidthPixels

            Dim lPixelsBeforeTitle As Integer = DEFAULT_PIXELS_BEFORE_TITLE
            ' Same convention as the width: -2 means the default and other negatives become 0.
            If mFdi.PixelsBeforeLabel <> -2 Then

                lPixelsBeforeTitle = Math.Max(mFdi.PixelsBeforeLabel, 0)
            End If

            lLabelControl.Margin = New Padding(lPixelsBeforeTitle, TITLE_TOP_MARGIN, 0, TITLE_BOTTOM_MARGIN)

            ' The absolute column includes the left gap. With the defaults that is 5 + 150 = 155
            ' pixels.
            lTitleWidth = lPixelsBeforeTitle + lTitleWidthPixels
            Me.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, lTitleWidth))

            ' Add the title to the column
            Me.Controls.Add(lLabelControl, 0, 0)

            ' Add the tooltip (if any) to the control
            mItemDisplayInfo.TooltipControl.SetToolTip(lLabelControl, mFdi.HelpText.Replace("&", "&&&"))

            ' Ensure something sensible happens when the title is clicked on
            AddHandler lLabelControl.MouseClick, AddressOf mSectionControl.Section_MouseClick
        Else
            Me.ColumnCount = 1
        End If

        ' Now work out what type of control is needed for the field control
        Me.mControl = GetInitialisedControl()

        Me.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))

        Dim lPixelsBeforeControl As Integer = DEFAULT_PIXELS_BEFORE_CONTROL
        ' Same -2 default and clamp-to-0 rule as the title settings.
        If mFdi.PixelsBeforeControl <> -2 Then

            lPixelsBeforeControl = Math.Max(mFdi.PixelsBeforeControl, 0)
        End If

        ' The ERROR_MARGIN right margin set here is counted again in lControlWidth below; keep the
        ' two in step.
        mControl.Margin = New Padding(lPixelsBeforeControl, CONTROL_TOP_MARGIN, ERROR_MARGIN, CONTROL_BOTTOM_MARGIN)

        Me.Controls.Add(Me.mControl, 1, 0)
        ' Measured once from the editor's width at construction; later resizing of the editor does
        ' not update RequiredWidth. Example: 5 + 200 + 15 = 220, and with a default title
        ' RequiredWidth is 155 + 220 = 375.
        Dim lControlWidth As Integer = lPixelsBeforeControl + Me.mControl.Width + ERROR_MARGIN


        ' mExpandable is set inside GetInitialisedControl, so this check must stay after that
        ' call. Docking Top lets the panel and editor stretch to the available width.
        If Me.mExpandable Then
            Me.Dock = DockStyle.Top
            Me.mControl.Dock = DockStyle.Top
        End If


        ' Set the widths appropriately
        mRequiredWidth = lTitleWidth + lControlWidth

        ' Inform the section that we want a field control
        rSectionControl.AddFieldControl(Me)

    End Sub

    ''' <summary>
    ''' Detaches the section click handler added to this panel in the constructor.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)

        If disposing Then
            RemoveHandler MyBase.MouseClick, AddressOf mSectionControl.Section_MouseClick
        End If

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Fixed at construction: title column plus the editor with its margins.
    ''' </summary>
    Public ReadOnly Property RequiredWidth As Integer
        Get
            Return mRequiredWidth
        End Get
    End Property

    Private mControl As Control
    Public ReadOnly Property Control As Control
        Get
            Return mControl
        End Get
    End Property

    ''' <summary>
    ''' Returns the editor for this display item and, as a side effect, sets mExpandable. A display
    ''' item type with no case here leaves the result as Nothing.
    ''' </summary>
    Private Function GetInitialisedControl() As Control

        Dim lReturn As Control = Nothing

        ' Switch on the display item type
        Select Case mFdi.GetDisplayItemType

            Case FormDisplayItem.DisplayItemType.CustomAction

                ' Create a control to handle the custom commands
                Dim lzCustomActionControl As New FieldControl_CustomAction

                ' GetFields gives an empty collection when there is no object.
                Dim lFieldData As FieldDataCollection = mItemDisplayInfo.GetFields

                lzCustomActionControl.Initialise(mItemDisplayInfo.Object, mFdi, mItemDisplayInfo.FieldDefs, lFieldData, mItemDisplayInfo.TooltipControl)

                lReturn = lzCustomActionControl

            Case FormDisplayItem.DisplayItemType.Field

                ' Process the FDI

                Dim lFd As FieldDef = mItemDisplayInfo.FieldDefs(mFdi.ObjectID)
                ' The field definition must exist under mFdi.ObjectID; the type chosen here picks
                ' the editor class.
                Dim lFieldType As FieldDef.FieldType = lFd.Type

                Dim lFieldControl As FieldControl_Base

                Select Case lFieldType
                    Case FieldDef.FieldType.CIObject
                        lFieldControl = New FieldControl_CIObject
                    Case FieldDef.FieldType.AlphaNumeric, FieldDef.FieldType.LargeText, FieldDef.FieldType.AdvancedFind
                        lFieldControl = New FieldControl_AlphaNum
                    Case FieldDef.FieldType.User, FieldDef.FieldType.Group, FieldDef.FieldType.LinkTypeUser, FieldDef.FieldType.LinkTypeGroup
                        lFieldControl = New FieldControl_GroupUser
                    Case FieldDef.FieldType.Boolean
                        lFieldControl = New FieldControl_Boolean
                    Case FieldDef.FieldType.FileAttachments
                        lFieldControl = New FieldControl_FileAttachments
                    Case FieldDef.FieldType.StandardSelectionList, FieldDef.FieldType.UserSelectionList, FieldDef.FieldType.CalculatedSelectionList
                        lFieldControl = New FieldControl_SelectionList
                    Case FieldDef.FieldType.BooleanOR
                        ' Boolean OR lists can only be created at runtime or in create mode, in any other mode treat fields of this type as text
                        If mItemDisplayInfo.Mode = Form_DisplayItem.DisplayMode.Update Then
                            lFieldControl = New FieldControl_SelectionList
                        Else
                            lFieldControl = New FieldControl_AlphaNum
                        End If
                    Case FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement, FieldDef.FieldType.Numeric
                        lFieldControl = New FieldControl_Numeric
                    Case FieldDef.FieldType.History
                        lFieldControl = New FieldControl_History
                    Case FieldDef.FieldType.DateTime, FieldDef.FieldType.Date, FieldDef.FieldType.Time
                        lFieldControl = New FieldControl_DateTime
                    Case Else
                        ' A field type with no editor aborts construction of the whole field
                        ' control.
                        Throw New ItemDisplayFieldException(lFieldType.ToString, lFd, mItemDisplayInfo.ObjectDescription, Me.Text)

                End Select

                ' First initialise the control
                InitialiseField(lFieldControl)

                ' Set the control as the return value
                lReturn = lFieldControl

                ' Only text, large text, history and attachment fields can expand, and only when
                ' ControlWidth is zero or negative; all other types keep their own width.
                Select Case lFieldType
                    Case FieldDef.FieldType.AlphaNumeric, FieldDef.FieldType.LargeText, FieldDef.FieldType.History, FieldDef.FieldType.FileAttachments

                        Dim lWidth As Integer = mFdi.ControlWidth
                        If lWidth <= 0 Then

                            Me.mExpandable = True
                        End If

                End Select


            Case FormDisplayItem.DisplayItemType.ValidLinkField

                ' Process the FDI
                Dim lVlk As New ValidLinkKey(mFdi.ObjectID)
                Dim lValidLink As ValidLink = CimeraGlobal.gzSession.Cache.ValidLinks(lVlk.Id)

                Dim lFieldControlMode As FieldControl_Base.FieldControlMode = mItemDisplayInfo.FieldControlMode
                Dim lFromLink As ContextCILink
                lFromLink = Nothing

                ' Each Count guard comes before the index it protects. The item at -3 is only
                ' consulted when the item at -2 is not a ContextCILink.
                If mItemDisplayInfo.ContextList.Count > 1 Then
                    If TypeOf mItemDisplayInfo.ContextList(-2) Is ContextCILink Then
                        lFromLink = mItemDisplayInfo.ContextList(-2)
                    ElseIf mItemDisplayInfo.ContextList.Count > 2 Then
                        If TypeOf mItemDisplayInfo.ContextList(-3) Is ContextCILink Then
                            lFromLink = mItemDisplayInfo.ContextList(-3)
                        End If
                    End If

                End If

                ' If the context link is editable and its reverse key equals this field's
                ' ObjectID, this field is forced to Display mode.
                If lFromLink IsNot Nothing Then
                    If lFromLink.FieldControlMode <> FieldControl_Base.FieldControlMode.Display Then
                        If mFdi.ObjectID = lFromLink.ValidLinkKey.ToReverseKey.ToString Then
                            lFieldControlMode = FieldControl_Base.FieldControlMode.Display
                        End If
                    End If
                End If
                ' Only the LinksCIObjectID option selects FieldControl_LinkedItems, which alone
                ' receives LinkedItems.
                If mFdi.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.LinksCIObjectID) Then

                    ' Linked CI pick list
                    Dim lFc As New FieldControl_LinkedItems
                    lFc.Initialise(mFdi, mItemDisplayInfo.Mode, mSection, lVlk, mItemDisplayInfo.Object, lFieldControlMode, mItemDisplayInfo.TooltipControl, mItemDisplayInfo.ContextList, mItemDisplayInfo.LinkedItems)

                    ' Set the controls
                    lReturn = lFc

                Else

                    ' Original pick list
                    Dim lFc As New FieldControl_Links
                    lFc.Initialise(mFdi, mItemDisplayInfo.Mode, mSection, lVlk, mItemDisplayInfo.Object, lFieldControlMode, mItemDisplayInfo.TooltipControl, mItemDisplayInfo.ContextList)


                    ' Set the controls
                    lReturn = lFc

                End If

                ' Link fields expand whenever ControlWidth is zero or negative, whichever pick
                ' list was chosen.
                If mFdi.ControlWidth <= 0 Then

                    Me.mExpandable = True
                End If

        End Select


        Return lReturn

    End Function

    ''' <summary>
    ''' A field with no rule gets a skeleton rule. A field with no data gets a blank View-level
    ''' FieldData, added to the collection from GetFields before the editor is initialised.
    ''' </summary>
    Private Sub InitialiseField(ByVal rzFieldControl As FieldControl_Base)

        Dim lFd As FieldDef = mItemDisplayInfo.FieldDefs(mFdi.ObjectID)

        Dim lFr As FieldRule
        If mItemDisplayInfo.FieldRules.Exists(mFdi.ObjectID) Then
            lFr = mItemDisplayInfo.FieldRules(mFdi.ObjectID)
        Else
            lFr = FieldRule.NewSkeleton(mFdi.ObjectID)
        End If

        Dim lFieldData As FieldDataCollection = mItemDisplayInfo.GetFields


        ' If the field is not present in the object then add it
        If Not lFieldData.Exists(mFdi.ObjectID) Then
            ' Add a skeleton field data
            Dim lFld As New FieldData(mFdi.ObjectID, "", ge_AccessLevel.eRead, vbNullString)
            ' When there is no object, this addition goes into the fresh empty collection from
            ' GetFields, which only this editor receives.
            lFieldData.Add(lFld)
        End If

        ' Initialise, add the control to the relevant panels, set the control style and add the control to the section control
        rzFieldControl.Initialise(mItemDisplayInfo.Object, mFdi, lFd, lFr, Me.mSection, mItemDisplayInfo.FieldDefs, lFieldData, mItemDisplayInfo.FieldControlMode, mItemDisplayInfo.TooltipControl, mItemDisplayInfo.Evaluator, mItemDisplayInfo.SpellChecker, mItemDisplayInfo.GroupsAndUserMembers, mItemDisplayInfo.ContextList)
    End Sub

    ''' <summary>
    ''' The field is hidden if its section is hidden or its own rule says so. OrElse skips
    ''' evaluating the rule when the section is already hidden.
    ''' </summary>
    Public Function CheckWhetherToHide(ByVal rSectionHidden As Boolean) As Boolean

        ' Firstly workout whether hidden
        Dim lHidden As Boolean = rSectionHidden OrElse Me.mFdi.IsHideFromForm(Me.mItemDisplayInfo.Evaluator, Me.mItemDisplayInfo.FieldDefs, Me.mItemDisplayInfo.GetFields)

        ' Set the visibility of the panel
        Me.Visible = Not lHidden

        ' Only FieldControl_Base editors get IsHidden; custom action and link editors only have
        ' the panel's visibility changed.
        If TypeOf Me.Control Is FieldControl_Base Then

            ' Set the hidden status in the base control
            CType(me.Control, FieldControl_Base).IsHidden = lHidden
        End If

        Return lHidden

    End Function

    Public ReadOnly Property IsExpandable As Boolean
        Get
            Return mExpandable
        End Get
    End Property


    ''' <summary>
    ''' Scrolls the nearest AutoScroll ancestor so the whole field is visible. A field larger than
    ''' the viewport is aligned to the top or left edge. Any exception silently abandons the scroll,
    ''' including when no such ancestor exists.
    ''' </summary>
    Private Sub FieldControl_Enter(sender As Object, e As EventArgs) Handles Me.Enter

        Try

            Dim lPanelAndMe As ScrollingPanelAndMyRelativePosition = GetScrollingPanelAndMyTopRelativePosition()
            Dim lZl As Rectangle = New Rectangle(lPanelAndMe.RelativePosition, Me.Size)

            ' Get the visible rectangle
            Dim lVisibleHeight As Integer = lPanelAndMe.ScrollingPanel.Height
            ' The first child of the scrolling panel is taken as the scrolled content, so the
            ' panel must contain at least one control.
            If lPanelAndMe.ScrollingPanel.Width < lPanelAndMe.ScrollingPanel.Controls(0).Width Then
                ' There is a horizontal scrollbar which means the scroller is 15 pixels (=ERROR_MARGIN) shorter than it appears
                lVisibleHeight -= FieldControl.ERROR_MARGIN
            End If

            Dim lVisibleWidth As Integer = lPanelAndMe.ScrollingPanel.Width
            If lPanelAndMe.ScrollingPanel.Height < lPanelAndMe.ScrollingPanel.Controls(0).Height Then
                ' There is a vertical scrollbar which means the scroller is 15 pixels (=ERROR_MARGIN) thinner than it appears
                lVisibleWidth -= FieldControl.ERROR_MARGIN
            End If


            ' Vertical scrolling:
            Dim lVerticalScroll As Integer = 0
            ' Child locations inside an AutoScroll panel already include the scroll offset, so a
            ' negative Top means the field is above the visible area.
            If lZl.Top < 0 Then
                ' We are off the top of the viewing area
                lVerticalScroll = lZl.Top

            ElseIf lZl.Bottom > lVisibleHeight Then
                ' We are off the bottom of the viewing area
                ' If we are too big for the scroll area then put the top on the top 
                If lZl.Height > lVisibleHeight Then
                    lVerticalScroll = lZl.Top
                Else
                    ' Example: visible height 300, field Top 280, Height 50, so Bottom is 330 and
                    ' the view scrolls down 30.
                    lVerticalScroll = lZl.Bottom - lVisibleHeight
                End If

            End If

            ' Horizontal scrolling
            Dim lHorizontalScroll As Integer = 0
            If lZl.Left < 0 Then
                ' We are off the left of the viewing area
                lHorizontalScroll = lZl.Left
            ElseIf lZl.Right > lVisibleWidth Then
                ' We are off the right of the viewing area
                ' If we are too wide for the scroll area then put ourself on the left hand edge
                If lZl.Width > lVisibleWidth Then
                    lHorizontalScroll = lZl.Left
                Else
                    lHorizontalScroll = lZl.Right - lVisibleWidth
                End If

            End If

            ' Action scrolling if we need to
            If lHorizontalScroll <> 0 OrElse lVerticalScroll <> 0 Then

                ' AutoScrollPosition reads back as negative values but must be set with positive
                ' ones, hence the negation. Example: a read of (0,-120) plus a 30-pixel vertical
                ' scroll sets (0,150).
                lPanelAndMe.ScrollingPanel.AutoScrollPosition = New Point(lPanelAndMe.ScrollingPanel.AutoScrollPosition.X * -1, lPanelAndMe.ScrollingPanel.AutoScrollPosition.Y * -1) + New Size(lHorizontalScroll, lVerticalScroll)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The scrolling ancestor, plus this control's location in that ancestor's client coordinates.
    ''' </summary>
    Private Class ScrollingPanelAndMyRelativePosition

        Public ScrollingPanel As ScrollableControl
        Public RelativePosition As Point

    End Class


    ''' <summary>
    ''' Starts from Parent, so this panel itself is never chosen. Each intermediate parent's offset
    ''' is added, but the scrolling panel's own offset is not. Returns Nothing when no ancestor has
    ''' AutoScroll set.
    ''' </summary>
    Private Function GetScrollingPanelAndMyTopRelativePosition() As ScrollingPanelAndMyRelativePosition


        Dim lParent As Control = Me.Parent
        Dim lLocation As Point = Me.Location

        While lParent IsNot Nothing

            If TypeOf lParent Is ScrollableControl Then

                If CType(lParent, ScrollableControl).AutoScroll Then

                    Return New ScrollingPanelAndMyRelativePosition With {.ScrollingPanel = lParent, .RelativePosition = lLocation}

                End If

            End If

            lLocation += New Size(lParent.Left, lParent.Top)

            lParent = lParent.Parent
        End While

        Return Nothing
    End Function

End Class
