' Provides a window for viewing, creating, cloning and editing a LifeCycle: its ID, name,
' description, initial Status and its Status-to-Status transitions. The shared Display functions
' build the form, run Initialise and then show it. Initialise must run first, because every later
' method reads meMode and the working LifeCycle that it sets up. Transition edits go only to
' mzLifeCycleWorking, and GetLifeCycleFromScreen merges them with the text boxes into a new
' LifeCycle that saving, closing, XML and report output all read. The explorer lists are refilled
' while mblnInternalChange_NoEvent is set, so that selection events raised by the refill are
' ignored.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinExplorerBar
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

''' -----------------------------------------------------------------------------
''' Project	 : Cimera Controls
''' Class	 : Form_Admin_LifeCycle
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Manage Life Cycles - Display/Add/Clone/Update
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Partial Public Class Form_Admin_LifeCycle
    Implements IUpdateHandler

    ''' <summary>
    ''' Chooses how Initialise sets up the controls and which cache call SaveChanges makes. eDisplay
    ''' is read-only, eAdd starts empty, eClone copies an existing LifeCycle but clears its ID, and
    ''' eUpdate edits an existing LifeCycle under its fixed ID.
    ''' </summary>
    Public Enum Mode
        eDisplay
        eAdd
        eClone
        eUpdate
    End Enum

    Private mstrObjID As String
    Private mstrUID As String
    Private mstrName As String
    Private mstrDesc As String
    ''' <summary>
    ''' The LifeCycle passed to Initialise. It is used for the ObjectID and CacheUpdateLevel in
    ''' display and update modes, and as the baseline for the "No changes made" check in
    ''' SaveChanges.
    ''' </summary>
    Private mzLifeCycleOriginal As LifeCycle
    ''' <summary>
    ''' Holds the transition set being edited. Add, update and delete of transitions change only
    ''' this object, and GetLifeCycleFromScreen copies its transitions into each LifeCycle it
    ''' builds.
    ''' </summary>
    Private mzLifeCycleWorking As LifeCycle
    Private meMode As Mode
    ''' <summary>
    ''' Set only after a create or update returns 4 or less, so that Form_Closing closes without
    ''' asking about unsaved changes.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    ''' <summary>
    ''' Screen state captured at the end of Initialise. Form_Closing compares the current screen
    ''' against it, so only edits made after the form opened count as unsaved.
    ''' </summary>
    Private mzLifeCyclePostInitialise As LifeCycle
    ''' <summary>
    ''' While True, the combo and list selection handlers return at once. This stops the
    ''' programmatic refills below from re-entering PopulateTransitionExplorer.
    ''' </summary>
    Private mblnInternalChange_NoEvent As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Public Methods"

    ''' <summary>
    ''' Any exception is caught and added to rzErr as CIM001 instead of being thrown. Display then
    ''' reads rzErr.RC to decide whether to show the form or dispose it.
    ''' </summary>
    Private Sub Initialise(ByRef rzLifeCycle As LifeCycle, ByVal reMode As Mode, ByVal rzErr As ErrorInfo)

        Try
            LoadLocationAndSize()

            meMode = reMode
            mzLifeCycleOriginal = rzLifeCycle
            ' In add mode rzLifeCycle is Nothing, so the working copy starts as an empty LifeCycle
            ' with update level 0. The other modes work on a Clone, so transition edits leave the
            ' passed object alone until a save.
            If meMode = Mode.eAdd Then
                mzLifeCycleOriginal = rzLifeCycle
                mzLifeCycleWorking = New LifeCycle("", "", "", "", 0)
            Else
                mzLifeCycleOriginal = rzLifeCycle
                mzLifeCycleWorking = rzLifeCycle.Clone
            End If

            InitialiseExplorerListViews(lvwFromStatuses)
            InitialiseExplorerListViews(lvwToStatuses)
            InitialiseTransitionsListView()
            txtObjID.MaxLength = 50
            txtName.MaxLength = 50
            txtDescription.MaxLength = 250

            ' The appended sentence matches the Color.Blue that LoadTransitionsListviewItem and
            ' LoadExplorerListviewItem apply to transitions whose IsNormal is True.
            lblLifecycleDesc.Text = gzSession.Cache.LifeCycleDescription & "  Blue text indicates that the transition is 'normal'."

            ' The initial Status can only be set through cmdInitialStatusSelect. Its ObjectID
            ' lives in txtInitialStatus.Tag, which is the value actually read back.
            txtInitialStatus.ReadOnly = True

            Select Case meMode
                Case Mode.eDisplay, Mode.eUpdate, Mode.eClone
                    ' A clone keeps the name, description and transitions but starts with a blank
                    ' ID. GetLifeCycleFromScreen therefore builds the new ID from whatever the
                    ' user types.
                    If meMode = Mode.eClone Then
                        txtObjID.Text = ""
                    Else
                        txtObjID.Text = rzLifeCycle.ObjectID
                    End If
                    txtName.Text = rzLifeCycle.Name
                    txtDescription.Text = mzLifeCycleOriginal.Description
                    cmdInitialStatusSelect.Visible = True
                    PopulateInitialStatus(gzSession.Cache.Statuses(rzLifeCycle.InitialStatusObjectID))
                    ' Passing the initial Status ID makes the explorer open on the LifeCycle's
                    ' starting point.
                    RefreshTransitionExplorer(rzLifeCycle.InitialStatusObjectID)
                    PopulateTransitionsListview()

                Case Mode.eAdd
                    txtObjID.Text = ""
                    txtName.Text = ""
                    txtDescription.Text = ""
                    PopulateInitialStatus("")

            End Select
            Select Case meMode
                Case Mode.eAdd
                    Me.Text = "Create New LifeCycle"
                Case Mode.eClone
                    Me.Text = "Clone LifeCycle " & rzLifeCycle.ToString
                Case Mode.eDisplay
                    Me.Text = "Display LifeCycle " & rzLifeCycle.ToString
                Case Mode.eUpdate
                    Me.Text = "Update LifeCycle " & rzLifeCycle.ToString
            End Select

            If meMode = Mode.eDisplay Then
                cmdOK.Visible = False
                cmdCancel.Text = "&Close"
                txtObjID.ReadOnly = True
                txtObjID.BackColor = Color.WhiteSmoke
                txtName.ReadOnly = True
                txtName.BackColor = Color.WhiteSmoke
                txtDescription.ReadOnly = True
                txtDescription.BackColor = Color.WhiteSmoke
                txtInitialStatus.BackColor = Color.WhiteSmoke
                cmdUpdateMode.Visible = True
                cmdInitialStatusSelect.Visible = False
                cmdCreateTransition.Enabled = False
                cmdUpdateTransition.Enabled = False
                cmdDeleteTransition.Enabled = False
                lvwTransitions.BackColor = Color.WhiteSmoke
            Else
                cmdOK.Visible = True
                Select Case reMode
                    Case Mode.eUpdate
                        cmdOK.Text = "&Update"
                        txtObjID.ReadOnly = True
                        txtObjID.BackColor = Color.WhiteSmoke
                    Case Mode.eAdd, Mode.eClone
                        cmdOK.Text = "Cre&ate"
                End Select
                cmdCancel.Text = "&Cancel"
                cmdUpdateMode.Visible = False
                lvwTransitions.BackColor = Color.White
            End If

            ' This runs after the mode-specific setup and overrides its txtObjID.ReadOnly setting.
            ' The ID is editable only when adding or cloning and the user IsAdministrator; in
            ' every other case it is locked and greyed.
            If (meMode = Mode.eClone Or meMode = Mode.eAdd) And gzSession.User.IsAdministrator Then
                txtObjID.ReadOnly = False
            Else
                txtObjID.ReadOnly = True
                txtObjID.BackColor = Color.WhiteSmoke
            End If

            ' This must come after all the controls are filled, or the baseline would differ from
            ' the screen and Form_Closing would report changes that the user never made.
            mzLifeCyclePostInitialise = GetLifeCycleFromScreen()

            ' Registers the form so that UpdateHandler is called. Registration happens only when
            ' no exception was raised above.
            gzUpdateHandlers.Add(Me)

        Catch ex As Exception
            rzErr.AddError(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Add mode needs no source LifeCycle, so Nothing is passed and Initialise creates an empty
    ''' working copy.
    ''' </summary>
    Public Shared Function DisplayAdd() As Integer

        Dim rzLifeCycle As LifeCycle = Nothing

        Display(rzLifeCycle, Mode.eAdd)

    End Function

    ''' <summary>
    ''' Returns 4 and shows CIG044 when the ID is not in the cached LifeCycles; otherwise it
    ''' continues with the cached object.
    ''' </summary>
    Public Shared Function Display(ByVal rstrLifeCycleObjID As String, ByVal reMode As Mode) As Integer

        If gzSession.Cache.LifeCycles.Exists(rstrLifeCycleObjID) = False Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG044("Lifecycle", rstrLifeCycleObjID))
            Return 4
        End If

        Return Display(gzSession.Cache.LifeCycles(rstrLifeCycleObjID), reMode)

    End Function

    Public Shared Function Display(ByVal rzLifeCycle As LifeCycle, ByVal reMode As Mode) As Integer

        Dim frm As Form_Admin_LifeCycle
        Dim zErr As ErrorInfo

        frm = New Form_Admin_LifeCycle

        zErr = New ErrorInfo
        frm.Initialise(rzLifeCycle, reMode, zErr)


        ' Return codes from 1 to 4 are shown but still let the form open; codes above 4 dispose
        ' the form and are returned to the caller.
        If zErr.RC > 0 Then Form_ErrorDisplay.Display(zErr)

        If zErr.RC > 4 Then

            frm.Dispose()
            frm = Nothing

            Return zErr.RC

        Else

            frm.Show()

            ' New and cloned LifeCycles put the cursor in the name field. Display and update modes
            ' focus the Cancel/Close button, so Enter does not trigger an action straight away.
            Select Case reMode
                Case Mode.eAdd, Mode.eClone
                    frm.txtName.Focus()
                Case Mode.eDisplay
                    frm.cmdCancel.Focus()
                Case Mode.eUpdate
                    frm.cmdCancel.Focus()
            End Select

        End If

    End Function

#End Region

#Region "Private Methods -  Initialisation"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set the columns of the Explorer listviews
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub InitialiseExplorerListViews(ByRef rlvwListview As CimeraListView)

        ' Clears both items and columns, so calling this again does not stack duplicate "Status"
        ' columns.
        rlvwListview.Items.Clear()
        rlvwListview.Columns.Clear()
        rlvwListview.Columns.Add("Status")

        rlvwListview.CheckBoxes = False
        rlvwListview.MultiSelect = False
        rlvwListview.HeaderStyle = ColumnHeaderStyle.None

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Set the columns of the Transitions listview
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub InitialiseTransitionsListView()

        ' The eight columns match the order of the sub-items that LoadTransitionsListviewItem
        ' adds: name, description, flags and ID for the From Status and then for the To Status.
        lvwTransitions.Items.Clear()
        lvwTransitions.Columns.Clear()
        lvwTransitions.Columns.Add("From Status")
        lvwTransitions.Columns.Add("Desc")
        lvwTransitions.Columns.Add("Flags")
        lvwTransitions.Columns.Add("ID")
        lvwTransitions.Columns.Add("To Status")
        lvwTransitions.Columns.Add("Desc")
        lvwTransitions.Columns.Add("Flags")
        lvwTransitions.Columns.Add("ID")

        lvwTransitions.CheckBoxes = False
        lvwTransitions.MultiSelect = False
        lvwTransitions.HeaderStyle = ColumnHeaderStyle.Clickable

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load the specified Status
    ''' </summary>
    ''' <remarks>
    ''' The specified Status is the Initialstatus of the LifeCycle.
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub PopulateInitialStatus(ByVal rstrStatusID As String)

        ' An empty ID clears the field without touching the cache; any other ID is looked up and
        ' passed to the Status overload.
        If rstrStatusID = "" Then
            txtInitialStatus.Text = ""
            txtInitialStatus.Tag = ""
        Else
            PopulateInitialStatus(gzSession.Cache.Statuses(rstrStatusID))
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load the specified Status
    ''' </summary>
    ''' <remarks>
    ''' The specified Status is the Initialstatus of the LifeCycle, or the Status that we want to make the initial Status
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub PopulateInitialStatus(ByVal rzStatus As Status)

        ' A Nothing Status clears the field as well. The Tag is always set, either to "" or to the
        ' ObjectID, so readers of the Tag get a string.
        If rzStatus Is Nothing Then
            txtInitialStatus.Text = ""
            txtInitialStatus.Tag = ""
        Else
            txtInitialStatus.Text = rzStatus.Name
            txtInitialStatus.Tag = rzStatus.ObjectID
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Return the Lifecycle ID from the user's screen entry
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function GetLifeCycleID() As String

        Dim wstrTemp As String

        ' Only spaces are trimmed, and the text is upper-cased before the prefix test, so " abc "
        ' gives "LCY:ABC" and "lcy:Abc" gives "LCY:ABC". A blank entry returns "".
        wstrTemp = txtObjID.Text.Trim(New Char() {" "c}).ToUpper
        If wstrTemp = "" Then
            Return ""
        ElseIf wstrTemp.StartsWith("LCY:") Then
            Return wstrTemp
        Else
            Return "LCY:" & wstrTemp
        End If

    End Function

#End Region

#Region "Private Methods  -  Populating the listviews"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load the transitions listview
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub PopulateTransitionsListview()

        ' The flag stays set until the refill ends, so the Items.Clear and Add calls cannot run
        ' lvwTransitions_SelectedIndexChanged partway through.
        mblnInternalChange_NoEvent = True

        ' BeginUpdate and EndUpdate stop the list from redrawing once per added item.
        lvwTransitions.BeginUpdate()
        lvwTransitions.Items.Clear()
        For Each wzTransition As LifeCycleTransition In mzLifeCycleWorking.TransitionSets.GetTransitionsAll
            LoadTransitionsListviewItem(wzTransition)
        Next
        lvwTransitions.ResizeColumnsToFit()
        lvwTransitions.EndUpdate()

        mblnInternalChange_NoEvent = False

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load the Status explorer combobox
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub PopulateExplorerStatusList()

        ' Adding items can raise cboExplorerStatus_ValueChanged, which the flag suppresses. The
        ' combo holds only the Statuses that the working LifeCycle reports, not every cached
        ' Status.
        mblnInternalChange_NoEvent = True

        cboExplorerStatus.Items.Clear()
        For Each wzStatus As Status In mzLifeCycleWorking.GetAllStatuses(gzSession.Cache)
            ' Each item keeps the Status object as its value and shows GetStatusNameAndFinal as
            ' its text. RefreshTransitionExplorer reads the object back through DataValue.
            cboExplorerStatus.Items.Add(wzStatus, GetStatusNameAndFinal(wzStatus))
        Next

        mblnInternalChange_NoEvent = False

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Populate the two explorer listviews
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub PopulateTransitionExplorer(ByVal rstrStatusID As String)

        Dim wzStatus As Status
        Dim wzTransition As LifeCycleTransition
        Dim wintIndex As Integer
        Dim wzToStatus As Status

        ' An empty ID occurs when no initial Status has been chosen yet. Returning here leaves the
        ' explorer as it was.
        If rstrStatusID = "" Then Return

        mblnInternalChange_NoEvent = True

        wzStatus = gzSession.Cache.Statuses(rstrStatusID)
        lblFromStatuses.Text = "The Statuses from which an Item can be promoted to a Status of '" & wzStatus.Name & "'."
        lblToStatuses.Text = "The Statuses to which an Item with a Status of '" & wzStatus.Name & "' can be promoted."

        ' The combo text is searched with the same GetStatusNameAndFinal string used to fill it,
        ' so a final Status is found under "Name (Final)". A result of -1 leaves the current
        ' selection unchanged.
        wintIndex = cboExplorerStatus.FindStringExact(GetStatusNameAndFinal(wzStatus))
        If wintIndex <> -1 Then cboExplorerStatus.SelectedIndex = wintIndex

        lvwFromStatuses.Items.Clear()
        ' The From list holds the source Status of every transition that ends at the chosen
        ' Status.
        For Each wzTransition In mzLifeCycleWorking.TransitionSets.GetTransitionsForToStatus(rstrStatusID)

            wzStatus = gzSession.Cache.Statuses(wzTransition.FromStatusObjectID)
            LoadExplorerListviewItem(lvwFromStatuses, wzStatus, wzTransition.IsNormal)

        Next
        lvwFromStatuses.ResizeColumnsToFit()

        lvwToStatuses.Items.Clear()
        ' The To list holds the target Statuses that GetValidTransitions returns for the chosen
        ' Status.
        For Each wzTransition In mzLifeCycleWorking.GetValidTransitions(rstrStatusID, False)

            wzToStatus = gzSession.Cache.Statuses(wzTransition.ToStatusObjectID)
            LoadExplorerListviewItem(lvwToStatuses, wzToStatus, wzTransition.IsNormal)

        Next
        lvwToStatuses.ResizeColumnsToFit()

        mblnInternalChange_NoEvent = False

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load one transition into the transitions listview
    ''' </summary>
    ''' <param name="rzTransition"></param>
    ''' -----------------------------------------------------------------------------
    Private Sub LoadTransitionsListviewItem(ByRef rzTransition As LifeCycleTransition)

        ' Both Statuses are read from the cache by ID, so the rows show the current cached names,
        ' flags and descriptions.
        Dim wzFromStatus As Status
        Dim wzToStatus As Status
        Dim wzLVitem As ListViewItem

        wzFromStatus = gzSession.Cache.Statuses(rzTransition.FromStatusObjectID)
        wzToStatus = gzSession.Cache.Statuses(rzTransition.ToStatusObjectID)

        wzLVitem = New ListViewItem(GetStatusNameAndFinal(wzFromStatus))
        ' The Tag holds the transition object itself. The update and delete handlers pass it to
        ' TransitionSets.Remove, so the Tag must stay the same instance that is held in the
        ' working set.
        wzLVitem.Tag = rzTransition
        ' Math.Min keeps Substring within range. A 30-character description is shown whole, while
        ' a 120-character one is cut to its first 50 characters.
        wzLVitem.SubItems.Add(wzFromStatus.Description.Substring(0, Math.Min(wzFromStatus.Description.Length, 50)))
        wzLVitem.SubItems.Add(wzFromStatus.ToFlags)
        wzLVitem.SubItems.Add(wzFromStatus.ObjectID)
        wzLVitem.SubItems.Add(GetStatusNameAndFinal(wzToStatus))
        wzLVitem.SubItems.Add(wzToStatus.Description.Substring(0, Math.Min(wzToStatus.Description.Length, 50)))
        wzLVitem.SubItems.Add(wzToStatus.ToFlags)
        wzLVitem.SubItems.Add(wzToStatus.ObjectID)
        If rzTransition.IsNormal Then wzLVitem.ForeColor = Color.Blue
        lvwTransitions.Items.Add(wzLVitem)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load one Status into the specified Transition explorer listview
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub LoadExplorerListviewItem(ByRef rlvw As CimeraListView, ByVal rzStatus As Status, ByVal rblnIsNormal As Boolean)

        Dim wzLVitem As ListViewItem

        wzLVitem = New ListViewItem(GetStatusNameAndFinal(rzStatus))
        ' The Tag holds the Status object so that the From/To selection handlers can read its
        ' ObjectID.
        wzLVitem.Tag = rzStatus
        If rblnIsNormal Then wzLVitem.ForeColor = Color.Blue
        rlvw.Items.Add(wzLVitem)
    End Sub

    ''' <summary>
    ''' Used for every list and the combo, so that the text lookup in PopulateTransitionExplorer
    ''' matches the text stored in cboExplorerStatus.
    ''' </summary>
    Private Function GetStatusNameAndFinal(ByVal rzStatus As Status) As String
        If rzStatus.IsFinal Then
            Return rzStatus.Name & " (Final)"
        Else
            Return rzStatus.Name
        End If
    End Function

