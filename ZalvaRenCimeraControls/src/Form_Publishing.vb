Option Strict On
Option Explicit On
Imports ZalvaRen.Cimera.Common

Public Class Form_Publishing

  Private Enum Mode
    DisplayPublishSettings = 0
    EditPublishSettings = 1
    SaveAs = 2
    Save = 3
  End Enum

  Private mzPublishableItem As PublishableItem
  Private meMode As Mode

  'This is a collection of the groups that this user can publish items to.
  Private mzGroupsICanPublishTo As GroupCollection

#Region " Public Shared Methods and Display logic "

  'This version displays an element's publishing details.
  'It allows the user to modify these details if not rblnReadOnly.
  Public Shared Function DisplayPublishingDetails(ByRef rzPublishingOptions As PublishingOptions, ByVal rblnReadOnly As Boolean) As DialogResult
    Using lzForm As Form_Publishing = New Form_Publishing
    If rblnReadOnly Then
      lzForm.Initialise(rzPublishingOptions, Mode.DisplayPublishSettings)
    Else
      lzForm.Initialise(rzPublishingOptions, Mode.EditPublishSettings)
    End If
    Dim leResult As DialogResult = lzForm.ShowDialog
    If leResult <> DialogResult.OK Then Return leResult
    rzPublishingOptions = lzForm.GetPublishingOptionsFromForm
    Return leResult
    End Using
  End Function

  'This version provides for the elements details to be changed before being published.
  Public Shared Function SaveAs(ByRef rzPublishableItem As PublishableItem) As DialogResult
    Using lzForm As Form_Publishing = New Form_Publishing
    lzForm.Initialise(rzPublishableItem, Mode.SaveAs)
    Dim leResult As DialogResult = lzForm.ShowDialog
    If leResult <> DialogResult.OK Then Return leResult
    rzPublishableItem = lzForm.mzPublishableItem
    Return leResult
    End Using
  End Function

  'This version allows the the item to be saved to the server after pre-saving checks.
  Public Shared Function Save(ByRef rzPublishableItem As PublishableItem) As DialogResult

    'Check whether save can be completed without further action.
    Dim lzErrorInfo As ErrorInfo = New ErrorInfo
    Dim lnResult As Integer = gzSession.UpdatePublishableItem(rzPublishableItem, Nothing, lzErrorInfo)

    ' Any positive result shows the errors, but only results above 4 open the dialog. Results 1 to
    ' 4 fall through and return OK as if saved.
    If lnResult > 0 Then
      Form_ErrorDisplay.Display(lzErrorInfo)
    End If

    'Check whether we have information so save the item.
    If lnResult > 4 Then

      'OK we have some info or something more seriouls, so get more information.
      Using lzForm As Form_Publishing = New Form_Publishing
      ' When the last error has this message ID, the dialog opens in SaveAs mode, so its button
      ' creates a new item instead of updating this one.
      If lzErrorInfo.Errors.GetLastError.MessageID = "CIS003E" Then
        lzForm.Initialise(rzPublishableItem, Mode.SaveAs)
      Else
        lzForm.Initialise(rzPublishableItem, Mode.Save)
      End If
      Dim leResult As DialogResult = lzForm.ShowDialog
      If leResult <> DialogResult.OK Then Return leResult

      'Continue to try to save the forms data i.e. changes made to the form ayay from the canvas.
      rzPublishableItem = lzForm.mzPublishableItem
      Return leResult
      End Using
    End If

    'Item has been saved, and no changes have been made due to errors etc.
    Return DialogResult.OK
  End Function

#End Region

