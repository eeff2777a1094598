' Builds the standard item display. Populate clears the old section controls, fetches any linked
' items the display needs, then creates one section control per form section. Each section gets a
' matching navigation-bar entry, and the preferred size is computed from the widest section. The
' navigation-bar handlers take the section from each item's Tag to scroll to, expand or highlight
' it. Focus and update notifications are passed on to the section controls held in pnlDetails.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_ItemDisplayStandard

	''' <summary>
	''' Extra width added to the preferred size to leave room for a vertical scrollbar.
	''' </summary>
	Public Const SCROLLBAR_WIDTH = 20

	''' <summary>
	''' Decides whether the navigation bar's width counts in the preferred size.
	''' </summary>
	Private mblnDisplayNavBar As Boolean = True
  Private mzPreferredSize As Size
	Private mExpandableWidth As Boolean

#Region "Constructors"

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' Only this constructor hides the navigation bar and turns on AutoSize for pnlDetails; the
	''' parameterless one keeps the designer settings.
	''' </summary>
	Public Sub New(ByVal rblnDisplayNavBar As Boolean)
		Me.New()
    mblnDisplayNavBar = rblnDisplayNavBar
    Me.NavBar.Visible = rblnDisplayNavBar
    pnlDetails.AutoSize = True
  End Sub
#End Region

