' A window for viewing, cloning or updating a cached object as editable XML text. Display builds
' and shows the form, and Initialize loads the object by ID, sets up the buttons for the chosen
' mode and restores the saved window placement; Initialize must run first because every handler
' relies on mzObject. Apply, OK and Undo all pass text through CreateOrUpdate, which rebuilds an
' object of the same runtime type from the XML, checks its identity and asks the session to create
' or update it. After each success mzObject is replaced, and mstrSavedXML together with
' cmdUndo.Tag hold the snapshot that Undo reapplies.
Imports Infragistics.Win.UltraWinStatusBar
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

Public Class Form_UpdateXML
    Private meMode As DisplayMode

    Private mzObject As CacheObject
    Private mstrSavedXML As String

    ''' <summary>
    ''' The form is shown without blocking, so the caller gets the reference back while the window
    ''' stays open.
    ''' </summary>
    Public Shared Function Display(ByRef rstrCacheObjID As String, ByVal reMode As DisplayMode) As Form_UpdateXML

        Dim lfrmForm As New Form_UpdateXML

        'Initialise the form
        Call lfrmForm.Initialize(rstrCacheObjID, reMode)

        'Show it
        Call lfrmForm.Show()
        Call lfrmForm.txtXML.Focus()
        ' Focusing the editor can highlight its contents, so the selection length is cleared to
        ' leave the text unselected.
        lfrmForm.txtXML.SelectionLength = 0

        'Return reference to caller
        Return lfrmForm

    End Function

    Public Sub Initialize(ByRef rstrCacheObjID As String, ByVal reMode As DisplayMode)

        'If the cache object is a type definition then get it
        If rstrCacheObjID.StartsWith("TYP:") Then
            ' IDs that begin with "TYP:" are looked up as type definitions; every other ID is
            ' fetched as a cached instance object.
            mzObject = gzSession.Cache.CITypes.GetTypeDef(rstrCacheObjID)
        Else
            'Otherwise is an instance object
            mzObject = gzSession.Cache.GetCachedObject(rstrCacheObjID)
        End If


        ' Show or hide various options based on the mode
        meMode = reMode

        Select Case meMode
            Case DisplayMode.Display
                txtXML.ReadOnly = True
                cmdOK.Visible = False
                cmdApply.Visible = False
                cmdCancel.Text = "&Close"
                cmdUndo.Visible = False
                ' The title joins the object's ToString text with its ObjectID, so the user can
                ' see which object is open.
                Me.Text = "Display " & mzObject.ToString() & "  " & mzObject.ObjectID
            Case DisplayMode.Create
                Me.Text = "Clone " & mzObject.ToString() & "  " & mzObject.ObjectID
                cmdOK.Text = "Cre&ate"
                cmdApply.Visible = False
            Case DisplayMode.Update
                Me.Text = "Update " & mzObject.ToString() & "  " & mzObject.ObjectID
                cmdOK.Text = "&Update"
        End Select

        ' Undo stays disabled until an Apply succeeds, because only Apply stores a snapshot in
        ' cmdUndo.Tag.
        cmdUndo.Enabled = False

        staStatusBar.Panels("DBID").SizingMode = PanelSizingMode.Spring 'Resize status bar text as needed
        staStatusBar.Panels("DBID").Text = "Database : " & gzSession.CimeraDb.DBID

        'Load the object to the form
        Call LoadObject()

        ' This is the baseline text that the first successful Apply turns into the Undo snapshot.
        mstrSavedXML = txtXML.Text

        ' Loading the object sets txtXML.Text, which raises ValueChanged and enables Apply and OK,
        ' so they are disabled again here until the user makes a real edit.
        If meMode <> 0 Then
            cmdApply.Enabled = False
            cmdOK.Enabled = False
            cmdImport.Visible = True
            cmdClearContents.Visible = True
        Else
            cmdImport.Visible = False
            cmdClearContents.Visible = False
        End If

        Dim strLocation As String = Settings_GetString("UpdateXML_Location", "")

        If strLocation <> "" Then
            Dim Values As String() = strLocation.Split(","c)
            ' Without a manual start position the saved place is ignored and the system's next default place is saved instead.
            Me.StartPosition = FormStartPosition.Manual
            ' The saved size was scaled when it was shown; scaling it again would widen the form at each opening.
            Me.AutoScale = False
            ' The saved string must hold four comma-separated integers in the order Top, Left,
            ' width, height, matching the order Form_Closing writes them.
            Me.Top = Convert.ToInt32(Values(0))
            Me.Left = Convert.ToInt32(Values(1))
            Me.ClientSize = New Size(Convert.ToInt32(Values(2)), Convert.ToInt32(Values(3)))
        End If


    End Sub

    Private Sub Form_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' The client size is stored rather than the outer size, so Initialize can restore it
            ' directly through ClientSize.
            Settings_SetString("UpdateXML_Location", Me.Top & "," & Me.Left & "," & Me.ClientSize.Width & "," & Me.ClientSize.Height)
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try

    End Sub

    Private Sub LoadObject()
        txtXML.Text = mzObject.GetXMLFormattedString()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Try
            Dim lsRealXML As String = txtXML.Text
            ' Undo is armed only when a baseline was captured. The old text goes into the button's
            ' Tag, and the new text becomes the baseline for the next Apply.
            If CreateOrUpdate(lsRealXML) = 0 Then
                If mstrSavedXML <> "" Then
                    cmdUndo.Tag = mstrSavedXML
                    cmdUndo.Enabled = True
                    mstrSavedXML = txtXML.Text
                End If
                cmdOK.Enabled = False
                cmdApply.Enabled = False
            End If
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try

            ' CreateOrUpdate returns only 0 or 8, so the form closes on success and stays open
            ' with the user's text after a failure.
            If CreateOrUpdate(txtXML.Text) < 8 Then
                Me.Close()
            End If
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Function CreateOrUpdate(ByVal rstrXML As String) As Integer
        Dim lnReturnCode As Integer
        Dim lzObject As CacheObject = Nothing
        Dim lstrObjectType As String = ""

        Try
            ' The first matching TypeOf branch wins. XML that cannot be parsed is reported as
            ' CIG007 and returns 8. The notification names the object as the XML gives it.
            Select Case True
                ' If mzObject matches none of the listed types, lzObject remains Nothing.
                Case TypeOf mzObject Is Bucket
                    lzObject = New Bucket(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Bucket '" & lzObject.Name & "'"
                Case TypeOf mzObject Is ItemType
                    lzObject = New ItemType(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Item Type '" & lzObject.Name & "'"
                Case TypeOf mzObject Is Link
                    lzObject = New Link(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Link '" & lzObject.Name & "'"
                Case TypeOf mzObject Is ValidLink
                    lzObject = New ValidLink(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Valid Link '" & lzObject.Name & "'"
                Case TypeOf mzObject Is LifeCycle
                    lzObject = New LifeCycle(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Lifecycle '" & lzObject.Name & "'"
                Case TypeOf mzObject Is Status
                    lzObject = New Status(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Status '" & lzObject.Name & "'"
                Case TypeOf mzObject Is Group
                    lzObject = New Group(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Group '" & lzObject.Name & "'"
                Case TypeOf mzObject Is Role
                    lzObject = New Role(New XMLSerializedObject(rstrXML))
                    lstrObjectType = "Role '" & lzObject.Name & "'"
            End Select
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG007(pException))
            Return 8
        End Try

        ' Check the XML hasn't removed the cache update level
        lzObject.CacheUpdateLevel = mzObject.CacheUpdateLevel

        ' Stop update if object identity changed
        If meMode = DisplayMode.Update Then
            ' In Update mode the XML may change content but not identity, so a different ObjectID
            ' is rejected before the session is called.
            If mzObject.ObjectID <> lzObject.ObjectID Then
                Form_ErrorDisplay.Display(CimeraGUIError.CIG008(mzObject.ObjectID, lzObject.ObjectID))
                Return 8
            End If
        End If
        ' Stop create if object identity does not start with the correct ID for that type
        If meMode = DisplayMode.Create AndAlso lzObject.ObjectID <> "" AndAlso (lzObject.ObjectID.Length < 5 OrElse mzObject.ObjectID.Substring(0, 4) <> lzObject.ObjectID.Substring(0, 4)) Then
            ' For example, cloning "ABC:1" as "ABD:2" compares "ABC:" with "ABD:" and is rejected,
            ' and an ID of only four characters such as "ABC:" is rejected for length. An empty
            ' ObjectID skips this check and the one for duplicates.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG010(lzObject.ObjectID))
            Return 8
        End If
        ' Stop create if object identity already exists
        If meMode = DisplayMode.Create AndAlso lzObject.ObjectID <> "" AndAlso gzSession.Cache.Exists(lzObject.ObjectID) Then
            ' The duplicate check asks the cache only, so an ID unknown to the cache passes here.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG009(lzObject.ObjectID))
            Return 8
        End If

        ' The session fills this in when the create or update reports a problem, and it is shown
        ' below when the return code is positive.
        Dim lzErrInfo As ErrorInfo = New ErrorInfo

        ' kick off the creation/update
        Select Case meMode

            Case DisplayMode.Update
                lnReturnCode = gzSession.UpdateCacheObject(lzObject, Nothing, lzErrInfo)
            Case DisplayMode.Create
                lnReturnCode = gzSession.CreateCacheObject(lzObject, Nothing, lzErrInfo)

        End Select

        ' diagnose results
        If lnReturnCode > 0 Then
            ' Codes 1 to 4 show their messages but still count as success, so the notification is
            ' raised and 0 is returned; codes above 4 return 8 and leave mzObject unchanged.
            Form_ErrorDisplay.Display(lzErrInfo)
            If lnReturnCode > 4 Then Return 8
        End If

        ' Take note
        If meMode = DisplayMode.Create Then
            ' The notification uses the ObjectID taken from the XML, which for a clone is the new
            ' object's ID.
            gzMainForm.DisplayNotification("Process Modeller", lstrObjectType & " created", lzObject.ObjectID)
        Else
            gzMainForm.DisplayNotification("Process Modeller", lstrObjectType & " updated", lzObject.ObjectID)
        End If

        ' Change reference so can check objects in case Update failed ok
        mzObject = lzObject

        ' Because mzObject now points to the saved object, later Update identity checks and the
        ' Import default file name follow the latest saved version.
        Return 0

    End Function

    Private Sub cmdUndo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUndo.Click
        Try
            ' The Tag holds the XML from before the last successful Apply, and it is re-sent in
            ' the current mode. Since Apply is visible only in Update mode, that mode is the one
            ' that arms Undo.
            Dim strCurrentXML As String = CStr(cmdUndo.Tag)
            If CreateOrUpdate(strCurrentXML) < 8 Then
                ' Putting the restored text in the editor raises ValueChanged, which is why Apply
                ' and OK are disabled again right after.
                txtXML.Text = strCurrentXML
                mstrSavedXML = strCurrentXML
                cmdUndo.Enabled = False
                cmdApply.Enabled = False
                cmdOK.Enabled = False
                MsgBox("Undo successful")
            Else
                MsgBox("Undo failed")
            End If
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Sub txtXML_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtXML.ValueChanged
        Try
            ' Any change to the text, including a load, clear or import, makes the content
            ' eligible to be sent again.
            cmdApply.Enabled = True
            cmdOK.Enabled = True
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Sub txtXML_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtXML.KeyDown
        Try

            'If the ctrl-A or Ctrl-shift-A key combination is pressed then select all the text in the editor box
            If (e.Control = True AndAlso e.KeyCode = Keys.A) OrElse (e.Control = True AndAlso e.Shift = True AndAlso e.KeyCode = Keys.A) Then
                txtXML.SelectAll()
                ' Marking the key as handled stops the control's own processing of Ctrl+A once the
                ' whole text has been selected.
                e.Handled = True
            End If
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Sub cmdClearContents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClearContents.Click
        Try
            ' Clearing the editor also raises ValueChanged, so Apply and OK become enabled for the
            ' empty text.
            txtXML.Text = ""
            txtXML.Focus()
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSelectAll.Click
        Try
            ' HideSelection is turned off so the highlighted text stays visible when focus is
            ' elsewhere.
            txtXML.HideSelection = False
            txtXML.SelectAll()
            txtXML.Focus()
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdImport.Click
        Try
            ' Colons are not allowed in Windows file names, so an ID such as "TYP:Item" becomes
            ' "TYP-Item.xml", which is the name the export step is expected to write.
            Dim strFileName As String = mzObject.ObjectID.ToString().Replace(":", "-") & ".xml"
            Dim TB_Open As New OpenFileDialog

            'Default to the the Cimera temporary folder for 'Admin Metadata Export'  
            TB_Open.InitialDirectory = CreateCimeraTempDirectoryAndSubDir("Admin Metadata Export\" & gzSession.CimeraDb.DBID)

            'Pick up the file or files created by the export options
            TB_Open.Filter = strFileName & "|" & strFileName & "|XML files (*.xml)|*.xml|All files (*.*)|*.*"
            ' The first filter pair uses that exact file name as both its label and its pattern,
            ' and index 1 selects it so only the matching export file is listed at first.
            TB_Open.FilterIndex = 1
            TB_Open.RestoreDirectory = True
            TB_Open.Multiselect = False
            TB_Open.Title = "Select the XML file to Import"

            If TB_Open.ShowDialog() = DialogResult.OK Then
                Dim strSelectedFile As String = TB_Open.FileName
                If strSelectedFile IsNot Nothing Then
                    ' The file's contents replace the editor text, and the resulting ValueChanged
                    ' enables Apply and OK so the imported XML can be sent.
                    txtXML.Text = FileOperations.File_To_String(strSelectedFile)
                End If
            End If
        Catch pException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(pException))
        End Try
    End Sub

End Class