#Region " Initialisation "

  Private Sub Initialise()
    LoadLocationAndSize()
    ' This clears the placeholder text the designer puts in these editors.
    Me.txtName.Text = ""
    Me.txtDescription.Text = ""

    Select Case Me.meMode
      Case Mode.DisplayPublishSettings
        Me.Text = "Display Publishing Settings"
        ' With no Save button, only Cancel can close the dialog, and its DialogResult is Cancel.
        ' The caller then leaves the options unchanged.
        Me.pnlButtons.Controls.Remove(Me.cmdSave)
        Me.cmdCancel.Text = "&Close"

      Case Mode.EditPublishSettings
        Me.Text = "Edit Publishing Settings"
        Me.cmdSave.Text = "&OK"
        Me.txtName.Select()

      Case Mode.Save
        Me.Text = "Save"
        Me.cmdSave.Text = "&Update"
        Me.txtName.Select()

      Case Mode.SaveAs
        Me.Text = "Save As"
        Me.cmdSave.Text = "Cre&ate"
        Me.txtName.Select()

    End Select

    Me.optType.CheckedIndex = 0
    Call SetPrivate()

    'Get the list of groups that this user can pubish to.
    Me.mzGroupsICanPublishTo = gzSession.GetGroupsICanPublishTo

    'Get shortcut categories available (should be include those from elements in the publish object tree)
    Me.cboCategory.Items.Clear()
    ' This clears the designer's "cboCategory" placeholder text.
    Me.cboCategory.Text = ""
    For Each lstrCategory As String In gzMainForm.ShortcutBar.GetListOfShortcutGroupNames
      Me.cboCategory.Items.Add(lstrCategory)
    Next

  End Sub

  Private Sub Initialise(ByVal rzPublishingOptions As PublishingOptions, ByVal reMode As Mode)
    Me.meMode = reMode
    ' This must run first, because it loads mzGroupsICanPublishTo, which the Count checks below
    ' depend on.
    Me.Initialise()

    ' When no options are given in display mode, only the basic setup runs and both owner combos
    ' stay empty.
    If Not rzPublishingOptions Is Nothing Then
      Me.txtName.Text = rzPublishingOptions.Name
      Me.txtDescription.Text = rzPublishingOptions.Description
      Me.cboCategory.Text = rzPublishingOptions.ShortcutCategory

      Select Case Me.meMode
        Case Mode.DisplayPublishSettings
          'Disable all controls.
          Me.txtName.ReadOnly = True
          Me.txtDescription.ReadOnly = True
          Me.cboCategory.ReadOnly = True
          If rzPublishingOptions.IsPrivate Then
            'Private.
            Me.optType.CheckedIndex = 0
            Call SetPrivate()
            Me.cboOwnerUser.Items.Clear()
            ' In display mode each combo holds only the current owner, looked up in the session
            ' cache.
            Dim lzUser As User = gzSession.Cache.Users(rzPublishingOptions.Owner)
            Me.cboOwnerUser.SelectedItem = Me.cboOwnerUser.Items.Add(lzUser.ObjectID, lzUser.FullName)
          Else
            'Public.
            Me.optType.CheckedIndex = 1
            Call SetPublic()
            Me.cboOwnerGroup.Items.Clear()
            Dim lzGroup As Group = gzSession.Cache.Groups(rzPublishingOptions.Owner)
            Me.cboOwnerGroup.SelectedItem = Me.cboOwnerGroup.Items.Add(lzGroup.ObjectID, lzGroup.Name)
            'Select the groups the publish object is restricted to.
            Dim lzGroup2 As Group
            For Each lstrPermittedGroupObjId As String In rzPublishingOptions.PermittedGroups
              lzGroup2 = gzSession.Cache.Groups(lstrPermittedGroupObjId)
              'If the group is not listed. i.e. the user is not in this group add it to the list.
              If Not Me.lstPermittedGroups.Items.Contains(lzGroup2) Then
                Me.lstPermittedGroups.SetItemChecked(Me.lstPermittedGroups.Items.Add(lzGroup2), True)
              End If
              Me.lstPermittedGroups.SetItemChecked(Me.lstPermittedGroups.Items.IndexOf(lzGroup2), True)
            Next
          End If
          'Disable controls for option selection.
          Me.optType.ReadOnly = True
          Me.cboOwnerUser.ReadOnly = True
          Me.cboOwnerGroup.ReadOnly = True
          Me.lstPermittedGroups.Enabled = False
          ' The background matches the panel, so the disabled list reads as display-only.
          Me.lstPermittedGroups.BackColor = Me.pnlPublicOptions.BackColor

        Case Else

          'Load the user owner combobox even if private is NOT set as an option.
          Me.BuildUserOwnerCombo()

          'Prepare the group owner combo box, and listbox of permitted groups.
          If Me.mzGroupsICanPublishTo.Count > 0 Then
            Me.BuildGroupOwnerComboAndPermittedGroupsList()
          End If

          If rzPublishingOptions.IsPrivate Then
            'Now select the element owner.
            Me.SetOwnerUserAsSelected(rzPublishingOptions.Owner)

            'Private.
            Me.optType.CheckedIndex = 0
            Call SetPrivate()
          Else
            'Now select the element onwer.
            Me.SetOwnerGroupAsSelected(rzPublishingOptions.Owner)

            'Get the groups that the element is restricted to.
            Me.LoadCurrentPermittedGroups(rzPublishingOptions.PermittedGroups)

            'Public.
            Me.optType.CheckedIndex = 1
            Call SetPublic()
          End If

          ' With no groups to publish to, the item is forced to Private after its owner is
          ' selected, even if it was public.
          If Me.mzGroupsICanPublishTo.Count = 0 Then
            Me.optType.CheckedIndex = 0
            Call SetPrivate()
            Me.optType.Items.Remove(1)
          End If
      End Select

    ElseIf Me.meMode <> Mode.DisplayPublishSettings Then
      Me.BuildUserOwnerCombo()
      If Me.mzGroupsICanPublishTo.Count > 0 Then
        Me.BuildGroupOwnerComboAndPermittedGroupsList()
      Else
        Me.optType.Items.Remove(1)
      End If
    End If

  End Sub

  Private Sub Initialise(ByVal rzPublishableItem As PublishableItem, ByVal reMode As Mode)
    Me.mzPublishableItem = rzPublishableItem
    Me.Initialise(rzPublishableItem.PublishingOptions, reMode)
  End Sub

  Private Sub BuildUserOwnerCombo()
    Me.cboOwnerUser.Items.Clear()

    ' Administrators may choose any enabled user and start with themselves selected. Everyone else
    ' sees only themselves, and the combo is read-only.
    If gzSession.User.IsAdministrator Then

      'Here we load up all users in the users combo.
      For Each lzUser As User In gzSession.Cache.Users
        If lzUser.IsEnabled Then
          Dim lzListItem As Infragistics.Win.ValueListItem = Me.cboOwnerUser.Items.Add(lzUser.ObjectID, lzUser.FullName)
          If lzUser.ObjectID = gzSession.User.ObjectID Then
            Me.cboOwnerUser.SelectedItem = lzListItem
          End If
        End If
      Next
    Else

      'Here load user into user combo.
      Me.cboOwnerUser.SelectedItem = Me.cboOwnerUser.Items.Add(gzSession.User.ObjectID, gzSession.User.FullName)
      Me.cboOwnerUser.ReadOnly = True
    End If
  End Sub

  Private Sub SetOwnerUserAsSelected(ByVal rstrUserObjId As String)

    'Check if owner is already listed.
    For Each lzItem As Infragistics.Win.ValueListItem In Me.cboOwnerUser.Items
      If CType(lzItem.DataValue, String) = rstrUserObjId Then
        Me.cboOwnerUser.SelectedItem = lzItem
        Exit Sub
      End If
    Next

    'Owner is not currently listed, because user is not an administrator.
    ' Save As makes a new item, which stays with the user: he may not publish for another owner.
    If Me.meMode = Mode.SaveAs Then Exit Sub
    Dim lzOwnerListItem As Infragistics.Win.ValueListItem = Me.cboOwnerUser.Items.Add(rstrUserObjId, gzSession.Cache.Users(rstrUserObjId).FullName)

    Me.cboOwnerUser.SelectedItem = lzOwnerListItem
  End Sub

  Private Sub BuildGroupOwnerComboAndPermittedGroupsList()
    Me.cboOwnerGroup.Items.Clear()
    Me.lstPermittedGroups.Items.Clear()

    'Here the user is an owner of one or more groups.
    For Each lzGroup As Group In Me.mzGroupsICanPublishTo
      Me.cboOwnerGroup.Items.Add(lzGroup.ObjectID, lzGroup.Name)
      Me.lstPermittedGroups.Items.Add(lzGroup, False)
    Next

    'Select the first group.
    If Me.cboOwnerGroup.Items.Count > 0 Then
      Me.cboOwnerGroup.SelectedIndex = 0
    End If
  End Sub

  ''' <summary>
  ''' An owning group that is not listed is not added. The first group chosen by
  ''' BuildGroupOwnerComboAndPermittedGroupsList stays selected.
  ''' </summary>
  Private Sub SetOwnerGroupAsSelected(ByVal rstrGroupObjId As String)
    'Check for owner already listed.
    For Each lzOwnerItem As Infragistics.Win.ValueListItem In Me.cboOwnerGroup.Items
      If CType(lzOwnerItem.DataValue, String) = rstrGroupObjId Then
        Me.cboOwnerGroup.SelectedItem = lzOwnerItem
        Exit Sub
      End If
    Next
  End Sub

  Private Sub LoadCurrentPermittedGroups(ByVal rzPermittedGroups As Strings)
    'Select the groups the publish object is restricted to.
    For Each lstrPermittedGroupObjId As String In rzPermittedGroups
      Dim lzGroup2 As Group = gzSession.Cache.Groups(lstrPermittedGroupObjId)
      'If the group is listed select it.
      If Me.lstPermittedGroups.Items.Contains(lzGroup2) Then
        Me.lstPermittedGroups.SetItemChecked(Me.lstPermittedGroups.Items.IndexOf(lzGroup2), True)
      ElseIf Me.meMode <> Mode.SaveAs Then
        'Add selected group and select it.
        Me.lstPermittedGroups.SetItemChecked(Me.lstPermittedGroups.Items.Add(lzGroup2), True)
      End If
    Next
  End Sub