#Region "Display Item Members"

  ''' <summary>
  ''' Returns rzErr.RC on success. If fetching linked items fails beyond ERR_DIALOG, it returns that
  ''' result early. An ItemDisplayFieldException is turned into an error added to rzErr.
  ''' </summary>
  Public Overrides Function Populate(ByVal rzLinkedItems As ZalvaRen.Cimera.Common.LiveObjects, ByVal rzErr As ZalvaRen.Cimera.Common.ErrorInfo) As Integer

    Try
      Me.ItemDisplayInfo.LinkedItems = rzLinkedItems
      'Clear Nav Bar
      Me.NavBar.RemoveAllItems()
      'Reset ItemDisplayInfo control array
      Me.ItemDisplayInfo.ClearAllControls()
      'Clear panel
      While Me.pnlDetails.Controls.Count > 0
        ' Always removing index 0 before disposing avoids changing the collection while
        ' enumerating it.
        Dim ctlOld As Control = Me.pnlDetails.Controls(0)
        Me.pnlDetails.Controls.RemoveAt(0)
        ctlOld.Dispose()
      End While

      If TypeOf Me.ItemDisplayInfo.Object Is CIObject Then
        Dim intResult As Integer
        ' LinkedItems is passed ByRef, so a new LiveObjects created when it was Nothing is copied
        ' back into the property.
        intResult = Me.GetItemsNeededByLinkedItems(DirectCast(Me.ItemDisplayInfo.Object, CIObject), Me.ItemDisplayInfo.LinkedItems, rzErr)
        If intResult > ErrorInfo.ERR_DIALOG Then
          Return intResult
        End If
      End If

      Dim intWidth As Integer = 0
      mExpandableWidth = False

      For Each rzSection As FormSection In ItemDisplayInfo.Sections
        Dim ctlSection As New UserControl_ItemDisplaySection()
        ctlSection.Initialise(rzSection, Me.ItemDisplayInfo)
        ctlSection.Dock = DockStyle.Top
        intWidth = Math.Max(intWidth, ctlSection.RequiredWidth)
        pnlDetails.Controls.Add(ctlSection)
        ' Docked Top controls stack by z-order, so bringing each new section to the front places
        ' it below the earlier ones, giving FormSection order from top to bottom.
        ctlSection.BringToFront()

        ' Doubling "&" makes a section name show a literal ampersand instead of an access-key
        ' marker.
        Dim itmNavigation As New GUIUtilities.NavigationItem(rzSection.Name.Replace("&", "&&"), ctlSection)
        ctlSection.NavBarButton = NavBar.AddItem(itmNavigation)

        Me.ItemDisplayInfo.AddSectionControl(ctlSection)
				' The display counts as expandable in width if any one section is.
				mExpandableWidth = mExpandableWidth Or ctlSection.IsExpandableWidth
      Next

      Me.ItemDisplayInfo.CrossFieldCheckAllControls()

      'Set size
      pnlDetails.MinimumSize = New Size(intWidth, 0)
      pnlScrollingArea.AutoScrollMinSize = pnlDetails.MinimumSize
      ' Example: nav bar 150, padding 5 each side, widest section 400 gives a width of
      ' 150+5+400+5+20 = 580; the height uses pnlDetails.Height after all sections are added.
      mzPreferredSize = New Size(If(mblnDisplayNavBar, Me.NavBar.Width, 0) + pnlClientArea.DockPadding.Left + intWidth + pnlClientArea.DockPadding.Right + SCROLLBAR_WIDTH,
                                 pnlClientArea.DockPadding.Top + pnlDetails.Height + pnlClientArea.DockPadding.Bottom)

      Return rzErr.RC

    Catch ex As ItemDisplayFieldException

      Return rzErr.AddError(CimeraGUIError.CIG032(ex))

    End Try

  End Function

  Private Function GetSections() As List(Of UserControl_ItemDisplaySection)

    Dim objReturnControls As New List(Of UserControl_ItemDisplaySection)

    ' Because of BringToFront, pnlDetails holds the newest section at index 0, so inserting each
    ' at 0 restores display order; any control here that is not a section throws on the cast.
    For Each ctlControl As UserControl_ItemDisplaySection In Me.pnlDetails.Controls
      objReturnControls.Insert(0, ctlControl)
    Next
    Return objReturnControls

  End Function
  ''' <summary>
  ''' Collects target IDs from link sets flagged ReportOther for rzCI's type, fetches summaries for
  ''' those reported as additions against rzLinkedItems, and merges them in. Returns 0 when nothing
  ''' is fetched or when the fetch error is not above ERR_DIALOG.
  ''' </summary>
  Private Function GetItemsNeededByLinkedItems(ByVal rzCI As CIObject, ByRef rzLinkedItems As LiveObjects, ByVal rzErr As ErrorInfo) As Integer
    Dim zLinkedItems As New LiveObjects

    If rzLinkedItems Is Nothing Then rzLinkedItems = New LiveObjects

    Dim zReportOther As New KeyList

    If rzCI.ObjType = CIObject.CIObjectType.RelationshipInstance Then
      zReportOther = gzSession.Cache.CITypes(rzCI.CIType).GetTYP_VLK_Pairs_WithControlFormatSetting(ge_BasicObjectType.RelationshipType, FormDisplayItem.ControlFormatSettings_ValidLink.ReportOther)
    Else
      zReportOther = gzSession.Cache.CITypes(rzCI.CIType).GetTYP_VLK_Pairs_WithControlFormatSetting(ge_BasicObjectType.CIObject, FormDisplayItem.ControlFormatSettings_ValidLink.ReportOther)
    End If

    Dim zOtherCIIDs As New KeyList
    For Each PP As LinkSet In rzCI.LinkSets
      ' Keys in zReportOther take the form CIType, "|", then ValidLinkKey.
      If zReportOther.Exists(rzCI.CIType & "|" & PP.ValidLinkKey.ToString) Then
        For Each zLinkData As CILinkData In PP.CILinks
          zOtherCIIDs.AddIfNotPresent(zLinkData.CILink.TargetObjectID)
        Next
      End If
    Next

    Dim sdi As StringsListComparisonResults
    sdi = rzLinkedItems.KeyList.Compare(zOtherCIIDs)

    If sdi.Additions.Count = 0 Then
      Return 0
    Else
      Dim intResult As Integer = gzSession.GetItems(sdi.Additions.ToKeylist, ge_CIDetail.Summary, ge_CIDetail.Summary, ge_CIDetail.WithLinks, zLinkedItems, Nothing, rzErr)
      If intResult > ErrorInfo.ERR_LIVELEVEL_NONE Then
        Form_ErrorDisplay.Display(rzErr)
        If intResult > ErrorInfo.ERR_DIALOG Then
          Return rzErr.RC
        End If
      End If
      rzLinkedItems.AddIfNotPresent(zLinkedItems)

      Return 0
    End If

  End Function
  Private Sub NavBar_ItemSelected(sender As Object, ByRef rzSelectedItem As GUIUtilities.NavigationItem) Handles NavBar.ItemSelected
    Dim ctlItemDisplaySection As UserControl_ItemDisplaySection

    Try
      ctlItemDisplaySection = DirectCast(rzSelectedItem.Tag, UserControl_ItemDisplaySection)

      ctlItemDisplaySection.Expand()

      ' Scrolls so the expanded section's top edge is at the top of the scrolling area.
      pnlScrollingArea.AutoScrollPosition = New System.Drawing.Point(0, ctlItemDisplaySection.Top)
      ctlItemDisplaySection.pnlHeader.Focus()

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

    End Try

  End Sub
  Private Sub NavBar_ItemMouseEnter(sender As Object, ByRef rzSelectedItem As GUIUtilities.NavigationItem) Handles NavBar.ItemMouseEnter

    Try
      Dim ctlItemDisplaySection As UserControl_ItemDisplaySection
      ctlItemDisplaySection = DirectCast(rzSelectedItem.Tag, UserControl_ItemDisplaySection)

      ctlItemDisplaySection.HighlightHeader(True)

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

    End Try

  End Sub
  Private Sub NavBar_ItemMouseLeave(sender As Object, ByRef rzSelectedItem As GUIUtilities.NavigationItem) Handles NavBar.ItemMouseLeave

    Try
      Dim ctlItemDisplaySection As UserControl_ItemDisplaySection
      ctlItemDisplaySection = DirectCast(rzSelectedItem.Tag, UserControl_ItemDisplaySection)

      ctlItemDisplaySection.HighlightHeader(False)

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

    End Try

  End Sub

	Public Overrides ReadOnly Property PreferredSize() As System.Drawing.Size
		Get
			Return mzPreferredSize
		End Get
	End Property

  Public Overrides ReadOnly Property IsExpandableWidth() As Boolean
    Get
      Return mExpandableWidth
    End Get
  End Property

  Public Overrides Sub SetInitialFocus()
    For Each zSection As UserControl_ItemDisplaySection In GetSections()
      ' Stops at the first section that takes focus; the flag is true in every mode except
      ' Display.
      If zSection.FocusOnFirstField(Me.ItemDisplayInfo.Mode <> Form_DisplayItem.DisplayMode.Display) Then Return
    Next

  End Sub
  Public Overrides Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As ZalvaRen.Cimera.Common.CimeraObject)
    For Each ctlControl As System.Windows.Forms.Control In pnlDetails.Controls
      ' Only controls that implement IUpdateHandler receive the notification.
      If TypeOf ctlControl Is IUpdateHandler Then
        DirectCast(ctlControl, IUpdateHandler).UpdateHandler(reAction, rstrObjID, rzCimeraObject)
      End If
    Next

  End Sub

#End Region

End Class
