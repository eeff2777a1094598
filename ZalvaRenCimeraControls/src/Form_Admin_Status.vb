' A Windows Forms dialog that shows, creates, clones or edits one Status from the session cache.
' The shared Display entry points build the form, call Initialise to fill and lock the controls
' for the chosen mode, and then show it. Initialise keeps a snapshot of the screen values, and
' Form_Closing compares against it to detect unsaved edits. The OK button and the closing prompt
' both save through SaveChanges, which validates, calls the session's create or update, and flags
' success so that closing no longer prompts. A return code of 4 or less counts as success.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Utilities

Public Class Form_Admin_Status
    Inherits CimeraForm
    Implements IUpdateHandler

    ''' <summary>
    ''' The mode decides which fields are filled, which can be edited, which title and button
    ''' captions are shown, and whether saving creates or updates.
    ''' </summary>
    Public Enum Mode
        eDisplay = 0
        eAdd = 1
        eClone = 2
        eUpdate = 3
    End Enum

    Private mstrObjID As String
    Private mstrName As String
    Private mstrDesc As String
    Private mzStatus As Status
    Private meMode As Mode
    ''' <summary>
    ''' Set only after a successful save, so that Form_Closing then closes without asking about
    ''' changes.
    ''' </summary>
    Private mblnUpdateOrCreateSuccessful As Boolean = False
    ''' <summary>
    ''' Snapshot of the screen taken at the end of Initialise, compared with the live screen when
    ''' closing.
    ''' </summary>
    Private mzStatusPostInitialise As Status

    ''' <summary>
    ''' An unset Status is passed; in eAdd mode Initialise blanks every field and builds the title
    ''' without reading it.
    ''' </summary>
    Public Shared Function DisplayAdd() As Integer
        Dim zStatus As Status
        Display(zStatus, Mode.eAdd)
    End Function

    Public Overloads Shared Function Display(ByVal rstrStatusObjID As String, ByVal reMode As Mode) As Integer

        ' For an ID missing from the cache, the CIG044 error is shown and 4 is returned without
        ' opening a form.
        If gzSession.Cache.Statuses.Exists(rstrStatusObjID) = False Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG044("Status", rstrStatusObjID))
            Return 4
        End If

        Display(gzSession.Cache.Statuses.Item(rstrStatusObjID), reMode)

    End Function

    Public Overloads Shared Function Display(ByVal rzStatus As Status, ByVal reMode As Mode) As Integer
        Dim frmAdminStatus As New Form_Admin_Status
        Dim zErrorInfo As New ErrorInfo

        frmAdminStatus.Initialise(rzStatus, reMode)
        frmAdminStatus.Show()

        ' Focus is set after Show: new and cloned records start at the name field, while existing
        ' ones start on Cancel/Close.
        Select Case reMode
            Case Mode.eAdd, Mode.eClone
                frmAdminStatus.txtName.Focus()
            Case Mode.eUpdate
                frmAdminStatus.cmdCancel.Focus()
            Case Mode.eDisplay
                frmAdminStatus.cmdCancel.Focus()
        End Select

    End Function

    ''' <summary>
    ''' Must run before the form is used, since meMode and mzStatus drive GetStatusFromScreen,
    ''' SaveChanges and Form_Closing; it also registers the form in gzUpdateHandlers.
    ''' </summary>
    Public Overloads Sub Initialise(ByRef rzStatus As Status, ByVal reMode As Mode)

        LoadLocationAndSize()

        meMode = reMode

        mzStatus = rzStatus

        txtObjID.MaxLength = 50
        txtName.MaxLength = 50
        txtDescription.MaxLength = 250

        lblStatusDesc.Text = gzSession.Cache.StatusDescription

        Select Case meMode
            Case Mode.eDisplay, Mode.eClone, Mode.eUpdate

                ' A clone copies every value except the object ID, which is left blank so that a
                ' new one can be entered.
                If meMode = Mode.eClone Then
                    txtObjID.Text = ""
                Else
                    txtObjID.Text = rzStatus.ObjectID
                End If

                txtName.Text = rzStatus.Name
                txtDescription.Text = rzStatus.Description
                chkChange.Checked = rzStatus.IsChange
                chkFinal.Checked = rzStatus.IsFinal
                chkStatic.Checked = rzStatus.IsStatic
                chkWorkflow.Checked = rzStatus.IsWorkflow

            Case Mode.eAdd
                txtObjID.Text = ""
                txtName.Text = ""
                txtDescription.Text = ""
                chkChange.Checked = False
                chkFinal.Checked = False
                chkStatic.Checked = False
                chkWorkflow.Checked = False
        End Select

        Select Case meMode
            Case Mode.eAdd
                Me.Text = "Create New Status"
            Case Mode.eClone
                Me.Text = "Clone Status " & rzStatus.ToString
            Case Mode.eDisplay
                Me.Text = "Display Status " & rzStatus.ToString
            Case Mode.eUpdate
                Me.Text = "Update Status " & rzStatus.ToString
        End Select

        If meMode = Mode.eDisplay Then
            cmdOK.Visible = False
            cmdCancel.Text = "&Close"
            txtObjID.ReadOnly = True
            txtName.ReadOnly = True
            txtDescription.ReadOnly = True
            chkChange.Enabled = False
            chkFinal.Enabled = False
            chkStatic.Enabled = False
            chkWorkflow.Enabled = False
            cmdUpdateMode.Visible = True
        Else
            cmdOK.Visible = True
            Select Case reMode
                Case Mode.eUpdate
                    cmdOK.Text = "&Update"
                Case Mode.eAdd, Mode.eClone
                    cmdOK.Text = "Cre&ate"
            End Select
            cmdCancel.Text = "&Cancel"
            cmdUpdateMode.Visible = False
        End If

        ' chkStatic is hidden and chkWorkflow takes its place, but chkStatic still feeds
        ' GetStatusFromScreen, so the loaded IsStatic value (False for a new status) passes
        ' through saves unchanged.
        chkStatic.Visible = False
        chkWorkflow.Location = chkStatic.Location

        ' Only an administrator in Add or Clone mode can type an object ID; for anyone else the ID
        ' stays blank when adding or cloning.
        If (meMode = Mode.eClone Or meMode = Mode.eAdd) And _
        gzSession.User.IsAdministrator Then
            txtObjID.ReadOnly = False
        Else
            txtObjID.ReadOnly = True
        End If

        ' Taken after every control is filled, so an untouched form compares as unchanged.
        mzStatusPostInitialise = GetStatusFromScreen()

        gzUpdateHandlers.Add(Me)

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' In display mode nothing can be edited, and after a save the data is already stored, so
        ' both close straight away with OK.
        If meMode = Mode.eDisplay Or mblnUpdateOrCreateSuccessful Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If

        ' The snapshot's IsChanged is compared with a fresh read of the controls.
        If mzStatusPostInitialise.IsChanged(GetStatusFromScreen()) Then
            Me.Activate()

            Select Case MsgBox("Do you want to save the changes before closing?", _
                        MsgBoxStyle.YesNoCancel, _
                        "Unsaved changes")
                Case MsgBoxResult.Yes
                    ' A failed save cancels the close, so the user can correct the fields shown by
                    ' ErrorProvider1.
                    If SaveChanges() <= 4 Then
                        'Saved OK. Close
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        'Error Failed to save. Stay open.
                        e.Cancel = True
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True 'Don't close
                Case MsgBoxResult.No
                    'Changes ignored
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End Select
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Close raises Form_Closing, which sees the success flag and skips the prompt.
        If SaveChanges() <= 4 Then
            Me.Close()
            Me.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Returns 0 in display mode, 8 when the name is missing or an update changes nothing, the
    ''' session's code when it is above 4, and 0 after a successful save.
    ''' </summary>
    Private Function SaveChanges() As Integer
        Dim zStatusAfter As Status
        Dim blnError As Boolean
        Dim eAction As ObjectAction
        Dim iRC As Integer
        Dim iReason As Integer

        If meMode = Mode.eDisplay Then
            Return 0
        End If

        zStatusAfter = GetStatusFromScreen()

        ErrorProvider1.Clear()
        blnError = False

        ' The name has already had its spaces trimmed, so a name of only spaces counts as empty;
        ' it is the only mandatory field.
        If zStatusAfter.Name = "" Then
            ErrorProvider1.SetError(txtName, "Mandatory field not completed")
            blnError = True
        End If

        If blnError Then
            MsgBox("Some supplied information is in error. Please correct and resubmit")
            Return 8
        End If

        ' An update is checked against the original cached status, not against the screen
        ' snapshot.
        If meMode = Mode.eUpdate Then
            If Not mzStatus.IsChanged(zStatusAfter) Then
                MsgBox("No changes made!")
                Return 8
            End If
        End If

        Dim zErrorInfo As New ErrorInfo
        Select Case meMode
            Case Mode.eAdd, Mode.eClone
                iRC = gzSession.CreateCacheObject(zStatusAfter, Nothing, zErrorInfo)
                eAction = ObjectAction.Create
            Case Mode.eUpdate
                iRC = gzSession.UpdateCacheObject(zStatusAfter, Nothing, zErrorInfo)
                eAction = ObjectAction.Update
        End Select

        ' Errors are shown whenever RC is above 0, so warnings with a code up to 4 are reported
        ' but still count as a successful save.
        If zErrorInfo.RC > 0 Then
            Form_ErrorDisplay.Display(zErrorInfo)
        End If
        If iRC > 4 Then
            Return iRC
        End If

        mblnUpdateOrCreateSuccessful = True
        Return iReason
    End Function

    Private Function GetStatusFromScreen() As Status
        Dim strStatusID As String

        Select Case meMode
            ' Existing statuses keep their original ObjectID and CacheUpdateLevel; new and cloned
            ' ones take their ID from GetStatusID and a level of 0.
            Case Mode.eDisplay, Mode.eUpdate
                Return New Status( _
                    mzStatus.ObjectID, _
                    txtName.Text.Trim(" "c), _
                    txtDescription.Text.Trim(" "c), _
                    chkStatic.Checked, _
                    chkWorkflow.Checked, _
                    chkChange.Checked, _
                    chkFinal.Checked, _
                    mzStatus.CacheUpdateLevel)
            Case Mode.eAdd, Mode.eClone
                strStatusID = GetStatusID()
                Return New Status( _
                    strStatusID, _
                    txtName.Text.Trim(" "c), _
                    txtDescription.Text.Trim(" "c), _
                    chkStatic.Checked, _
                    chkWorkflow.Checked, _
                    chkChange.Checked, _
                    chkFinal.Checked, _
                    0)
        End Select

    End Function

    ''' <summary>
    ''' Normalises the typed ID: " ab1 " becomes "STA:AB1", and "sta:x" becomes "STA:X" without a
    ''' second prefix; an empty entry stays empty.
    ''' </summary>
    Private Function GetStatusID() As String
        GetStatusID = txtObjID.Text.Trim(" "c).ToUpper

        If GetStatusID = "" Then Exit Function

        If GetStatusID.StartsWith("STA:") = False Then
            GetStatusID = "STA:" & GetStatusID
        End If

    End Function

    ''' <summary>
    ''' Opens a second form in update mode for the same status, then closes this display form, which
    ''' closes without a prompt.
    ''' </summary>
    Private Sub cmdUpdateMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdateMode.Click
        Display(mzStatus, Mode.eUpdate)
        Me.Close()
    End Sub

    Private Sub cmsXML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdXML.Click
        Dim zStatus As Status = GetStatusFromScreen()

        ' Writes the XML of the values currently on screen, which may differ from the stored
        ' status.
        FileOperations.String_To_Tempfile(zStatus.GetXMLFormattedString(), "Cimera\Admin", "Status", "txt", True)
    End Sub

End Class
