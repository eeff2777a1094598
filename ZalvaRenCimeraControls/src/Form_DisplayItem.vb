Imports ZalvaRen.Cimera.Common
Imports System.ComponentModel
Imports System.Text

Public Class Form_DisplayItem
    Inherits CimeraForm
    Implements IUpdateHandler

#Region "Class variables"
    Private meMode As DisplayMode
    Private meButtons As ButtonsFlags
    Private mzLiveObject As LiveObject
    Private mzLinkedItems As LiveObjects    'for update, these are the CILinked objects - this is generally needed so that they can be displayed before any are selected, and to check if they are in use before deletion, etc
    Private mzCIType As ItemType
    Private mzContextList As ContextList
    Private mzDisplayControl As UserControl_ItemDisplayBase
    Private mzReasonInfo As ReasonInfo  'Should be null when is Display mode, could contain a value when Update or Create modes
    Private mzReasonRule As ReasonRule 'if reason is required for the CI type etc
    Private mzDisplayItemActionContextMenu As CIListViewContextMenu
    ''' <summary>
    ''' Set after a successful save so the Closing handler does not ask to save again.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean
#End Region

#Region " Constructors & Form Load "

    Private Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal rzCustomControl As UserControl_ItemDisplayBase, ByVal reButtons As ButtonsFlags)
        Me.New()
        mzDisplayControl = rzCustomControl
        meButtons = reButtons
    End Sub

#End Region