#End Region

#Region "Private Methods Events"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Close the form
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' If changes have been made, give the user the option to save before closing
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim wintResult As Integer

        'The form has been changed from the point of initialise. Ask the user if they want to save the changes before closing.

        If meMode = Mode.eDisplay Or mblnUpdateOrCreateSuccessful Then
            Me.DialogResult = DialogResult.OK
        ElseIf mzLifeCyclePostInitialise.IsChanged(GetLifeCycleFromScreen) Then
            ' Brings this form to the front before the message box, so the user can see which
            ' window is asking.
            Me.Activate()

            wintResult = MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
            Select Case wintResult
                Case MsgBoxResult.Yes
                    ' A failed save (RC above 4) cancels the close so the user can correct the
                    ' entries. A save with RC of 4 or less closes with DialogResult OK.
                    If SaveChanges() > 4 Then
                        e.Cancel = True
                        Return
                    Else
                        Me.DialogResult = DialogResult.OK
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Return
                Case MsgBoxResult.No
                    Me.DialogResult = DialogResult.Cancel
            End Select

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Save changes and close the form
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' When the save fails the form stays open. On success, the Close triggers Form_Closing,
        ' which sees mblnUpdateOrCreateSuccessful and closes without a prompt.
        If SaveChanges() > 4 Then Return
        Me.Close()
        Me.Dispose()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Save changes to the selected LifeCycle
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function SaveChanges() As Integer

        Dim wblnFieldsInError As Boolean
        Dim wzLifeCycle As LifeCycle
        Dim wintRC As Integer
        Dim wintReasonRC As Integer
        Dim wzErr As ErrorInfo

        ' Display mode never writes, and reports 0 so callers treat it as a success.
        If meMode = Mode.eDisplay Then Return 0

        wzLifeCycle = GetLifeCycleFromScreen()

        'Validate inputs

        ErrorProvider1.SetError(txtName, "")
        ' Both error markers are cleared first, so a field that was corrected since the last
        ' attempt loses its marker.
        ErrorProvider1.SetError(txtInitialStatus, "")

        wblnFieldsInError = False
        If wzLifeCycle.Name = "" Then
            ErrorProvider1.SetError(txtName, "Mandatory field not completed")
            wblnFieldsInError = True
        End If

        If wzLifeCycle.InitialStatusObjectID = "" Then
            ErrorProvider1.SetError(txtInitialStatus, "Mandatory field not completed")
            wblnFieldsInError = True
        End If

        If wblnFieldsInError Then
            MsgBox("Some supplied information is in error. Please correct and resubmit")
            ' Returns 8, which is above 4, so cmdOK_Click and Form_Closing both keep the form
            ' open.
            Return 8
        End If

        If meMode = Mode.eUpdate Then
            ' In update mode, a LifeCycle that matches the original counts as a failure (8). This
            ' keeps the form open instead of making an empty update.
            If mzLifeCycleOriginal.IsChanged(wzLifeCycle) = False Then
                MsgBox("No changes made!")
                Return 8
            End If
        End If

        'Create/Update

        wzErr = New ErrorInfo
        ' Add and clone create a new cache object; update modifies the existing one. Any errors
        ' are shown before the return code is checked.
        Select Case meMode
            Case Mode.eAdd, Mode.eClone
                wintRC = gzSession.CreateCacheObject(wzLifeCycle, Nothing, wzErr)
            Case Mode.eUpdate
                wintRC = gzSession.UpdateCacheObject(wzLifeCycle, Nothing, wzErr)
        End Select

        If wzErr.RC > 0 Then
            Form_ErrorDisplay.Display(wzErr)
        End If
        If wintRC > 4 Then Return wintRC

        mblnUpdateOrCreateSuccessful = True

        ' When the create or update succeeds, the value returned here is 0.
        Return wintReasonRC

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Return a new LifeCycle object containing the users screen entries
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function GetLifeCycleFromScreen() As LifeCycle

        Dim wzLifeCycle As LifeCycle
        Dim wzTransition As LifeCycleTransition

        ' Display and update modes keep the original ID and CacheUpdateLevel. Add and clone take
        ' the ID from GetLifeCycleID and use level 0. Name and description are trimmed of spaces,
        ' and the initial Status comes from the Tag, not the visible text.
        Select Case meMode
            Case Mode.eDisplay, Mode.eUpdate
                wzLifeCycle = New LifeCycle(mzLifeCycleOriginal.ObjectID, _
                                             txtName.Text.Trim(New Char() {" "c}), _
                                             CType(txtInitialStatus.Tag, String), _
                                             txtDescription.Text.Trim(New Char() {" "c}), _
                                             mzLifeCycleOriginal.CacheUpdateLevel)
            Case Mode.eAdd, Mode.eClone
                wzLifeCycle = New LifeCycle(GetLifeCycleID, _
                                             txtName.Text.Trim(New Char() {" "c}), _
                                             CType(txtInitialStatus.Tag, String), _
                                             txtDescription.Text.Trim(New Char() {" "c}), 0)
        End Select

        ' Copies the working transitions into the new object. Every caller (save, dirty check,
        ' transition dialogs, XML and report) therefore sees the current, unsaved transition
        ' edits.
        For Each wzTransition In mzLifeCycleWorking.TransitionSets.GetTransitionsAll
            wzLifeCycle.TransitionSets.Add(wzTransition)
        Next

        Return wzLifeCycle

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Switch to Update mode
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdUpdateMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateMode.Click

        ' Opens a separate update-mode form on the same LifeCycle and then closes this one.
        ' Because this form is in display mode, Form_Closing closes it without asking.
        Display(mzLifeCycleOriginal, Mode.eUpdate)
        Me.Close()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Display the XML in a temporary text file
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdViewXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewXML.Click

        Dim wzLifeCycle As LifeCycle

        ' The XML reflects the current screen entries, including unsaved edits, not the stored
        ' LifeCycle.
        wzLifeCycle = GetLifeCycleFromScreen()

        FileOperations.String_To_Tempfile(wzLifeCycle.GetXMLFormattedString, _
                                        "Cimera\Admin", "Lifecycle", "txt", True)

    End Sub

    Private Sub Form_Admin_LifeCycle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Keeps the description box's right edge 20 pixels inside the form. For example, a form
        ' Width of 600 and a Left of 120 give a Width of 460.
        txtDescription.Width = Me.Width - txtDescription.Left - 20

    End Sub

    Private Sub cmdInitialStatusSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInitialStatusSelect.Click

        Dim wzStatusColl As StatusCollection
        Dim wzPreSelected As KeyList

        ' The selection dialog may return several Statuses, but only the first one is used.
        ' StatusCollection indexing here starts at 1.
        wzPreSelected = New KeyList("STA:$EXISTS")
        wzStatusColl = New StatusCollection
        If Form_Admin_SelectSTA.DisplayModal(gzSession.Cache.Statuses.KeyList, _
                                                wzPreSelected, _
                                                New KeyList, _
                                                False, _
                                                "Select Statuses", "", _
                                                wzStatusColl) <> DialogResult.OK _
                Then Return
        ' A count of 0 after OK leaves the current initial Status unchanged.
        If wzStatusColl.Count > 0 Then
            PopulateInitialStatus(wzStatusColl(1))
        End If

    End Sub

    Private Sub cboExplorerStatus_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboExplorerStatus.ValueChanged

        If cboExplorerStatus.SelectedIndex = -1 Then Return
        ' Ignores changes made by PopulateExplorerStatusList or PopulateTransitionExplorer; only a
        ' selection made by the user triggers a refresh.
        If mblnInternalChange_NoEvent Then Return

        RefreshTransitionExplorer()

    End Sub

    Private Sub RefreshTransitionExplorer()

        Dim wzStatus As Status

        If cboExplorerStatus.SelectedIndex = -1 Then Return

        ' The selected item's DataValue is the Status object stored by PopulateExplorerStatusList.
        wzStatus = CType(cboExplorerStatus.SelectedItem.DataValue, Status)
        RefreshTransitionExplorer(wzStatus.ObjectID)

    End Sub

    Private Sub RefreshTransitionExplorer(ByVal rstrStatusID As String)

        If rstrStatusID = "" Then Return

        ' The combo is rebuilt every time, because adding or removing transitions can change which
        ' Statuses belong to the LifeCycle.
        PopulateExplorerStatusList()
        ' If the requested Status is no longer part of the LifeCycle, for example after its last
        ' transition was deleted, the explorer falls back to the initial Status held in the Tag.
        If mzLifeCycleWorking.GetAllStatusIDs.Contains(rstrStatusID) = False Then
            PopulateTransitionExplorer(txtInitialStatus.Tag)
        Else
            PopulateTransitionExplorer(rstrStatusID)
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Update the selected Transition
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdUpdateTransition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateTransition.Click

        Dim wzOriginalTransition As LifeCycleTransition
        Dim wzNewTransition As LifeCycleTransition
        Dim wzLifeCycle As LifeCycle

        If lvwTransitions.SelectedItems.Count = 0 Then
            MsgBox("No Transition selected")
            Return
        End If

        ' The dialog receives a LifeCycle built from the current screen, so it sees the chosen
        ' initial Status and all the unsaved transitions.
        wzLifeCycle = GetLifeCycleFromScreen()
        wzOriginalTransition = CType(lvwTransitions.SelectedItems(0).Tag, LifeCycleTransition)

        If Form_Admin_LifeCycleTransition.DisplayModal(wzLifeCycle, _
                    Form_Admin_LifeCycleTransition.Mode.eUpdate, _
                    wzOriginalTransition, _
                    wzNewTransition) <> DialogResult.OK Then Return

        ' The edit is applied as a remove of the original instance followed by an add of the
        ' result, and only to the working set. Nothing reaches the cache until SaveChanges runs.
        mzLifeCycleWorking.TransitionSets.Remove(wzOriginalTransition)
        mzLifeCycleWorking.TransitionSets.Add(wzNewTransition)
        PopulateTransitionsListview()
        ' Moves the explorer to the edited transition's From Status, so the change is visible
        ' there.
        RefreshTransitionExplorer(wzNewTransition.FromStatusObjectID)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Add a Transition
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdCreateTransition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateTransition.Click

        Dim wzNewTransition As LifeCycleTransition
        Dim wzLifeCycle As LifeCycle

        wzLifeCycle = GetLifeCycleFromScreen()

        ' A new transition cannot be added until an initial Status exists. This check reads the
        ' Tag, through GetLifeCycleFromScreen.
        If wzLifeCycle.InitialStatusObjectID = "" Then
            MsgBox("Please select an Initial Status before adding Transitions")
            Return
        End If

        If Form_Admin_LifeCycleTransition.DisplayModal(wzLifeCycle, _
                        Form_Admin_LifeCycleTransition.Mode.eAdd, _
                        Nothing, _
                        wzNewTransition) <> DialogResult.OK Then Return

        mzLifeCycleWorking.TransitionSets.Add(wzNewTransition)
        PopulateTransitionsListview()
        RefreshTransitionExplorer(wzNewTransition.FromStatusObjectID)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Delete the selected Transition
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdDeleteTransition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteTransition.Click

        Dim wstrMsg As String
        Dim wzOriginalTransition As LifeCycleTransition

        If lvwTransitions.SelectedItems.Count = 0 Then
            MsgBox("No Transition selected")
            Return
        End If

        wzOriginalTransition = CType(lvwTransitions.SelectedItems(0).Tag, LifeCycleTransition)
        ' The confirmation names both Statuses through a cache lookup of their IDs.
        wstrMsg = "Are you sure you want to delete the Transition between '" & _
                        gzSession.Cache.Statuses(wzOriginalTransition.FromStatusObjectID).Name & "' and '" & _
                        gzSession.Cache.Statuses(wzOriginalTransition.ToStatusObjectID).Name & "'."

        If MsgBox(wstrMsg, MsgBoxStyle.YesNo, "Delete Confirmation") = MsgBoxResult.Yes Then

            mzLifeCycleWorking.TransitionSets.Remove(wzOriginalTransition)

        End If
        ' The lists are rebuilt even when the user answers No. The parameterless refresh keeps the
        ' explorer on the combo's current Status, or falls back to the initial Status if that
        ' Status is gone.
        PopulateTransitionsListview()
        RefreshTransitionExplorer()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Copy LifeCycle Report to a text file and display the contents.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub cmdCopyToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyToFile.Click

        Dim wstrFilename As String
        Dim wzLifeCycle As LifeCycle

        ' The report covers the current screen entries, including unsaved transition edits.
        wstrFilename = GetCimeraTempFileName("Reports", "LifeCycle Report", "txt")
        wzLifeCycle = GetLifeCycleFromScreen()

        FileOperations.String_To_File(wzLifeCycle.LifeCycleReport(gzSession.Cache), wstrFilename, True)

    End Sub

