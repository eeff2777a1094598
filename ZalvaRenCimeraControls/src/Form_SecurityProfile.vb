' Shows one resource access profile and lets the user create, update or clone it, depending on the
' chosen Mode. Display fetches the stored profile (except when adding), then Initialise fills the
' controls, keeps the loaded profile in mzProfile and the mode in meMode, and attaches the
' access-list context menu for editable modes. On OK, GetProfileFromScreen rebuilds a profile from
' the controls. It is then validated, and create or update is called on it. Access-list entries
' live as ResourceACLEntry objects in the list items' Tag, and the menu handlers edit them through
' Form_AccessListEntry before anything is saved.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls.CimeraGlobal


Public Class Form_SecurityProfile
Inherits CimeraForm

    ''' <summary>
    ''' The mode decides which fields are filled, the title, whether editing is allowed and whether
    ''' OK creates or updates. eClone loads an existing profile but saves it as a new one.
    ''' </summary>
    Public Enum Mode
        eDisplay = 0
        eAdd = 1
        eUpdate = 2
        eClone = 3
    End Enum

    ''' <summary>
    ''' The profile as loaded, or Nothing when adding. Update mode compares against it and takes its
    ''' ObjectID and UpdateLevel from it.
    ''' </summary>
    Private mzProfile As ResourceAccessProfile
    Private meMode As Mode

    ''' <summary>
    ''' Returns Nothing when loading fails above warning level. Otherwise the form is shown
    ''' modelessly and returned to the caller.
    ''' </summary>
    Public Shared Function Display( _
        ByVal rstrProfileObjID As String, _
        ByVal reMode As Mode) As Form_SecurityProfile

        Dim lzFormSecurityProfile As New Form_SecurityProfile
        Dim lzProfile As ResourceAccessProfile = Nothing

        ' In eAdd no profile is fetched, so lzProfile stays Nothing and Initialise takes its Case
        ' Else branch.
        If reMode <> Mode.eAdd Then
            Dim lzErrorInfo As New ErrorInfo
            Dim lnReturnCode As Long
            lnReturnCode = SECURITY_Get_Profile(rstrProfileObjID, lzProfile, lzErrorInfo)
            If lnReturnCode > RC_OK Then
                Form_ErrorDisplay.Display(lzErrorInfo)
            End If
            ' Only codes above RC_WARNING abort. A warning is displayed by the check above and then
            ' the load continues.
            If lnReturnCode > RC_WARNING Then
                Return Nothing
            End If
        End If

        Call lzFormSecurityProfile.Initialise(lzProfile, reMode)
        lzFormSecurityProfile.Show()

        If reMode = Mode.eDisplay Then
            Call lzFormSecurityProfile.cmdOK.Focus()
        Else
            Call lzFormSecurityProfile.txtResourceMask.Focus()
        End If

        Return lzFormSecurityProfile

    End Function

    ''' <summary>
    ''' meMode is set before PopulateResolvedResourceMask runs, because that path reads the mode
    ''' through GetProfileFromScreen.
    ''' </summary>
    Private Sub Initialise(ByRef rzProfile As ResourceAccessProfile, ByVal reMode As Mode)

        LoadLocationAndSize()
        meMode = reMode

        mzProfile = rzProfile

        ' The menu is attached only for editable modes, so in display mode the access list has no
        ' way to change entries. Item 3 gets no handler here.
        If reMode <> Mode.eDisplay Then
            Dim lzItemOneContextMenu As New AccessListContextMenu
            lvwAccessList.ContextMenuStrip = lzItemOneContextMenu
            AddHandler lzItemOneContextMenu.Items(0).Click, AddressOf Me.UpdateALE_Click
            AddHandler lzItemOneContextMenu.Items(1).Click, AddressOf Me.CloneALE_Click
            AddHandler lzItemOneContextMenu.Items(2).Click, AddressOf Me.RemoveALE_Click
            AddHandler lzItemOneContextMenu.Items(4).Click, AddressOf Me.CreateALE_Click
        End If

        Select Case reMode
            Case Mode.eDisplay, Mode.eUpdate, Mode.eClone
                txtObjID.Text = rzProfile.ObjectID
                cboClass.Value = rzProfile.ClassName
                cboDefaultAccess.Value = CInt(rzProfile.UACC)
                lvwAccessList.Load(rzProfile)
                txtResourceMask.Text = rzProfile.ProfileName
            ' This branch covers eAdd: class defaults to ITEMS, default access to 4, and the
            ' access list starts empty.
            Case Else
                txtObjID.Text = ""
                cboClass.Value = ResourceAccessProfile.ITEMS
                cboDefaultAccess.Value = 4
                lvwAccessList.Load(Nothing)
                txtResourceMask.Text = ""
        End Select

        ' The resolved mask is shown as soon as the controls are filled, and is refreshed again
        ' whenever the mask box loses focus.
        Call PopulateResolvedResourceMask()

        Select Case reMode
            Case Mode.eAdd : Me.Text = "Create Security Profile"
            Case Mode.eClone : Me.Text = "Clone Security Profile"
            Case Mode.eDisplay : Me.Text = rzProfile.ToString & " - Display Profile"
            Case Mode.eUpdate : Me.Text = rzProfile.ToString & " - Update Profile"
        End Select

        ' Hiding OK in display mode means cmdOK_Click cannot be reached to save anything.
        If reMode = Mode.eDisplay Then
            cboClass.ReadOnly = True
            txtResourceMask.ReadOnly = True
            cboDefaultAccess.ReadOnly = True
            cmdOK.Visible = False
            cmdCancel.Text = "&Close"
            lvwAccessList.BackColor = System.Drawing.SystemColors.Control
        End If

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order. The first failure marks txtResourceMask, shows a message and
    ''' exits with the form still open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim lzProfile As ResourceAccessProfile = GetProfileFromScreen()

            Me.ErrorProvider1.Clear()

            ' ******************************
            ' Perform Screen Data Validation
            ' ******************************
            '
            Dim lbScreenError As Boolean
            Dim lnReturnCode As Long

            lbScreenError = False

            ' The name is the trimmed mask text, so a mask made only of spaces also fails here.
            If lzProfile.ProfileName = "" Then
                ErrorProvider1.SetError(txtResourceMask, "Mandatory field not completed")
                lbScreenError = True
            End If

            If lbScreenError Then
                MsgBox("Some supplied information is in error. Please correct and resubmit")
                Exit Sub
            End If
            '
            ' ************************************
            ' End of Screen Data Validation
            ' ************************************

            If meMode = Mode.eUpdate Then
                ' An unchanged profile is never sent to the server. It is compared with the copy
                ' loaded when the form opened.
                If Not lzProfile.IsChanged(mzProfile) Then
                    MsgBox("No changes made!")
                    Exit Sub
                End If
            End If

            ' Enhanced Validation
            If lzProfile.Class = ResourceAccessProfile.ProfileClass.ITEMS AndAlso lzProfile.ITEMSResourceMask.ItemTypeID <> "*" AndAlso lzProfile.ITEMSResourceMask.ItemTypeID <> "**" Then
                If Not gzSession.Cache.CITypes.Exists(lzProfile.ITEMSResourceMask.ItemTypeID) Then
                    Dim lstrMissingTypeID As String = "Invalid Item Type specified :'" & lzProfile.ITEMSResourceMask.ItemTypeID & "'"
                    ErrorProvider1.SetError(txtResourceMask, lstrMissingTypeID)
                    MsgBox(lstrMissingTypeID)
                    Exit Sub
                End If
            End If
            ' For example, "ABC.DEF." is rejected while "ABC.DEF" passes this check.
            If lzProfile.ProfileName.EndsWith(".") Then
                Dim lstrBadProfile As String = "Invalid Profile Name ending - cannot end with a dot."
                ErrorProvider1.SetError(txtResourceMask, lstrBadProfile)
                MsgBox(lstrBadProfile)
                Exit Sub
            End If

            ' An object type of "PROMOTE" bypasses the object type, field and status checks below.
            If lzProfile.Class = ResourceAccessProfile.ProfileClass.ITEMS AndAlso lzProfile.ITEMSResourceMask.ObjectType <> "PROMOTE" Then
                ' test Object Type
                If Not lzProfile.ITEMSResourceMask.IsObjectTypeValid() Then
                    Dim lstrMessage As String = "Invalid Object Type (level 2) - must be CI, CIV, CIS, * or **"
                    ErrorProvider1.SetError(txtResourceMask, lstrMessage)
                    MsgBox(lstrMessage)
                    Exit Sub
                End If

                ' test FieldID
                If Not lzProfile.IsITEMSFieldValid(gzSession.Cache) Then
                    Dim lstrMessage As String = "Invalid Field ID specified"
                    ErrorProvider1.SetError(txtResourceMask, lstrMessage)
                    MsgBox(lstrMessage)
                    Exit Sub
                End If

                ' test StatusID
                If Not lzProfile.IsITEMSStatusValid(gzSession.Cache) Then
                    Dim lstrMessage As String = "The Status ID is Invalid for the Item Type"
                    ErrorProvider1.SetError(txtResourceMask, lstrMessage)
                    MsgBox(lstrMessage)
                    Exit Sub
                End If
            End If



            Dim lzErrorInfo As New ErrorInfo

            Select Case meMode
                Case Mode.eAdd, Mode.eClone
                    lnReturnCode = SECURITY_Create_Profile(lzProfile, Nothing, lzErrorInfo)
                Case Mode.eUpdate
                    lnReturnCode = SECURITY_Update_Profile(lzProfile, Nothing, lzErrorInfo)
            End Select
            ' A warning is displayed but still lets the form close. Anything above RC_WARNING
            ' leaves the form open for correction.
            If lnReturnCode > RC_OK Then
                Form_ErrorDisplay.Display(lzErrorInfo)
            End If
            If lnReturnCode > RC_WARNING Then
                Exit Sub
            End If

            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh profile from the controls on each call, with the mask trimmed and the ACL
    ''' taken from the list in display order. Add and clone get a blank object ID and update level
    ''' 0. Update keeps mzProfile's ObjectID and UpdateLevel.
    ''' </summary>
    Private Function GetProfileFromScreen() As ResourceAccessProfile
        Dim lstrProfileClass As String = ""
        Dim lstrProfileMask As String = ""
        Dim leDefaultAccessLevel As ge_AccessLevel
        Dim lzAccessList As New ResourceACL

        lstrProfileClass = cboClass.Value
        lstrProfileMask = txtResourceMask.Text.Trim
        leDefaultAccessLevel = cboDefaultAccess.Value

        ' Every list item's Tag must hold a ResourceACLEntry for this loop and the handlers below.
        For Each LItem As ListViewItem In Me.lvwAccessList.Items
            Dim lzACE As ResourceACLEntry = LItem.Tag
            lzAccessList.Add(lzACE)
        Next

        Dim lzProfile As ResourceAccessProfile
        If meMode = Mode.eAdd OrElse meMode = Mode.eClone Then
            lzProfile = New ResourceAccessProfile("", lstrProfileClass, lstrProfileMask, leDefaultAccessLevel, lzAccessList, 0)
        Else
            lzProfile = New ResourceAccessProfile(mzProfile.ObjectID, lstrProfileClass, lstrProfileMask, leDefaultAccessLevel, lzAccessList, mzProfile.UpdateLevel)
        End If

        Return lzProfile
    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
            Me.Dispose()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Edits each selected entry in turn. The upper-cased ToString is the entry's key. A changed
    ''' key that already exists shows CIG060, and that Return also skips any remaining selected
    ''' items.
    ''' </summary>
    Private Sub UpdateALE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If lvwAccessList.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            For Each lItem As ListViewItem In lvwAccessList.SelectedItems
                Dim lzExistingACE As ResourceACLEntry = lItem.Tag

                Dim lstrExistingKey As String = lzExistingACE.ToString.ToUpper
                ' lzNewAce starts as the same object as the existing entry. The key is captured
                ' before the dialog so a change made there can be detected.
                Dim lzNewAce As ResourceACLEntry = lzExistingACE
                Dim lzTempProfile As ResourceAccessProfile = CreateTempProfileFromScreenValues(lzNewAce)

                Dim leResult As DialogResult = Form_AccessListEntry.DisplayModal(lzNewAce, lzTempProfile)
                If leResult = DialogResult.OK Then
                    ' Check for duplicate key
                    If lzNewAce.ToString.ToUpper <> lstrExistingKey AndAlso _
                       lvwAccessList.AllItems.KeyList.Contains(lzNewAce.ToString.ToUpper) Then
                        ' duplicate
                        Call Form_ErrorDisplay.Display(CimeraGUIError.CIG060)
                        Return
                    End If

                    ' The old entry is removed before the edited one is added, so the list holds
                    ' it once.
                    lvwAccessList.DeleteEntry(lzExistingACE)

                    lvwAccessList.AddNewEntry(lzNewAce, lzTempProfile)
                End If
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Uses a selected entry as the starting point for the dialog. Accepted results go through
    ''' CreateALE's duplicate check instead of replacing the original.
    ''' </summary>
    Private Sub CloneALE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If lvwAccessList.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            For Each lItem As ListViewItem In lvwAccessList.SelectedItems
                Dim lzNewAce As ResourceACLEntry = lItem.Tag
                Dim lzTempProfile As ResourceAccessProfile = CreateTempProfileFromScreenValues(lzNewAce)

                Dim leResult As DialogResult = Form_AccessListEntry.DisplayModal(lzNewAce, lzTempProfile)
                If leResult = DialogResult.OK Then

                    CreateALE(lzNewAce, lzTempProfile)

                End If
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The entry starts as Nothing, so the temporary profile's ACL holds Nothing and the dialog
    ''' supplies the new entry.
    ''' </summary>
    Private Sub CreateALE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim lzNewAce As ResourceACLEntry = Nothing
            Dim lzTempProfile As ResourceAccessProfile = CreateTempProfileFromScreenValues(lzNewAce)

            Dim leResult As DialogResult = Form_AccessListEntry.DisplayModal(lzNewAce, lzTempProfile)
            If leResult = DialogResult.OK Then

                CreateALE(lzNewAce, lzTempProfile)

            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Here a duplicate means the same GroupObjectID and UserObjectID pair, not the ToString key
    ''' used in UpdateALE_Click. At the first match CIG061 is shown and nothing is added.
    ''' </summary>
    Private Sub CreateALE(ByRef rzNewALE As ResourceACLEntry, ByVal rzOwningProfile As ResourceAccessProfile)

        ' check for duplicates
        For Each LItem As ListViewItem In lvwAccessList.Items
            Dim lzExistingACE As ResourceACLEntry = LItem.Tag
            If lzExistingACE.GroupObjectID = rzNewALE.GroupObjectID AndAlso _
               lzExistingACE.UserObjectID = rzNewALE.UserObjectID Then
                ' duplicate
                Call Form_ErrorDisplay.Display(CimeraGUIError.CIG061)
                Return
            End If
        Next

        lvwAccessList.AddNewEntry(rzNewALE, rzOwningProfile)

    End Sub

    ''' <summary>
    ''' Removes every selected entry from the list only. Nothing is saved until OK succeeds.
    ''' </summary>
    Private Sub RemoveALE_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If lvwAccessList.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            For Each LItem As ListViewItem In lvwAccessList.SelectedItems
                Dim lzExistingACE As ResourceACLEntry = LItem.Tag

                lvwAccessList.DeleteEntry(lzExistingACE)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Gives the entry dialog the class, mask and default access currently on screen, including
    ''' unsaved edits, with a one-entry ACL. Unlike GetProfileFromScreen, the mask text is not
    ''' trimmed here.
    ''' </summary>
    Private Function CreateTempProfileFromScreenValues(ByVal rzResourceACLEntry As ResourceACLEntry) As ResourceAccessProfile
        Dim lzTempACL As New ResourceACL
        lzTempACL.Add(rzResourceACLEntry)
        Return New ResourceAccessProfile("", cboClass.Value, txtResourceMask.Text, cboDefaultAccess.Value, lzTempACL, 0)
    End Function

    ''' <summary>
    ''' Refreshes the resolved mask after each edit of the mask box. Errors are reported rather than
    ''' raised.
    ''' </summary>
    Private Sub txtResourceMask_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtResourceMask.Leave
        Try
            Call PopulateResolvedResourceMask()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Resolution needs the session cache, and goes through GetProfileFromScreen so it sees the
    ''' same class and trimmed mask that OK would save.
    ''' </summary>
    Private Sub PopulateResolvedResourceMask()
        Dim lzProfile As ResourceAccessProfile = GetProfileFromScreen()
        txtResolvedResourceMask.Text = lzProfile.ProfileNameResolved(gzSession.Cache)
    End Sub

End Class