#End Region

  Private Function GetPublishingOptionsFromForm() As PublishingOptions
    Dim lzPublishingOptions As PublishingOptions
    ' Index 1 is Public. The owner is then a group ID, whereas Private uses a user ID and passes
    ' Nothing for permitted groups.
    If Me.optType.CheckedIndex = 1 Then
      Dim lstrOwnerGroupObjId As String = DirectCast(Me.cboOwnerGroup.SelectedItem.DataValue, String)
      Dim lzPermittedGroups As KeyList = New KeyList
      For Each lzGroup As Group In Me.lstPermittedGroups.CheckedItems
        lzPermittedGroups.Add(lzGroup.ObjectID)
      Next
      ' Only the name is trimmed. Category and description are saved as typed.
      lzPublishingOptions = New PublishingOptions(Me.txtName.Text.Trim, Me.cboCategory.Text, Me.txtDescription.Text, lstrOwnerGroupObjId, lzPermittedGroups)
    Else
      Dim lstrOwnerUserObjId As String = DirectCast(Me.cboOwnerUser.SelectedItem.DataValue, String)
      lzPublishingOptions = New PublishingOptions(Me.txtName.Text.Trim, Me.cboCategory.Text, Me.txtDescription.Text, lstrOwnerUserObjId, Nothing)
    End If
    Return lzPublishingOptions
  End Function

  Private Sub optType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optType.ValueChanged
    Try

      If CStr(Me.optType.CheckedItem.DataValue) = "PRIVATE" Then
        Call Me.SetPrivate()
      Else
        Call Me.SetPublic()
      End If

    Catch lzException As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
    End Try
  End Sub

  Private Sub SetPrivate()
    Me.SuspendLayout()
    Me.Controls.Remove(Me.pnlPrivateOptions)
    Me.Controls.Remove(Me.pnlPublicOptions)
    Me.Controls.Add(Me.pnlPrivateOptions)
    ' Docked controls are laid out from the back of the z-order forward. Re-adding puts the panel
    ' at the back, where it would dock above pnlBasicDetail, so it is brought to the front to
    ' stack below it.
    Me.pnlPrivateOptions.BringToFront()
    ' The height is fitted to the visible panels, e.g. 115 + 30 + 40 = 185 for private, against
    ' 115 + 113 + 40 = 268 for public.
    Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Me.pnlBasicDetail.Height + Me.pnlPrivateOptions.Height + Me.pnlButtons.Height)
    Me.ResumeLayout()
  End Sub

  Private Sub SetPublic()
    Me.SuspendLayout()
    Me.Controls.Remove(Me.pnlPrivateOptions)
    Me.Controls.Remove(Me.pnlPublicOptions)
    Me.Controls.Add(Me.pnlPublicOptions)
    Me.pnlPublicOptions.BringToFront()
    Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Me.pnlBasicDetail.Height + Me.pnlPublicOptions.Height + Me.pnlButtons.Height)
    Me.ResumeLayout()
  End Sub

  Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
    Try

      ' Edit mode never calls the server. The caller reads the form's values through
      ' GetPublishingOptionsFromForm once the dialog returns OK.
      If meMode = Mode.EditPublishSettings Then
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Exit Sub
      End If

      ' The options are assigned to the item before the server call, so the item already holds
      ' them when Create or Update runs.
      Me.mzPublishableItem.PublishingOptions = Me.GetPublishingOptionsFromForm

      Dim lnResult As Integer
      Dim lzErrorInfo As ErrorInfo = New ErrorInfo
      If meMode = Mode.Save Then
        lnResult = gzSession.UpdatePublishableItem(Me.mzPublishableItem, Nothing, lzErrorInfo)
      Else
        lnResult = gzSession.CreatePublishableItem(Me.mzPublishableItem, Nothing, lzErrorInfo)
      End If

      If lnResult > 0 Then
        Form_ErrorDisplay.Display(lzErrorInfo)
      End If

      ' Above 4 the dialog stays open so the user can correct the details and retry. Results 1 to
      ' 4 show their errors but still close with OK.
      If lnResult > 4 Then
        Exit Sub
      End If

      Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Catch lzException As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
    End Try

  End Sub

End Class