#End Region

#Region "Interface Methods"

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

        ' Only Status and LifeCycle IDs concern this form; all other object changes are ignored.
        If gzSession.Cache.IsStatus(rstrObjID) Or gzSession.Cache.IsLifeCycle(rstrObjID) Then

            ' A display-mode form whose own LifeCycle changed is replaced by a new display form
            ' loaded from the cache, and this one is closed and disposed. In other cases the
            ' user's unsaved edits are kept and only the lists and the initial Status text are
            ' refreshed.
            If meMode = Mode.eDisplay And rstrObjID = mzLifeCycleWorking.ObjectID Then
                Display(mzLifeCycleWorking.ObjectID, Mode.eDisplay)
                Me.Close()
                Me.Dispose()
                Return
            Else
                RefreshTransitionExplorer()
                PopulateTransitionsListview()
                ' Re-reads the initial Status by its ID, so a renamed Status shows its new name.
                PopulateInitialStatus(CStr(txtInitialStatus.Tag))

            End If

        End If

    End Sub

    Private Sub lvwToStatuses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwToStatuses.SelectedIndexChanged

        Dim wzStatus As Status

        If lvwToStatuses.SelectedItems.Count = 0 Then Return
        ' During a programmatic refill, selection changes must not restart the explorer from
        ' inside itself.
        If mblnInternalChange_NoEvent Then Return

        wzStatus = CType(lvwToStatuses.SelectedItems(0).Tag, Status)
        ' Clicking a Status in either explorer list moves the explorer to that Status.
        ' PopulateTransitionExplorer is called directly, so the combo list is not rebuilt.
        PopulateTransitionExplorer(wzStatus.ObjectID)

    End Sub

    Private Sub lvwFromStatuses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFromStatuses.SelectedIndexChanged

        Dim wzStatus As Status

        If lvwFromStatuses.SelectedItems.Count = 0 Then Return
        If mblnInternalChange_NoEvent Then Return

        wzStatus = CType(lvwFromStatuses.SelectedItems(0).Tag, Status)
        PopulateTransitionExplorer(wzStatus.ObjectID)

    End Sub

    Private Sub lvwTransitions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwTransitions.SelectedIndexChanged

        Dim wzTransition As LifeCycleTransition

        If lvwTransitions.SelectedItems.Count = 0 Then Return
        If mblnInternalChange_NoEvent Then Return

        wzTransition = CType(lvwTransitions.SelectedItems(0).Tag, LifeCycleTransition)
        ' Selecting a transition row focuses the explorer on that transition's From Status.
        PopulateTransitionExplorer(wzTransition.FromStatusObjectID)

    End Sub

#End Region

End Class
