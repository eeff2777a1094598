''' <summary>
''' Provides a window for viewing, creating, cloning or updating a link definition. It is opened
''' through the shared Display methods, which build the form, call Initialise and then show it.
''' Initialise copies the link's name, texts and type into the controls, and passes field sections
''' to an embedded field-section user control: inherited ones from the root link and local ones from
''' the link itself. GetLinkFromScreen rebuilds a Link from the controls plus the user control's
''' local items, and feeds the unsaved-changes check, SaveChanges and the XML view. Return codes
''' above 0 are shown to the user, and codes above 4 abort the step.
''' </summary>
Public Class Form_Admin_Link
    Inherits CimeraForm
    Implements IUpdateHandler
    ''' <summary>
    ''' Decides how Initialise fills the controls, which buttons show, and whether GetLinkFromScreen
    ''' keeps the existing ID or takes the typed one.
    ''' </summary>
    Public Enum Mode
        eDisplay = 0
        eAdd = 1
        eClone = 2
        eUpdate = 3
    End Enum

    ''' <summary>
    ''' Holds the link handed to Initialise, which is Nothing in eAdd mode. In eUpdate mode
    ''' SaveChanges compares the screen against it and rejects a save with no changes.
    ''' </summary>
    Private mzRawLinkOriginal As Common.Link
    ''' <summary>
    ''' Holds a clone of the original, set in every mode except eAdd; the controls are filled from
    ''' it. Its ObjectID and CacheUpdateLevel carry into the link that GetLinkFromScreen builds in
    ''' eUpdate and eDisplay modes.
    ''' </summary>
    Private mzRawLinkWorking As Common.Link
    ''' <summary>
    ''' Set by SaveChanges once a save returns 4 or less, so that Form_Closing then closes without
    ''' asking about unsaved changes.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    Private meMode As Mode
    ''' <summary>
    ''' Snapshot of the screen taken at the end of Initialise; it is the baseline for the
    ''' unsaved-changes check when the form closes.
    ''' </summary>
    Private mzLinkPostInitialise As Common.Link
    ''' <summary>
    ''' True only for the link whose ID is LNK:$ROOT. That link has no inherited field sections, and
    ''' the user control is told so.
    ''' </summary>
    Private mblnIsRoot As Boolean
    Private mUC_LinkFieldSectionSet As New UserControl_Admin_FieldSectionSet
    Private mblnIgnoreEvents As Boolean = False

    ''' <summary>
    ''' Opens an empty form in eAdd mode. The unassigned link is Nothing, so Display skips the cache
    ''' lookup and Initialise gets no source link.
    ''' </summary>
    Public Shared Function DisplayAdd() As Integer
        Dim xzLink As Common.Link

        Display(xzLink, Form_Admin_Link.Mode.eAdd)

    End Function

    ''' <summary>
    ''' Returns 4 after reporting the error when the ID is not in the cache. Otherwise it returns
    ''' what Display returns for the cached link.
    ''' </summary>
    Public Shared Function Display(ByVal rstrLinkObjID As String, _
                                   ByVal reMode As Mode) As Integer

        If Not CimeraGlobal.gzSession.Cache.Links.Exists(rstrLinkObjID) Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG044("Link", rstrLinkObjID))
            Return 4
        End If

        Return Display(CimeraGlobal.gzSession.Cache.Links.Item(rstrLinkObjID), reMode)

    End Function

    ''' <summary>
    ''' Looks the link up again in the cache by its ObjectID, so the form works on the cache entry
    ''' with that ID rather than on the object passed in. A Nothing link, as in eAdd, reaches
    ''' Initialise as Nothing. If Initialise reports a code above 4, the form is disposed without
    ''' being shown and that code is returned. Otherwise the form is shown modeless, and since that
    ''' path has no Return, the result is 0.
    ''' </summary>
    Public Shared Function Display(ByVal rzLink As Common.Link, _
                                   ByVal reMode As Mode) As Integer

        Dim zForm As Form_Admin_Link
        Dim xzLink As Common.Link
        Dim xzErr As Common.ErrorInfo

        '---
        zForm = New Form_Admin_Link
        xzErr = New Common.ErrorInfo

        If Not (rzLink Is Nothing) Then
            xzLink = CimeraGlobal.gzSession.Cache.Links.Item(rzLink.ObjectID)
        End If

        zForm.Initialise(xzLink, reMode, xzErr)
        ' Codes 1 to 4 are shown as warnings and the form still opens.
        If xzErr.RC > 0 Then Form_ErrorDisplay.Display(xzErr)
        If xzErr.RC > 4 Then
            zForm.Dispose()
            zForm = Nothing
            Return xzErr.RC
        End If

        zForm.Show()

        ' Add and clone start in the name box, while display and update start on the cancel/close
        ' button.
        Select Case reMode
            Case Form_Admin_Link.Mode.eAdd, Form_Admin_Link.Mode.eClone
                zForm.txtName.Focus()
            Case Form_Admin_Link.Mode.eDisplay
                zForm.cmdCancel.Focus()
            Case Form_Admin_Link.Mode.eUpdate
                zForm.cmdCancel.Focus()
        End Select

    End Function

    ''' <summary>
    ''' Order matters here. The link type items must exist before PopulateLinkType selects one. The
    ''' user control must be in the panel and initialised before inherited and local sections are
    ''' added. The post-initialise snapshot is taken last, so values the form places itself do not
    ''' count as user changes.
    ''' </summary>
    Private Sub Initialise(ByRef rzRawLink As Common.Link, _
                           ByVal reMode As Mode, _
                           ByVal rzErr As Common.ErrorInfo)

        LoadLocationAndSize()

        meMode = reMode
        '---Original Link
        If meMode = Form_Admin_Link.Mode.eAdd Then
            mzRawLinkOriginal = rzRawLink
            mblnIsRoot = False
        Else
            mzRawLinkOriginal = rzRawLink
            ' Every mode except eAdd needs a non-Nothing link here, because it is cloned and its
            ' ObjectID is read.
            mzRawLinkWorking = rzRawLink.Clone
            If mzRawLinkOriginal.ObjectID = "LNK:$ROOT" Then
                mblnIsRoot = True
            Else
                mblnIsRoot = False
            End If
        End If

        '---Help Text
        Call Me.PopulateHelpText()

        Me.lblLinkHeading.Text = CimeraGlobal.gzSession.Cache.LinkDescription
        Call Me.PopulateHelpText(Me.GetHelpText_ForwardText)

        '---Populate Link Types
        cboLinkType.Items.Add(Common.Link.LinkType.ParentChild, "Parent - Child ")
        cboLinkType.Items.Add(Common.Link.LinkType.PeerPeer, "Peer - Peer")
        cboLinkType.Items.Add(Common.Link.LinkType.Revision, "Pedigree (Version History)")

        '---Add UserControl to Panel & Initialise UserControl
        pnlLinkFields.Controls.Add(Me.mUC_LinkFieldSectionSet)
        Me.mUC_LinkFieldSectionSet.Dock = DockStyle.Fill
        ' Tells the control whether this is the root link; the control is read-only only in
        ' eDisplay mode.
        Me.mUC_LinkFieldSectionSet.Initialise("", _
                                              CimeraCommonFunctions.eItemVersionLink.Link, _
                                              Me.mblnIsRoot, _
                                              Nothing, _
                                              Me.mzRawLinkOriginal, _
                                              (Me.meMode = Mode.eDisplay))

        '---
        Select Case meMode
            Case Form_Admin_Link.Mode.eDisplay, Form_Admin_Link.Mode.eClone, Form_Admin_Link.Mode.eUpdate

                ' A clone gets a blank ID so that a new one must be supplied. Its name, texts,
                ' type and inherited sections come across, but its local field sections are not
                ' loaded by this form.
                If meMode = Form_Admin_Link.Mode.eClone Then
                    txtObjID.Text = ""
                Else
                    txtObjID.Text = Me.mzRawLinkWorking.ObjectID
                End If
                PopulateName(Me.mzRawLinkWorking.Name)
                PopulateDescription(Me.mzRawLinkWorking.Description)
                PopulateForwardText(Me.mzRawLinkWorking.ForwardText)
                PopulateBackwardText(Me.mzRawLinkWorking.BackwardText)
                PopulateLinkType(Me.mzRawLinkWorking.Type)

                '---Populate Fields from base object (___) - greyed out.
                Me.PopulateControls_InheritedLink()

                '---Populate Fields from this (___ Set item) object (WHITE).
                If Me.meMode <> Form_Admin_Link.Mode.eClone Then Me.PopulateControls_LocalLink(Me.mzRawLinkWorking)

            Case Form_Admin_Link.Mode.eAdd

                txtObjID.Text = ""
                PopulateName("")
                PopulateDescription("")
                PopulateForwardText("")
                PopulateBackwardText("")
                ' New links default to the parent-child type.
                PopulateLinkType(Common.Link.LinkType.ParentChild)

                '---Populate Fields from base object (___) - greyed out.
                Me.PopulateControls_InheritedLink()

        End Select

        '---Window Title
        Select Case Me.meMode
            Case Mode.eAdd
                Me.Text = "Create New Link"
            Case Mode.eClone
                Me.Text = "Clone Link " & (rzRawLink.ToString)
            Case Mode.eDisplay
                Me.Text = "Display Link " & (rzRawLink.ToString)
            Case Mode.eUpdate
                Me.Text = "Update Link " & (rzRawLink.ToString)
        End Select

        '---Buttons
        If meMode = Mode.eDisplay Then
            cmdOK.Visible = False
            cmdCancel.Text = "&Close"
            cmdUpdateMode.Visible = True
            txtObjID.ReadOnly = True
            txtName.ReadOnly = True
            txtDescription.ReadOnly = True
            txtForwardText.ReadOnly = True
            txtBackwardText.ReadOnly = True
            txtLinkType.ReadOnly = True
            cboLinkType.Visible = False
            txtObjID.BackColor = Color.WhiteSmoke
            txtName.BackColor = Color.WhiteSmoke
            txtDescription.BackColor = Color.WhiteSmoke
            txtForwardText.BackColor = Color.WhiteSmoke
            txtBackwardText.BackColor = Color.WhiteSmoke
        Else
            cmdOK.Visible = True
            txtLinkType.Visible = False
            Select Case reMode
                Case Mode.eUpdate
                    cmdOK.Text = "&Update"
                Case Mode.eAdd, Mode.eClone
                    cmdOK.Text = "Cre&ate"
            End Select
            cmdCancel.Text = "&Cancel"
            cmdUpdateMode.Visible = False
        End If

        '---
        If (meMode = Mode.eClone Or meMode = Mode.eAdd) And CimeraGlobal.gzSession.User.IsAdministrator Then
            txtObjID.ReadOnly = False
        Else
            txtObjID.ReadOnly = True
        End If

        '---Track fields for 'have they changed
        mzLinkPostInitialise = Me.GetLinkFromScreen()

        '---Add as Update Handler
        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub

    Private Sub PopulateHelpText()

    End Sub

    ''' <summary>
    ''' The root link's own field sections serve as the inherited, read-only sections of every other
    ''' link; this reads LNK:$ROOT from the cache.
    ''' </summary>
    Private Sub PopulateControls_InheritedLink()

        Dim xzLink As Common.Link

        '---Clear all fields from the screen.
        Me.mUC_LinkFieldSectionSet.ClearFieldSectionSet_Inherited()

        ' The root link has nothing to inherit, so its inherited area stays empty.
        If Me.mblnIsRoot Then Exit Sub

        '---Add any field sections which are in the UC. Field sections include field sets. 
        xzLink = CimeraGlobal.gzSession.Cache.Links.Item("LNK:$ROOT")
        Me.mUC_LinkFieldSectionSet.AddFieldSectionSet_Inherited(xzLink.Fields, _
                                                                xzLink.FieldRules, _
                                                                xzLink.DisplayItems, _
                                                                xzLink.Sections)

    End Sub

    ''' <summary>
    ''' Adds the link's own editable sections, then resizes the containing panel to fit them.
    ''' </summary>
    Private Sub PopulateControls_LocalLink(ByVal rzLink As Common.Link)

        '---Add any field sections which are in the UC. Field sections include field sets. 
        Call Me.mUC_LinkFieldSectionSet.AddFieldSectionSet_Local(rzLink.Fields, _
                                                                 rzLink.FieldRules, _
                                                                 rzLink.DisplayItems, _
                                                                 rzLink.Sections)

        '---
        Call Me.mUC_LinkFieldSectionSet.SetContainingPanelHeight()

    End Sub

    Private Sub PopulateName(ByVal rstrName As String)
        Me.txtName.Text = rstrName
    End Sub

    ''' <summary>
    ''' Builds the ID from the typed text by trimming spaces, upper-casing it and adding the LNK:
    ''' prefix when missing. For example, " abc " gives "LNK:ABC" and "lnk:abc" also gives
    ''' "LNK:ABC", while blank text gives "".
    ''' </summary>
    Private Function GetLinkID() As String

        Dim xstrLinkID As String

        xstrLinkID = Me.txtObjID.Text.Trim(" "c).ToUpper

        If xstrLinkID = "" Then
            Return ""
        ElseIf xstrLinkID.StartsWith("LNK:") Then
            Return xstrLinkID
        Else
            Return "LNK:" & xstrLinkID
        End If

    End Function

    ''' <summary>
    ''' Like the other getters, this trims only space characters, so tabs and line breaks are kept.
    ''' </summary>
    Private Function GetName() As String
        Return Me.txtName.Text.Trim(" "c)
    End Function

    Private Sub PopulateDescription(ByVal rstrDescription As String)
        Me.txtDescription.Text = rstrDescription
    End Sub

    Private Function GetDescription() As String
        Return Me.txtDescription.Text.Trim(" "c)
    End Function

    Private Sub PopulateForwardText(ByVal rstrForwardText As String)
        Me.txtForwardText.Text = rstrForwardText
    End Sub

    Private Function GetForwardText() As String
        Return Me.txtForwardText.Text.Trim(" "c)
    End Function

    Private Sub PopulateBackwardText(ByVal rstrBackwardText As String)
        Me.txtBackwardText.Text = rstrBackwardText
    End Sub

    Private Function GetBackwardText() As String
        Return Me.txtBackwardText.Text.Trim(" "c)
    End Function

    ''' <summary>
    ''' Selects the combo item by value, copies its text into the read-only box, and moves that box
    ''' onto the combo so whichever one is visible sits in the same place.
    ''' </summary>
    Private Sub PopulateLinkType(ByVal rzLinkType As Common.Link.LinkType)
        Me.cboLinkType.Value = rzLinkType
        Me.txtLinkType.Text = Me.cboLinkType.Text
        Me.txtLinkType.Location = Me.cboLinkType.Location
    End Sub

    ''' <summary>
    ''' Assumes an item is selected; Initialise always selects one through PopulateLinkType.
    ''' </summary>
    Private Function GetLinkType() As Common.Link.LinkType
        Return CType(Me.cboLinkType.SelectedItem.DataValue, Common.Link.LinkType)
    End Function

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' In display mode, or after a completed save, the form closes with OK straight away. Otherwise
    ''' the screen is compared with the post-initialise snapshot, and if it differs the user may
    ''' save, discard (Cancel result) or cancel the close. A save that returns above 4 keeps the
    ''' form open.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        '---Has anything changed?

        If meMode = Mode.eDisplay Or mblnUpdateOrCreateSuccessful Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If

        If Me.mzLinkPostInitialise.IsChanged(Me.GetLinkFromScreen) Then

            Me.Activate()
            Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                Case MsgBoxResult.Yes
                    If Me.SaveChanges() > 4 Then e.Cancel = True : Exit Sub
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Case MsgBoxResult.No
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select

        End If

    End Sub

    ''' <summary>
    ''' A failed save leaves the form open with its error marks. On success, the flag set by
    ''' SaveChanges lets Form_Closing pass without prompting.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If Me.SaveChanges() > 4 Then Exit Sub

        Me.Close()
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Returns 8 for a validation failure or an unchanged update, and the store's code when it is
    ''' above 4. Otherwise it sets the success flag and reaches the end, returning the Integer
    ''' default of 0.
    ''' </summary>
    Private Function SaveChanges() As Integer

        Dim zLink As Common.Link
        Dim blnChanges As Boolean
        Dim blnErrors As Boolean
        Dim nRC As Integer

        '---Name the page! Note this, other than cancel, is the only 'exit' from the screen!
        If meMode = Mode.eDisplay Then Return 0 '---Closed by OK button

        '---Is Form Valid?
        zLink = Me.GetLinkFromScreen

        ' Clears old error marks first so that only the current attempt's problems show.
        Me.ErrorProvider1.SetError(Me.txtName, "")
        Me.ErrorProvider1.SetError(Me.txtDescription, "")
        Me.ErrorProvider1.SetError(Me.txtForwardText, "")
        Me.ErrorProvider1.SetError(Me.txtBackwardText, "")

        blnErrors = False
        ' Name, forward text and backward text are required, but the description may be blank. All
        ' three are checked before returning, so every missing field is marked at once.
        If zLink.Name = "" Then
            Me.ErrorProvider1.SetError(Me.txtName, "Link name has not been completed")
            blnErrors = True
        End If

        If zLink.ForwardText = "" Then
            Me.ErrorProvider1.SetError(Me.txtForwardText, "Forward text has not been specified")
            blnErrors = True
        End If

        If zLink.BackwardText = "" Then
            Me.ErrorProvider1.SetError(Me.txtBackwardText, "Backward text has not been specified")
            blnErrors = True
        End If

        If blnErrors Then
            MsgBox("Some supplied information is in error. Please correct and resubmit")
            Return 8
        End If

        '---Has anything changed?
        If meMode = Mode.eUpdate Then blnChanges = Me.mzRawLinkOriginal.IsChanged(zLink)

        If meMode = Mode.eUpdate And Not blnChanges Then
            MsgBox("No changes made!")
            Return 8
        End If

        '---Save
        Dim zErr As New Common.ErrorInfo

        Select Case meMode
            Case Mode.eAdd, Mode.eClone
                nRC = CimeraGlobal.gzSession.CreateCacheObject(zLink, Nothing, zErr)
            Case Mode.eUpdate
                nRC = CimeraGlobal.gzSession.UpdateCacheObject(zLink, Nothing, zErr)
        End Select
        ' Warnings from 1 to 4 are displayed, but the save still counts as done.
        If zErr.RC > 0 Then Form_ErrorDisplay.Display(zErr)
        If nRC > 4 Then Return nRC

        '---Close Form
        Me.mblnUpdateOrCreateSuccessful = True

    End Function

    ''' <summary>
    ''' Update and display keep the working copy's ObjectID and CacheUpdateLevel, while add and
    ''' clone use the ID from GetLinkID and level 0. Only the user control's local fields, rules,
    ''' display items and sections are appended, so inherited root sections never become part of the
    ''' returned link.
    ''' </summary>
    Private Function GetLinkFromScreen() As Common.Link

        Dim xzLink As Common.Link
        Dim xzField As Common.FieldDef
        Dim xzFieldRule As Common.FieldRule
        Dim xzFormDisplayItem As Common.FormDisplayItem
        Dim xzFormSection As Common.FormSection

        Select Case Me.meMode
            Case Form_Admin_Link.Mode.eUpdate, Form_Admin_Link.Mode.eDisplay
                xzLink = New Common.Link(mzRawLinkWorking.ObjectID, _
                                         Me.GetName, _
                                         Me.GetDescription, _
                                         Me.GetForwardText, _
                                         Me.GetBackwardText, _
                                         Me.GetLinkType, _
                                         mzRawLinkWorking.CacheUpdateLevel)

            Case Form_Admin_Link.Mode.eAdd, Form_Admin_Link.Mode.eClone
                xzLink = New Common.Link(Me.GetLinkID, _
                                         Me.GetName, _
                                         Me.GetDescription, _
                                         Me.GetForwardText, _
                                         Me.GetBackwardText, _
                                         Me.GetLinkType, _
                                         0)

        End Select

        '---Add Fields
        For Each xzField In Me.mUC_LinkFieldSectionSet.GetFieldDefsLocal
            xzLink.Fields.Add(xzField)
        Next

        '---Add Field Rules (Constraints/Conditionals)
        For Each xzFieldRule In Me.mUC_LinkFieldSectionSet.GetFieldRulesLocal
            xzLink.FieldRules.Add(xzFieldRule)
        Next

        '---Add Display Items
        For Each xzFormDisplayItem In Me.mUC_LinkFieldSectionSet.GetFormDisplayItemsLocal
            xzLink.DisplayItems.Add(xzFormDisplayItem)
        Next

        '---Add Field Sections
        For Each xzFormSection In Me.mUC_LinkFieldSectionSet.GetFormSectionsLocal
            xzLink.Sections.Add(xzFormSection)
        Next

        Return xzLink

    End Function

    ''' <summary>
    ''' Opens a fresh form in eUpdate mode for the same link, then closes this one; because this
    ''' form is in eDisplay mode, it closes without a prompt.
    ''' </summary>
    Private Sub cmdUpdateMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateMode.Click

        Form_Admin_Link.Display(Me.mzRawLinkWorking, Mode.eUpdate)

        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes the XML of the link as it currently stands on screen, saved or not, to a temporary
    ''' text file.
    ''' </summary>
    Private Sub cmdViewXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewXML.Click

        Dim zLinkTemp As Common.Link

        zLinkTemp = Me.GetLinkFromScreen()

        Call ZalvaRen.Utilities.FileOperations.String_To_Tempfile(zLinkTemp.GetXMLFormattedString, _
                                                 "Cimera\Admin", _
                                                 "Link", _
                                                 "txt", _
                                                 True)

    End Sub

    ''' <summary>
    ''' Hovering over a label or its input swaps the help panel text.
    ''' </summary>
    Private Sub lblForwardText_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblForwardText.MouseHover, txtForwardText.MouseHover
        Call Me.PopulateHelpText(Me.GetHelpText_ForwardText)
    End Sub

    Private Sub lblBackwardText_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBackwardText.MouseHover, txtBackwardText.MouseHover
        Call Me.PopulateHelpText(Me.GetHelpText_BackwardText)
    End Sub

    Private Sub txtLinkType_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLinkType.MouseHover, cboLinkType.MouseHover, txtLinkType.MouseHover
        Call Me.PopulateHelpText(Me.GetHelpText_LinkType)
    End Sub

    Private Sub PopulateHelpText(ByVal rstrText As String)
        Me.lblHelpText.Text = rstrText
    End Sub

    Private Function GetHelpText_ForwardText() As String
        Return "Forward text of this link. Used, for example, in the Relationship Explorer as the text of the relationship between two items when viewed from 'parent' to 'child'"
    End Function

    Private Function GetHelpText_BackwardText() As String
        Return "Backward text of this link. Used, for example, in the Relationship Explorer as the text of the relationship between two items when viewed from 'child' to 'parent'"
    End Function

    Private Function GetHelpText_LinkType() As String
        Return "ParentChild : The most common form of relationship, used when there is some form of direction within the relationship." & vbNewLine & _
                "Peer        : Used when both items in the relationship are 'equal', e.g.  a printer 'is connected to' a server / a server 'is connected to' a printer has no concept of one being the 'parent' of the other. When displaying Peer relationships in the FormDisplayItem then the 'Direction' of the ValidLinkKey must be set to 'N'." & vbNewLine & _
                "Revision    : The History (LNK:$HISTORY) link which relates versions (or revisions) of versionable items"
    End Function

    ''' <summary>
    ''' Called through the global update-handler list that Initialise joins; each cache change is
    ''' passed straight to the user control, which holds the field-section display.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As Common.ObjectAction, _
                             ByVal rstrObjID As String, _
                             ByVal rzAffectedObject As Common.CimeraObject) Implements IUpdateHandler.UpdateHandler

        '---The user control must provide the Update Handler to handle the cache
        '   updates.
        Call Me.mUC_LinkFieldSectionSet.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

    End Sub

End Class