#Region " Public class to display a form "
    Public Shared Function Display(ByVal rstrObjID As String, ByVal reMode As DisplayMode, ByRef rzContextList As ContextList, Optional ByVal rInitialLocationAndSize As LocationAndSize = Nothing) As Form_DisplayItem
        ' Need to determine if rzObjectID is a link or CIObject, so we can do an appropriate Get
        Dim lzLiveObjectToDisplay As LiveObject = Nothing
        Dim lzLinkedItems As LiveObjects = Nothing
        GetObjectToDisplay(rstrObjID, lzLiveObjectToDisplay, lzLinkedItems, reMode)
        If lzLiveObjectToDisplay Is Nothing Then Return Nothing
        Return Display(lzLiveObjectToDisplay, lzLinkedItems, reMode, rzContextList, rInitialLocationAndSize)
    End Function

    Public Shared Function DisplayModal(ByVal rstrObjID As String, ByVal reMode As DisplayMode, ByRef rzContextList As ContextList) As DialogResult
        Dim lzLiveObjectToDisplay As LiveObject = Nothing
        Dim lzLinkedItems As LiveObjects = Nothing
        GetObjectToDisplay(rstrObjID, lzLiveObjectToDisplay, lzLinkedItems, reMode)
        If lzLiveObjectToDisplay Is Nothing Then Return DialogResult.Abort
        Return DisplayModal(lzLiveObjectToDisplay, lzLinkedItems, reMode, rzContextList)
    End Function

    Public Shared Function DisplayModal(ByRef rzLiveObject As LiveObject, rzLinkedItems As LiveObjects, ByVal reMode As DisplayMode, ByRef rzContextList As ContextList) As DialogResult
        Dim lzForm As Form_DisplayItem = GetInitializedForm(rzLiveObject, rzLinkedItems, reMode, rzContextList)
        ' Abort means the form could not be built, and the error has already been displayed.
        If lzForm Is Nothing Then Return DialogResult.Abort
        Dim leResult As DialogResult
        Using lzForm
            leResult = lzForm.ShowDialog()
            If leResult = DialogResult.OK Then
                'to pass back the updated object in the case of create, etc; which then needs to be returned by the calling function
                rzLiveObject = lzForm.mzLiveObject
            End If
        End Using
        Return leResult
    End Function

    Public Shared Function Display(ByVal rzLiveObject As LiveObject, ByVal rzLinkedItems As LiveObjects, ByVal reMode As DisplayMode, ByRef rzContextList As ContextList, Optional ByVal rInitialLocationAndSize As LocationAndSize = Nothing) As Form_DisplayItem
        Dim lzForm As Form_DisplayItem = GetInitializedForm(rzLiveObject, rzLinkedItems, reMode, rzContextList)

        ' Without a saved location the form keeps the designer's CenterScreen start position.
        If lzForm IsNot Nothing AndAlso rInitialLocationAndSize IsNot Nothing Then
            lzForm.StartPosition = FormStartPosition.Manual
            lzForm.Location = rInitialLocationAndSize.Location
            lzForm.Size = rInitialLocationAndSize.Size
        End If
        If lzForm IsNot Nothing Then
            lzForm.Show()
            lzForm.Activate()   'don't think this should be necessary, but it is
        End If
        Return lzForm
    End Function

    Private Shared Sub GetObjectToDisplay(ByVal rstrObjID As String, ByRef rzObjectToDisplay As LiveObject, ByRef rzLinkedItems As LiveObjects, ByVal reMode As DisplayMode)
        Dim lzError As New ErrorInfo
        Dim lzCIObj As CIObject
        Dim lzCILink As CILink
        Dim lnRC As Integer
        Dim lstrPrefix As String

        rzObjectToDisplay = Nothing
        rzLinkedItems = New LiveObjects

        ' The prefix is the text before the first colon. An ID with no colon uses the whole string
        ' as its prefix. An empty or unrecognised prefix leaves rzObjectToDisplay as Nothing, so
        ' callers return Nothing or Abort.
        lstrPrefix = rstrObjID.Split(":"c)(0)
        If lstrPrefix = "CI" OrElse lstrPrefix = "CIS" OrElse lstrPrefix = "CIV" Then
            lzCIObj = Nothing
            If reMode = DisplayMode.Display Then
                lnRC = gzSession.GetCI(rstrObjID, lzCIObj, lzError, ge_CIDetail.AllFields, True, True, rzLinkedItems)
            Else
                lnRC = gzSession.GetCIForUpdate(rstrObjID, lzCIObj, lzError, ge_CIDetail.AllFields, True, True, rzLinkedItems)
            End If
            If lzError.RC > 0 Then Form_ErrorDisplay.Display(lzError)
            ' Return codes follow the 0 / 4 / 8 convention used throughout: up to 4 is a warning
            ' that is shown but still yields the object, above 4 is a failure.
            If lnRC > 4 Then Exit Sub

            rzObjectToDisplay = lzCIObj
        ElseIf lstrPrefix = "OLK" Then
            lzCILink = Nothing
            lnRC = gzSession.GetCILink(rstrObjID, lzCILink, lzError)
            If lzError.RC > 0 Then Form_ErrorDisplay.Display(lzError)
            If lnRC > 4 Then Exit Sub

            rzObjectToDisplay = lzCILink
        End If
    End Sub

    Public Shared Function GetInitializedForm(ByVal rzLiveObject As LiveObject, rzLinkedItems As LiveObjects, ByVal reMode As DisplayMode, ByRef rzContextList As ContextList) As Form_DisplayItem
        'some temp code to set up different controls based on the user privs.  Probably want these to be more dynamic depending on system data
        Dim lzForm As Form_DisplayItem = Nothing
        ' There is no Exit For, so when several plug-ins support the object, the last one in
        ' PlugIns supplies the form.
        For Each lzPlugInManager As CimeraPlugIn In gzPlugInManager.PlugIns
            If TypeOf lzPlugInManager Is CimeraPlugInItemDisplay Then
                With DirectCast(lzPlugInManager, CimeraPlugInItemDisplay)
                    If .IsSupporting(gzSession.User, gzSession.MemberPrivileges, rzLiveObject, reMode) Then
                        lzForm = .GetNewForm(rzLiveObject, reMode)
                    End If
                End With
            End If
        Next


        ' With no plug-in supporting the object, the standard display control is used with every
        ' button flag.
        If lzForm Is Nothing Then
            lzForm = New Form_DisplayItem(New UserControl_ItemDisplayStandard(True), ButtonsFlags.All)
        End If

        Dim lzErr As New ErrorInfo
        Dim lnRC As Integer = lzForm.Initialize(rzLiveObject, rzLinkedItems, reMode, rzContextList, lzErr)
        ' Warnings (1 to 4) are shown but the form is still returned. Only a failure above 4 gives
        ' Nothing.
        If lnRC > 0 Then
            Form_ErrorDisplay.Display(lzErr)
            If lnRC > 4 Then
                lzForm.Dispose()
                Return Nothing
            End If
        End If

        Return lzForm
    End Function

    Private Function Initialize(ByVal rzLiveObject As LiveObject, rzLinkedItems As LiveObjects, ByVal reMode As DisplayMode, ByVal rzContextList As ContextList, ByVal rzErr As ErrorInfo) As Integer
        mzLiveObject = rzLiveObject
        mzLinkedItems = rzLinkedItems
        If mzLinkedItems Is Nothing Then mzLinkedItems = New LiveObjects
        meMode = reMode
        ' The form's own context wraps the caller's list, adding an action entry for this object
        ' and mode.
        mzContextList = New ContextList(rzContextList, New ContextActionLiveObject(Me, rzLiveObject, reMode))

        pnlDisplayArea.Controls.Add(mzDisplayControl)
        mzDisplayControl.Dock = DockStyle.Fill

        ' Determine type of mzLiveObject to allow for differing initialisation
        Try
            Dim zCIFields As FieldDefCollection = Nothing
            Dim zCIFieldRules As FieldRuleCollection = Nothing
            Dim zCISections As FormSectionCollection = Nothing
            Dim zCIDisplayItems As FormDisplayItemCollection = Nothing
            Dim lstrCITypeObjectID As String = ""

            ' Select Case True takes the first matching TypeOf. Any other type leaves the field
            ' collections as Nothing and the type text empty.
            Select Case True
                Case TypeOf mzLiveObject Is CIStem, TypeOf mzLiveObject Is NonVersionableCI
                    With DirectCast(mzLiveObject, CIObject)

                        ' Need to determine the CI Type for fields etc
                        ' Set menu title to contain this for 'info' purposes
                        mzCIType = gzSession.Cache.CITypes(.CIType)

                        ' An empty CIObjID marks an object that has not been saved yet, so there
                        ' is no stored name to resolve.
                        If .CIObjID = "" Then
                            Me.Text = "New " & mzCIType.Name
                        Else
                            Me.Text = gzSession.Cache.ResolveObjectReferences(mzLiveObject.ToString)
                        End If

                        zCIFields = mzCIType.CIFields
                        zCIFieldRules = mzCIType.CIFieldRules
                        zCIDisplayItems = mzCIType.CIDisplayItems
                        zCISections = mzCIType.CISections
                        lstrCITypeObjectID = "Item Type: " & mzCIType.ObjectID & "(" & mzCIType.Name & ")"
                    End With

                Case TypeOf mzLiveObject Is CIVersion
                    With DirectCast(mzLiveObject, CIVersion)

                        ' Need to determine the CI Type for fields etc
                        ' Set menu title to contain this for 'info' purposes
                        mzCIType = gzSession.Cache.CITypes(.CIType)

                        If .CIObjID = "" Then
                            Me.Text = "New " & mzCIType.Name & " version"
                        Else
                            Me.Text = gzSession.Cache.ResolveObjectReferences(mzLiveObject.ToString)
                        End If

                        zCIFields = mzCIType.CIVFields
                        zCIFieldRules = mzCIType.CIVFieldRules
                        zCIDisplayItems = mzCIType.CIVDisplayItems
                        zCISections = mzCIType.CIVSections
                        lstrCITypeObjectID = "Item Type: " & mzCIType.ObjectID & "(" & mzCIType.Name & ")"
                    End With

                Case TypeOf mzLiveObject Is CILink
                    With DirectCast(mzLiveObject, CILink)
                        ' Reason rules are looked up only for CIObject, so the Reason menu is
                        ' disabled for relationships.
                        mnuReason.Enabled = False

                        ' Need to determine the ValidLink for Fields etc
                        Dim lzValidLink As ValidLink
                        Dim lzLink As Link
                        lzValidLink = gzSession.Cache.ValidLinks(.ValidLinkObjectID)
                        lzLink = gzSession.Cache.Links.GetInheritedLink(lzValidLink.LinkObjectID)

                        ' Set menu title to contain this for 'info' purposes
                        Me.Text = BuildLinkMenuText(mzLiveObject, lzLink)

                        zCIFields = lzLink.Fields
                        zCIFieldRules = lzLink.FieldRules
                        zCISections = lzLink.Sections
                        zCIDisplayItems = lzLink.DisplayItems
                        lstrCITypeObjectID = "Link: " & lzLink.ObjectID & "(" & lzLink.ToString & ") ValidLink:" & lzValidLink.ObjectID
                    End With
            End Select

            mzDisplayControl.Initialise(meMode, mzLiveObject, zCIFields, zCIFieldRules, zCISections, zCIDisplayItems, lstrCITypeObjectID, mzContextList)

            ' Now POPULATE mzDisplayControl.File
            ' NOTE : this now passes the linked items, as they may need to be pre-populated as fields, and can be got before the rest of the Live object

            Initialise_VariableText()
            Dim lnRC As Integer = mzDisplayControl.Populate(mzLinkedItems, rzErr)
            ' A failing Populate returns before sizing and before the form is registered for
            ' update notifications.
            If lnRC > 4 Then Return lnRC

            ' sizing rules:
            ' 1- where possible, size the form to fit without scrolling bars
            ' 2- be as large as possible, but not bigger than the user's screen. 
            '   If larger than screen, reduce to the desktop working area of the screen the cursor is in
            ' 3- ideally: be scalable based on resolution, so that 
            '   if the screen resolution has changed, then we would infer that the user doesn't want the form as large as previously, and allow it to go to 80% of...
            '   ...the screen they are on.

            ' Get the current screen size (and height, so we can use it in later calcs.)
            Dim lzScreen As Screen = Screen.PrimaryScreen
            ' The form goes on the screen that holds the cursor, falling back to the primary
            ' screen when no screen contains it.
            For Each lzs In Screen.AllScreens
                If lzs.Bounds.Contains(Cursor.Position) Then
                    lzScreen = lzs
                    Exit For
                End If
            Next
            Dim lnDesktopWorkingAreaHeight As Integer = lzScreen.WorkingArea.Height
            ' Get the difference in height between the Form and the Control
            Dim lnHeightDifference As Integer = Me.Height - MyBase.ClientSize.Height + mnuMain.Height
            ' Get the GOAL height so that everything fits
            Dim lnPreferredHeight As Integer = lnDesktopWorkingAreaHeight - lnHeightDifference
            Dim lnPrefWidth As Integer = mzDisplayControl.PreferredSize.Width
            ' Get the control-to-form width difference
            Dim lnWidthDifference As Integer = Me.Width - MyBase.ClientSize.Width

            ' Default to preferred size.  May get modified.
            If (lnPrefWidth + lnWidthDifference) > lzScreen.WorkingArea.Width Then
                'the control width is bigger than the desktop working area width, so make it the working area width -- in effect we are adding a horizontal scroll bar
                lnPrefWidth = lzScreen.WorkingArea.Width - lnWidthDifference

            Else
                If mzDisplayControl.IsExpandableWidth Then
                    ' Percentage width
                    Dim lnInitialWidth As Integer = Math.Min(CInt(lzScreen.WorkingArea.Width * MAX_INITIAL_WIDTH_SCREEN_PERCENTAGE / 100), MAX_INITIAL_WIDTH)
                    If lnPrefWidth < lnInitialWidth Then lnPrefWidth = lnInitialWidth
                End If
            End If

            ' Set the Size
            MyBase.ClientSize = New Size(lnPrefWidth, Math.Min(mzDisplayControl.PreferredSize.Height + mnuMain.Height, lnPreferredHeight))
            ' The size is taken from the screen and the built controls; scaling it again at Load would push the form past the screen.
            Me.AutoScale = False

            ' Buttons (when display mode is not essentially 'updating')
            If meMode = DisplayMode.Display Then

                mnuReason.Visible = False

                mnuApply.Visible = False
                ' Only items, never relationships, can be reopened for editing from Display mode,
                ' and only by users whose access level is not None.
                If TypeOf mzLiveObject Is CIObject AndAlso gzSession.User.AccessLevel <> User.eAccessLevel.NoAccess Then
                    mnuEdit.Visible = True
                Else
                    mnuEdit.Visible = False
                End If
            Else
                mnuEdit.Visible = False
                ' Relationships in edit modes get no Apply, because CreateItem and UpdateItem save
                ' only CIObjects.
                If TypeOf mzLiveObject Is CILink Then
                    mnuApply.Visible = False
                Else
                    mnuApply.Visible = True

                    If TypeOf mzLiveObject Is CIObject Then
                        With DirectCast(mzLiveObject, CIObject)
                            Dim lzType As Activity.ActivityType
                            If meMode = DisplayMode.Create Then
                                lzType = Activity.ActivityType.Create
                            ElseIf meMode = DisplayMode.Update Then
                                lzType = Activity.ActivityType.Update
                            End If
                            ' A rule found here means a reason is mandatory, and red flags that
                            ' until one is given.
                            mzReasonRule = gzSession.Cache.CITypes(.CIType).ReasonRules.FindRule(.ObjType, lzType)
                            If mzReasonRule IsNot Nothing Then
                                mnuReason.ForeColor = Color.Red
                            End If
                            mnuReason.Text = "Add &Reason"
                        End With
                    End If
                End If
            End If

            mzDisplayItemActionContextMenu = New CIListViewContextMenu
            mnuActions.Tag = mzDisplayItemActionContextMenu
            ' Only Display mode for items re-reads the object before print or report. Edit modes
            ' and relationships output the object as held in memory.
            If meMode = DisplayMode.Display AndAlso Not TypeOf Me.mzLiveObject Is CILink Then
                mzDisplayItemActionContextMenu.ReQueryToRefreshLiveObjectsBeforePrintOrReport = True
            Else
                mzDisplayItemActionContextMenu.ReQueryToRefreshLiveObjectsBeforePrintOrReport = False
            End If
            ' Built once now: Mono raises no DropDownOpening for a drop-down that has no items yet.
            mnuActions_Click(mnuActions, EventArgs.Empty)

            'update the recent items list
            If meMode <> DisplayMode.Create Then
                ' Create is skipped because a new item has no ObjectID until it is saved.
                gzSession.RecentItemsList.Add(mzLiveObject.ObjectID)
            End If
        Catch ex As Exception
            Return rzErr.AddError(CimeraGUIError.CIG012(ex))
        End Try

        ' From here on, UpdateHandler receives change notifications for this form. It is reached
        ' only when Initialize succeeds.
        gzUpdateHandlers.Add(Me)

        Return rzErr.RC
    End Function

    Private Sub Initialise_Buttons()
        'setup the menu visibilities etc
        'first show the appropriate buttons and add the tooltips to the buttons and menu items

        mnuReason.Visible = ((Me.meButtons And ButtonsFlags.Reason) = ButtonsFlags.Reason)
        mnuEdit.Visible = ((Me.meButtons And ButtonsFlags.Update) = ButtonsFlags.Update)
    End Sub

    Private Sub Initialise_VariableText()
        Dim lstrLOType As String = ""

        'add the type to the form's caption (Item/Version/Relationship)
        Select Case True
            Case TypeOf mzLiveObject Is CIVersion
                lstrLOType = "Version"
            Case TypeOf mzLiveObject Is CILink
                lstrLOType = "Relationship"
            Case Else 'CIStem
                lstrLOType = "Item"
        End Select

        Select Case meMode
            Case DisplayMode.Display
                Me.Text = Me.Text + " - Display " + lstrLOType
                mnuSave.Visible = False
                mnuApply.Visible = False
                mnuReason.Visible = False
            Case DisplayMode.Create
                Me.Text = Me.Text + " - Create " + lstrLOType
            Case DisplayMode.Update
                Me.Text = Me.Text + " - Update " + lstrLOType

        End Select
    End Sub

    ''' <summary>
    ''' This relies on DisplayMode and FieldControl_Base.FieldControlMode sharing numeric values
    ''' (Display = 1, Update = 2, Create = 3). Renumbering either enum changes the mapping without
    ''' any compile error.
    ''' </summary>
    Protected Function ConvertDisplayMode_FieldControlMode(ByVal reDisplayMode As DisplayMode) As FieldControl_Base.FieldControlMode
        Return CType(reDisplayMode, FieldControl_Base.FieldControlMode)
    End Function

#End Region

#Region "Properties / Methods"
    Public ReadOnly Property [Object]() As LiveObject
        Get
            Return mzLiveObject
        End Get
    End Property

    Public ReadOnly Property Mode() As DisplayMode
        Get
            Return meMode
        End Get
    End Property

    Protected Shared Function BuildLinkMenuText(ByVal rzCILink As CILink, ByVal zLink As Link) As String
        Dim lstrSourceObjID As String = rzCILink.SourceObjectID
        Dim lstrTargetObjID As String = rzCILink.TargetObjectID

        Dim lstrSource As String = ""
        ' An empty source or target ID is a side not chosen yet, shown as "<New>". The result
        ' reads "source - link text - target", using the text for the link's direction.
        If lstrSourceObjID = "" Then
            lstrSource = "<New>"
        Else
            lstrSource = gzSession.Cache.ResolveObjectReferences(gzSession.Cache.GetObjectSpec(lstrSourceObjID).ToString)
        End If

        Dim lstrTarget As String = ""
        If lstrTargetObjID = "" Then
            lstrTarget = "<New>"
        Else
            lstrTarget = gzSession.Cache.ResolveObjectReferences(gzSession.Cache.GetObjectSpec(lstrTargetObjID).ToString)
        End If

        Dim lstrLinkText As String = ""
        If rzCILink.Direction = ValidLink.Direction.Forward Then
            lstrLinkText = zLink.ForwardText
        Else
            lstrLinkText = zLink.BackwardText
        End If

        Return lstrSource & " - " & lstrLinkText & " - " & lstrTarget

    End Function

    Private Sub Reason_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuReason.Click
        Try
            ' The menu text and colour below follow whatever mzReasonInfo holds after the dialog.
            ' It stays red while a rule exists and no reason has been given.
            Form_Reason.DisplayModal(mzCIType, mzReasonInfo, mzReasonRule, mzContextList)
            If mzReasonInfo Is Nothing Then
                mnuReason.Text = "Add &Reason"
                If mzReasonRule IsNot Nothing Then
                    mnuReason.ForeColor = Color.Red
                End If
            Else
                mnuReason.Text = "Modify &Reason..."
                mnuReason.ForeColor = Color.Black

            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub Edit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.Click
        Try
            'note that the next statement will close the form if passed OK
            Dim lzLocationAndSize As New LocationAndSize With {.Location = Me.Location, .Size = Me.Size}
            ' The update form opens at this form's position and size. This form closes only if
            ' that one opened, so a failure leaves the display form in place.
            Dim lzNewForm As Form_DisplayItem = Form_DisplayItem.Display(mzLiveObject.ObjectID, DisplayMode.Update, mzContextList, lzLocationAndSize)
            If lzNewForm Is Nothing Then Exit Sub 'error occurred and displayed

            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuActions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuActions.DropDownOpening
        Try
            Dim leParentType As CIListViewContextMenu.ParentComponent = Nothing

            If TypeOf mzLiveObject Is CILink Then
                Select Case meMode
                    Case DisplayMode.Create
                        leParentType = CIListViewContextMenu.ParentComponent.FormDisplayItem_LinkCreate
                    Case DisplayMode.Update
                        leParentType = CIListViewContextMenu.ParentComponent.FormDisplayItem_LinkUpdate
                    Case DisplayMode.Display
                        leParentType = CIListViewContextMenu.ParentComponent.FormDisplayItem_LinkDisplay
                End Select
            Else
                Select Case meMode
                    Case DisplayMode.Create
                        leParentType = CIListViewContextMenu.ParentComponent.FormDisplayItem_CICreate
                    Case DisplayMode.Update
                        leParentType = CIListViewContextMenu.ParentComponent.FormDisplayItem_CIUpdate
                    Case DisplayMode.Display
                        leParentType = CIListViewContextMenu.ParentComponent.FormDisplayItem_CIDisplay
                End Select
            End If

            'Build the menu again, clearing any existing
            Do While mnuActions.DropDownItems.Count > 0
                ' Each item is taken out of one collection before it goes into the other (Mono's Add
                ' does not take it from its owner), so both Do While loops end once every item has
                ' moved. The items go back into the context menu first so
                ' BuildMenu_FromCIObject can rebuild them fresh each time the drop-down opens.
                Dim lzItem As ToolStripItem = mnuActions.DropDownItems(0)
                mnuActions.DropDownItems.RemoveAt(0)
                mzDisplayItemActionContextMenu.Items.Add(lzItem)
            Loop

            mzDisplayItemActionContextMenu.BuildMenu_FromCIObject(mzLiveObject, leParentType)

            Do While mzDisplayItemActionContextMenu.Items.Count > 0
                Dim lzItem As ToolStripItem = mzDisplayItemActionContextMenu.Items(0)
                mzDisplayItemActionContextMenu.Items.RemoveAt(0)
                mnuActions.DropDownItems.Add(lzItem)
            Loop

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Form_ItemDisplayStandard_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            ' Display mode, or an edit form that has already saved, closes with OK and no
            ' unsaved-changes prompt.
            If Me.meMode = DisplayMode.Display OrElse Me.mblnUpdateOrCreateSuccessful Then
                Me.DialogResult = DialogResult.OK
                Exit Sub
            End If
            ' Give form a chance to lose focus so any pending value can be removed (i.e. killing focus for minimum date textbox). Otherwise will be changed when user not expecting
            Me.mnuMain.Focus()
            If Me.mzDisplayControl.IsChanged() Then
                Me.Activate()
                Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                    Case MsgBoxResult.Yes
                        ' If the save fails, the close is cancelled so the user's edits are not
                        ' lost.
                        If Me.UpdateOrCreate(False) > 4 Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        Me.DialogResult = DialogResult.OK

                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                        Exit Sub
                    Case MsgBoxResult.No
                        Me.DialogResult = DialogResult.Cancel
                End Select
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click
        Try
            If Me.UpdateOrCreate(False) > 4 Then Exit Sub
            ' The form closes only after a successful save. Because the save sets the success
            ' flag, Closing then skips the prompt.
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Function UpdateOrCreate(ByVal rblnApplyMode As Boolean) As Integer
        If Me.ValidateAndUpdateCreate(rblnApplyMode) > 4 Then
            Return 8
        End If
        ' This flag lets the Closing handler skip the save prompt after Save or Apply has closed
        ' the form.
        mblnUpdateOrCreateSuccessful = True
        Me.DialogResult = DialogResult.OK
        Return 0
    End Function

    Private Sub Apply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuApply.Click
        Try
            'note that the next statement will close the form if passed OK
            If Me.UpdateOrCreate(True) > 4 Then Exit Sub
            Dim lzLocationAndSize As New LocationAndSize With {.Location = Me.Location, .Size = Me.Size}
            ' After a successful save the item reopens in Display mode in the same place. If that
            ' reopen fails, this form stays open even though the save has already happened.
            Dim lzNewForm As Form_DisplayItem = Form_DisplayItem.Display(mzLiveObject.ObjectID, DisplayMode.Display, mzContextList, lzLocationAndSize)
            If lzNewForm Is Nothing Then Exit Sub 'error occurred and displayed
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Function ValidateAndUpdateCreate(ByVal rblnApplyMode As Boolean) As Integer
        ' Moving focus off the last edited control makes its validation run before ValidateFields
        ' is called.
        mnuMain.Focus()           'I found that if I clicked on last control (tree) just before clicking close, then it was not doing the validate the first time I clicked the close button.

        Dim lstrError As String = ""
        If Not mzDisplayControl.ValidateFields(lstrError) Then
            MsgBox(lstrError, MsgBoxStyle.Critical, "Error")
            Return 8
        End If

        If TypeOf Me.mzLiveObject Is CIObject Then 'we need to check if CIObject and the ReasonRule requires a reason then check it is set in mzReasonInfo
            If Not mzReasonRule Is Nothing Then 'if the validationrule is valid and reason info is not set then display an error.
                ' A reason is missing when there is no ReasonInfo at all, when the rule needs a
                ' comment and ReasonText is empty, or when the rule needs linked items and
                ' ReasonCIInfos is empty.
                If mzReasonInfo Is Nothing OrElse (Me.mzReasonRule.IsCommentRequired AndAlso mzReasonInfo.ReasonText = "") OrElse (Me.mzReasonRule.IsCIRequired AndAlso Me.mzReasonInfo.ReasonCIInfos.Count = 0) Then
                    MsgBox("A reason is required for this action", MsgBoxStyle.Critical, "Error")
                    mnuReason.Select()
                    Return 8
                End If
            End If
        End If

        Dim lnRC As Integer = 0
        Dim lzErr As New ErrorInfo
        ' Check if Update / Create
        Select Case meMode
            Case DisplayMode.Update
                'update
                lnRC = UpdateItem(lzErr)

            Case DisplayMode.Create
                'or create
                lnRC = CreateItem(lzErr)

        End Select

        If lzErr.RC > 0 Then
            ' An RC of exactly 1 means warnings only, so the save went through. These are shown as
            ' a notification rather than an error dialog.
            If lzErr.RC = 1 Then
                'if only warnings, there will be reason to complete the job carefully
                'this is a bit clunky, but it allows an additional information only warning if the item type was 'in review', and so required review
                'this should be replaced by passing the warnings out and handling them above, but is OK for now
                Dim blnInformationItemCreated As Boolean = False
                For Each lzError As CimeraError In lzErr.Errors
                    ' Message CIS035I marks an extra information item created by the save, and
                    ' gets its own confirmation box.
                    If lzError.MessageID = "CIS035I" Then
                        blnInformationItemCreated = True
                        Exit For
                    End If
                Next

                Dim lstrItemName As String = ""

                Select Case True
                    Case TypeOf Me.Object Is CIStem
                        lstrItemName = String.Format("{0} saved", DirectCast(Me.Object, CIStem).CIName)
                    Case TypeOf Me.Object Is CIVersion
                        lstrItemName = String.Format("{0} saved", DirectCast(Me.Object, CIVersion).CIVersionName)
                End Select
                gzMainForm.DisplayNotification(lstrItemName, lzErr, mzLiveObject.ObjectID)
                If blnInformationItemCreated Then
                    MsgBox(String.Format("{0}{1}successfully created", gzSession.Cache.ResolveObjectReferences(mzLiveObject.ToString), vbNewLine), MsgBoxStyle.Information, "Item created")
                End If
            Else
                Form_ErrorDisplay.Display(lzErr)
            End If
        End If

        ' The caller decides success from this Update or Create return code, not from lzErr.RC.
        Return lnRC
    End Function

    Private Function CreateItem(ByRef rzErr As ErrorInfo) As Integer
        'Note that we can only create CI's from this form
        If TypeOf Me.mzLiveObject Is CIObject Then
            Dim lzCIObject As CIObject = DirectCast(mzLiveObject, CIObject)
            Dim lnRC As Integer = CimeraCommonFunctions.CreateItem(lzCIObject, mzReasonInfo, rzErr)
            ' mzLiveObject is reassigned from lzCIObject so the reference kept afterwards is the
            ' one passed to CreateItem. Apply reopens by its ObjectID, and DisplayModal hands it
            ' back to the caller.
            mzLiveObject = lzCIObject
            Return lnRC
        End If
        ' Anything other than a CIObject returns 0 without saving, so the form treats it as a
        ' success.
        Return 0
    End Function

    Private Function UpdateItem(ByRef rzErr As ErrorInfo) As Integer
        ' Perform the update etc..
        'Note that we cannot update links, only version and stems for nor (try to update links and see what the menus offer)

        If Me.mzLiveObject.GetType Is GetType(CIVersion) OrElse Me.mzLiveObject.GetType Is GetType(NonVersionableCI) OrElse Me.mzLiveObject.GetType Is GetType(CIStem) Then
            Dim lzCIObject As CIObject = DirectCast(mzLiveObject, CIObject)
            Dim lnRC As Integer = CimeraCommonFunctions.UpdateItem(lzCIObject, mzReasonInfo, rzErr)
            ' Reassigned for the same reason as in CreateItem, so that Apply reopens the item as
            ' passed to UpdateItem.
            mzLiveObject = lzCIObject
            Return lnRC
        End If
        Return 0
    End Function

    Private Enum eReportOutputAction As Integer
        Print = 0
        Report = 1
    End Enum
    Protected Sub Print()
        Dim lzLOs As New LiveObjects
        lzLOs.Add(Me.mzLiveObject)
        PrintLiveObjects(lzLOs)
    End Sub
    Protected Sub Report()
        Dim lzLOs As New LiveObjects
        lzLOs.Add(Me.mzLiveObject)
        ReportLiveObjects(lzLOs)
    End Sub

    Public Shared Sub PrintItems(ByVal rzCIObjIDs As KeyList)
        OutputItems(rzCIObjIDs, eReportOutputAction.Print)
    End Sub

    Public Shared Sub ReportItems(ByVal rzCIObjIDs As KeyList)
        OutputItems(rzCIObjIDs, eReportOutputAction.Report)
    End Sub

    Private Shared Sub OutputItems(ByVal rzCIObjIDs As KeyList, ByVal reReportOutputAction As eReportOutputAction)
        'build the liveobjects collection and call OutputLiveObjects to do it
        Dim lzLiveObjects As New LiveObjects
        Dim lnRC As Integer
        Dim lzError As New ErrorInfo
        'first get the CIs as a group (than repeatedly calling get for each item)

        If rzCIObjIDs.GetSubset_StartsWith("CI").Count > 0 Then
            Dim lzQC As New QueryCondition("FLD:A$CIOBJID", QueryCondition.QueryOperator.IsAnyOf, rzCIObjIDs)
            Dim lzCIQuery As New CIQuery(CIObject.CIObjectType.All, ge_CIDetail.WithLinks, ge_CIDetail.WithLinks, ge_CIDetail.None, lzQC, False, False, Nothing, False)
            lnRC = gzSession.Query(lzCIQuery, lzLiveObjects, lzError)
            If lnRC > 0 Then
                Form_ErrorDisplay.Display(lzError)
                If lnRC > 4 Then Exit Sub
            End If
        End If
        'then get any links
        Dim lzKeyList As KeyList
        lzKeyList = rzCIObjIDs.GetSubset_StartsWith("OLK:")
        For Each lstrLinkID As String In lzKeyList
            Dim lzCILink As CILink = Nothing
            lnRC = gzSession.GetCILink(lstrLinkID, lzCILink, lzError)
            If lnRC > 0 Then Form_ErrorDisplay.Display(lzError)
            If lnRC > 4 Then Exit Sub

            lzLiveObjects.Add(lzCILink)
        Next
        OutputLiveObjects(lzLiveObjects, reReportOutputAction)
    End Sub

    Public Shared Sub PrintLiveObjects(ByVal rzLiveObjects As LiveObjects)
        OutputLiveObjects(rzLiveObjects, eReportOutputAction.Print)
    End Sub

    Public Shared Sub ReportLiveObjects(ByVal rzLiveObjects As LiveObjects)
        OutputLiveObjects(rzLiveObjects, eReportOutputAction.Report)
    End Sub

    Private Shared Sub OutputLiveObjects(ByVal rzLiveObjects As LiveObjects, ByVal reReportOutputAction As eReportOutputAction)
        Dim lzHTML As New StringBuilder
        'now build up the html for everything in the list.  Note that this is in an arbitrary order (as placed into keyedcollection)
        Dim lzObjects As New KeyedCollection
        Dim lnIdx, lnTotalNoOfItems As Integer

        lnTotalNoOfItems = rzLiveObjects.Count

        For lnIdx = 1 To lnTotalNoOfItems
            ' The key is the display text followed by the ObjectID, so sorting by key orders by
            ' display text. Two items with the same text still get different keys, for example
            ' "Server" & "CI:1" and "Server" & "CI:2".
            lzObjects.Add(rzLiveObjects.GetLiveObject(lnIdx), rzLiveObjects.GetLiveObject(lnIdx).ToString() & rzLiveObjects.GetLiveObject(lnIdx).ObjectID)
        Next
        lzObjects.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Key, False)

        lnTotalNoOfItems = lzObjects.Count
        For lnIdx = 1 To lnTotalNoOfItems
            OutputLiveObject(lzHTML, lzObjects.Item(lnIdx))

            'Finally add time/date stamp for last line and possible page breaks (!) after _every
            lzHTML.Append("<p class=DateTimeStamp")
            ' Every item gets a print stamp. The stamp carries a page break while lnIdx is below
            ' the input count, so each item starts a new page and the last one adds no trailing
            ' blank page.
            If lnIdx < rzLiveObjects.Count Then
                lzHTML.Append(" style='page-break-after: always;'")
            End If
            lzHTML.Append(">Printed " & Now.ToString("G") & "</p>")

        Next

        Dim lzHTMLReport As New HTMLReport With {.ReportBody = lzHTML.ToString, .Title = ""}

        Dim lzErr As New ErrorInfo
        Dim lnRC As Integer
        'Now do whatever to the report, depending on the type

        Select Case reReportOutputAction
            Case eReportOutputAction.Print
                lnRC = lzHTMLReport.Print("Print Item Template.htm", lzErr)
            Case eReportOutputAction.Report
                lnRC = lzHTMLReport.Report("Print Item Template.htm", lzErr)
        End Select

        If lnRC > 0 Then
            Form_ErrorDisplay.Display(lzErr)
        End If
    End Sub

    Private Shared Sub OutputLiveObject(ByVal rzHTML As System.Text.StringBuilder, ByVal rzObject As LiveObject)
        Dim lzFormSections As FormSectionCollection = Nothing
        Dim lzFormDisplayItems As FormDisplayItemCollection = Nothing
        Dim lzFieldDefs As FieldDefCollection = Nothing
        Dim lzName As String = ""
        Dim lzFields As FieldDataCollection = Nothing
        Dim lzLinkSets As LinkSetCollection = Nothing

        Select Case True
            Case TypeOf rzObject Is CIObject
                With DirectCast(rzObject, CIObject)
                    lzFields = .Fields
                    lzLinkSets = .LinkSets

                    'Note that the LinkSets here are not actually used as it would require the ItemType of the possibly linked items to be instanced just to get the name, so we get the names elsewhere

                    Dim lzType As ItemType = gzSession.Cache.CITypes(.CIType)
                    If .ObjType = CIObject.CIObjectType.Version Then
                        'if version we take the version fields for the format - no sense in showing the version name of the item as that is has to be the version object's name, which is shown under the task name column.
                        lzFormSections = lzType.CIVSections
                        lzFormDisplayItems = lzType.CIVDisplayItems
                        lzFieldDefs = lzType.CIVFields
                    Else
                        'if item/stem then we take the ci-fields and use them to show the name of the item
                        lzFormSections = lzType.CISections
                        lzFormDisplayItems = lzType.CIDisplayItems
                        lzFieldDefs = lzType.CIFields
                    End If
                    lzName = gzSession.Cache.ResolveObjectReferences(.ToString)
                End With

            Case TypeOf rzObject Is CILink
                'get data for the fields
                With DirectCast(rzObject, CILink)
                    lzFields = .Fields
                    'lzLinkSets not set for a CILink (as it obviously has no child links)
                    Dim lzValidLink As ValidLink = gzSession.Cache.ValidLinks(.ValidLinkObjectID)
                    Dim lzLink As Link = gzSession.Cache.Links.GetInheritedLink(lzValidLink.LinkObjectID)
                    lzFormSections = lzLink.Sections
                    lzFormDisplayItems = lzLink.DisplayItems
                    lzFieldDefs = lzLink.Fields
                    lzName = BuildLinkMenuText(rzObject, lzLink)
                End With

        End Select


        rzHTML.Append("<table width=100%>")
        rzHTML.Append("<tr><td colspan=2 class=ItemHeader>")
        rzHTML.Append(lzName)
        rzHTML.Append("</td></tr>")
        rzHTML.Append(vbNewLine)

        'now iterate the sections, then groups
        For Each lzFormSection As FormSection In lzFormSections
            Dim lstrSectionName As String = lzFormSection.Name
            If lzFormSection.Description <> "" Then
                lstrSectionName = lstrSectionName & " - " & lzFormSection.Description
            End If
            rzHTML.Append("<tr><td colspan=2 class=SectionHeader>" & lstrSectionName & "</td></tr>")
            rzHTML.Append(vbNewLine)

            For Each lzFormDisplayItem As FormDisplayItem In lzFormDisplayItems
                ' Display items are matched to sections by SectionID and printed in collection
                ' order. Labels are skipped, and items whose SectionID matches no section are
                ' never printed.
                If lzFormDisplayItem.SectionID = lzFormSection.ID AndAlso lzFormDisplayItem.GetDisplayItemType <> FormDisplayItem.DisplayItemType.Label Then
                    rzHTML.Append("<tr><td class=FieldName>" & lzFormDisplayItem.LabelText & "</td>")
                    rzHTML.Append("<td class=FieldData>")
                    If lzFormDisplayItem.GetDisplayItemType = FormDisplayItem.DisplayItemType.Field Then
                        'just a field (or 'subfield') so output the appropriate data (if not entered, ignore)
                        If lzFields.Exists(lzFormDisplayItem.ObjectID) Then
                            Dim lzFieldData As FieldData = lzFields.Item(lzFormDisplayItem.ObjectID)
                            ' An empty value still prints the label row, but with an empty data
                            ' cell.
                            If lzFieldData.Value <> "" Then
                                Dim lzFieldDef = lzFieldDefs(lzFormDisplayItem.ObjectID)
                                If lzFieldDef.Type = FieldDef.FieldType.CIObject Then
                                    'built-in, not handled by the FormDisplayItem's GetFormattedHTML method (which should not deal with CimeraObject types
                                    rzHTML.Append(gzSession.Cache.ResolveObjectReferences(gzSession.Cache.GetCimeraObject(lzFieldData.Value).ToString))
                                Else
                                    rzHTML.Append(lzFormDisplayItem.GetFormattedHTML(lzFieldDef.Type, lzFieldData.Value, gzSession.Cache))
                                End If
                            End If
                        End If
                    Else
                        'must be a link
                        If lzLinkSets.Exists(lzFormDisplayItem.ObjectID) Then
                            Dim lzLinkSet As LinkSet = lzLinkSets.Item(lzFormDisplayItem.ObjectID)
                            Dim lzValidLink As ValidLink = gzSession.Cache.ValidLinks(lzLinkSet.ValidLinkKey.Id)
                            Dim lzLink As Link = gzSession.Cache.Links(lzValidLink.LinkObjectID)
                            'there should be only one linked CI for a FORWARDONE link - but we will go thru them all
                            Dim lzCILinks As CILinkDataCollection
                            lzCILinks = CimeraCommonFunctions.SortCILinkDataCollection(lzLinkSet.CILinks)
                            For Each lzCILinkData As CILinkData In lzCILinks

                                ' Links marked for deletion are left out of the printout.
                                If lzCILinkData.ChangeType <> CILinkData.LinkChange.Deleted Then
                                    PrintLink(rzHTML, lzCILinkData.CILink, lzLink)
                                End If
                            Next
                        End If
                    End If
                    rzHTML.Append("</td></tr>")
                    rzHTML.Append(vbNewLine)
                End If
            Next
        Next

        rzHTML.Append("</table>")
        rzHTML.Append(vbNewLine)
    End Sub

    Private Shared Sub PrintLink(ByVal rzHTML As System.Text.StringBuilder, ByVal rzCILink As CILink, ByVal rzLink As Link)
        rzHTML.Append("<table width=100% cellpadding=0 cellspacing=0>")
        rzHTML.Append("<tr><td class=LinkHeader>")

        Dim lzCIObject As CimeraObject = gzSession.Cache.GetCimeraObject(rzCILink.TargetObjectID)
        'put the descriptive text for the target object - which may itself contain the values of fields for CI->CIV, etc.
        Dim lstrCIName As String = gzSession.Cache.ResolveObjectReferences(lzCIObject.ToString)
        rzHTML.Append(lstrCIName)
        rzHTML.Append("</td></tr></table>")
        Dim blnOutputCILinkFields As Boolean = False
        'now if we have any values stored for the Link's Fields, display them, but only if some field is populated
        Dim lzFieldsHTML As New System.Text.StringBuilder
        For Each lzFormDisplayItem As FormDisplayItem In rzLink.DisplayItems
            If lzFormDisplayItem.GetDisplayItemType <> FormDisplayItem.DisplayItemType.Label AndAlso rzCILink.Fields.Exists(lzFormDisplayItem.ObjectID) Then
                Dim lzFieldData As FieldData = rzCILink.Fields.Item(lzFormDisplayItem.ObjectID)
                If lzFieldData.Value <> "" Then
                    lzFieldsHTML.Append("<tr><td class=LinkFieldName>" & lzFormDisplayItem.LabelText & "</td>")
                    lzFieldsHTML.Append("<td class=LinkFieldData>")

                    Dim lzFieldDef As FieldDef = rzLink.Fields(lzFormDisplayItem.ObjectID)
                    If lzFieldDef.Type = FieldDef.FieldType.CIObject Then
                        'built-in, not handled by the FormDisplayItem's GetFormattedHTML method (which should not deal with CimeraObject types
                        lzFieldsHTML.Append(gzSession.Cache.ResolveObjectReferences(gzSession.Cache.GetCimeraObject(lzFieldData.Value).ToString))
                    Else
                        'just a field (or 'subfield') so output the appropriate data (if not entered, ignore)
                        lzFieldsHTML.Append(lzFormDisplayItem.GetFormattedHTML(lzFieldDef.Type, lzFieldData.Value, gzSession.Cache))
                    End If

                    blnOutputCILinkFields = True
                    lzFieldsHTML.Append("</td></tr>")
                End If
            End If
        Next


        If blnOutputCILinkFields Then
            rzHTML.Append("<hr><table width=100% cellpadding=0 cellspacing=0>")
            rzHTML.Append(lzFieldsHTML)
            rzHTML.Append("</table><hr>")
        End If
    End Sub

    Public Sub UpdateHandler(ByVal reAction As ZalvaRen.Cimera.Common.ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Notifications for other IDs go to the display control, which may be showing that object
        ' as a linked item.
        If Me.mzLiveObject.ObjectID <> rstrObjID Then
            'if not mine, then pass it to the actual displayed object
            Me.mzDisplayControl.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

            Exit Sub    'we do not need to check if the update has correct form type, as already done when initialized
        End If

        ' A deleted object has nothing left to show, so the form closes with Abort.
        If reAction = ObjectAction.Delete Then
            'if deleted then no use anymore
            Me.DialogResult = DialogResult.Abort
            Me.Close()
        End If

        ' Update notifications are applied only in Display mode. In Create and Update modes they
        ' are ignored, so the user's unsaved edits are not replaced.
        If reAction = ObjectAction.Update AndAlso Me.meMode = DisplayMode.Display Then
            Try
                Me.TurnOffRedraw()
                mzLiveObject = DirectCast(rzAffectedObject, LiveObject)
                Me.Text = gzSession.Cache.ResolveObjectReferences(mzLiveObject.ToString) & " - Display Item"
                Dim lzErr As New ErrorInfo
                If Me.mzDisplayControl.UpdateObject(mzLiveObject, lzErr) > 0 Then Form_ErrorDisplay.Display(lzErr)
            Finally
                Me.TurnOnRedraw()
            End Try
        End If
    End Sub
#End Region

    Private Sub Form_DisplayItem_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Focus is set in Shown because a control cannot take focus before the form is
            ' visible.
            mzDisplayControl.SetInitialFocus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#Region "Nested classes, enums, etc"
    Public Class LocationAndSize
        Public Location As Point
        Public Size As Size
    End Class

    <Flags()> _
    Public Enum ButtonsFlags As Integer
        History = 1
        Explore = 2
        Reason = 4
        Promote = 8
        Update = 16
        ''' <summary>
        ''' The flags are distinct powers of two, so All is 31.
        ''' </summary>
        All = History Or Explore Or Reason Or Promote Or Update
    End Enum

    Public Enum DisplayMode As Integer
        Display = 1
        Update = 2
        Create = 3
    End Enum
#End Region

    ''' <summary>
    ''' Used only when the display control reports an expandable width.
    ''' </summary>
    Public Const MAX_INITIAL_WIDTH_SCREEN_PERCENTAGE As Integer = 80
    Public Const MAX_INITIAL_WIDTH As Integer = 1300
End Class
