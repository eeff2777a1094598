' Shows a modal dialog for creating or editing one access-control entry of a resource access
' profile, built from a group choice, a role/user choice and an access level. DisplayModal creates
' the form and calls Initialise, which fills the combos from the session cache and maps the
' existing entry's IDs onto the option sets; the dialog is shown only if Initialise succeeds. For
' ITEMS profiles the field choices come from the item type's own fields and from parent item types
' reached through valid links; when that item type is not cached, free-text boxes replace the
' field combos. The ValueChanged handlers switch which input is visible, and cmdOK validates the
' selected input, builds a new ResourceACLEntry in mzALE and sets DialogResult to OK, which is the
' only case in which DisplayModal copies the entry back to the caller.
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinEditors

Public Class Form_AccessListEntry

#Region "Private member variables"
    ''' <summary>
    ''' Holds the entry passed in, which is Nothing when a new entry is being created, and after a
    ''' successful OK the newly built entry that DisplayModal hands back.
    ''' </summary>
    Private mzALE As ResourceACLEntry
#End Region 'Private member variables

    ''' <summary>
    ''' rzALE is ByRef, so on OK the caller's variable is replaced by a new object; on Cancel or a
    ''' failed Initialise it keeps its original value.
    ''' </summary>
    Public Shared Function DisplayModal(ByRef rzALE As ResourceACLEntry, ByVal rzOwningProfile As ResourceAccessProfile) As System.Windows.Forms.DialogResult

        Using zfrm As New Form_AccessListEntry
            Dim zRC As Integer = zfrm.Initialise(rzALE, rzOwningProfile)
            ' Initialise returns 0 on success and 8 when it caught an exception and already showed
            ' the error, so this test keeps a half-loaded form from being shown.
            If zRC > 4 Then Return DialogResult.Cancel
            Dim zDR As DialogResult = zfrm.ShowDialog
            ' The result is read after ShowDialog returns and before End Using disposes the form.
            If zDR = DialogResult.OK Then rzALE = zfrm.mzALE
            Return zDR
        End Using

    End Function

    Private Function Initialise(ByRef rzALE As ResourceACLEntry, ByVal rzOwningProfile As ResourceAccessProfile) As Integer

        Try

            LoadLocationAndSize()

            ' The original entry is kept so cmdOK can compare against it and refuse an unchanged
            ' save.
            Me.mzALE = rzALE

            ' Each combo stores the ObjectID as its value and the name as its display text, so
            ' setting Value to an object ID further down selects the matching row.
            cboGroup_Group.Items.Clear()
            cboGroup_Group.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
            For Each zGroup As Common.Group In gzSession.Cache.Groups
                Me.cboGroup_Group.Items.Add(zGroup.ObjectID, zGroup.Name)
            Next
            cboRoleUser_Role.Items.Clear()
            cboRoleUser_Role.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
            For Each zRole As Common.Role In gzSession.Cache.Roles
                Me.cboRoleUser_Role.Items.Add(zRole.ObjectID, zRole.Name)
            Next
            cboRoleUser_User.Items.Clear()
            cboRoleUser_User.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
            For Each zUser As Common.User In gzSession.Cache.Users
                Me.cboRoleUser_User.Items.Add(zUser.ObjectID, zUser.ToString)
            Next

            If rzOwningProfile.Class = ResourceAccessProfile.ProfileClass.ITEMS Then

                Dim zITypeId As String = rzOwningProfile.ITEMSResourceMask.ItemTypeID
                Dim zObjectType As String = rzOwningProfile.ITEMSResourceMask.ObjectType

                cboGroup_Fields.Items.Clear()
                cboGroup_Fields.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
                cboRoleUser_Fields.Items.Clear()
                cboRoleUser_Fields.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending

                If gzSession.Cache.CITypes.Exists(zITypeId) Then

                    ' Removing the text boxes from their group boxes is what cmdOK later detects
                    ' with Controls.Contains to decide which field input is in use.
                    Me.grpGroup.Controls.Remove(txtGroup_Field)
                    Me.grpRoleUser.Controls.Remove(txtRoleUser_Field)

                    Dim zIType As Common.ItemType = gzSession.Cache.CITypes(zITypeId)
                    ' The type's own fields go in without a parent prefix, and version fields are
                    ' added only when the profile's mask covers versions.
                    AddUserFieldsForItemType(zIType, rzOwningProfile.ITEMSResourceMask.MaskCoversVersions, False)

                    ' Add parent item attributes where the itemtype can be a child in a parent-child relationship
                    Dim zReportedTypes As New KeyList
                    ' zReportedTypes records valid links already walked so the While loop ends if
                    ' the chain comes back to one; zReportedLinks records item types whose fields
                    ' were already added so a type reachable through several keys is listed once.
                    Dim zReportedLinks As New KeyList
                    ' Walks upward: find the valid link in which the current type is the child,
                    ' add the fields of every type GetDescendents returns for each parent-side
                    ' type key, then repeat the lookup.
                    Dim zValidLink As Common.ValidLink = gzSession.Cache.ValidLinks.FindOwningParentValidLinkForItemType(zIType.ObjectID, gzSession.Cache)
                    While Not zValidLink Is Nothing AndAlso Not zReportedTypes.Contains(zValidLink.ObjectID)
                        For Each zItemTypeKey As ItemTypeKey In zValidLink.Part1.ValidLinkTypes.GetAllItemTypeKeys
                            Dim zDescendents As KeyList = gzSession.Cache.CITypes.GetDescendents(zItemTypeKey.ItemTypeId)
                            For Each zITypeId In zDescendents
                                ' Add attributes for zITypeId parent item
                                If zReportedLinks.Contains(zITypeId) = False Then
                                    zIType = gzSession.Cache.CITypes(zITypeId)
                                    ' The key's IsVersion flag decides whether version fields are
                                    ' included, and True for the parent flag gives these entries
                                    ' the "Type/Field" ID and "[Parent ...]" label.
                                    AddUserFieldsForItemType(zIType, zItemTypeKey.IsVersion, True)
                                    zReportedLinks.Add(zITypeId)
                                End If
                            Next
                        Next
                        zReportedTypes.Add(zValidLink.ObjectID)
                        ' The next lookup uses zIType, which at this point is the last parent type
                        ' whose fields were added in the loop above, or the starting type if none
                        ' were added.
                        zValidLink = gzSession.Cache.ValidLinks.FindOwningParentValidLinkForItemType(zIType.ObjectID, gzSession.Cache)
                    End While

                Else
                    ' With no cached item type, the combos are taken off the form and the text
                    ' boxes cleared so the user types a field ID by hand.
                    Me.grpGroup.Controls.Remove(Me.cboGroup_Fields)
                    Me.txtGroup_Field.Text = ""
                    Me.grpRoleUser.Controls.Remove(Me.cboRoleUser_Fields)
                    Me.txtRoleUser_Field.Text = ""
                End If
            Else
                ' Drops one option item from each set by position, index 2 from the group set and
                ' index 3 from the role/user set; these indices depend on the designer's item
                ' order.
                Me.optGroup.Items.RemoveAt(2)
                Me.optRoleUser.Items.RemoveAt(3)
            End If

            ' A new entry starts with no group or role/user restriction and the access combo
            ' preset to value 64.
            If mzALE Is Nothing Then
                Me.optGroup.Value = "ANY"
                Me.optRoleUser.Value = "ANY"
                Me.cboAccess.Value = 64
            Else
                If Me.mzALE.GroupObjectID = "" Then
                    Me.optGroup.Value = "ANY"
                Else
                    ' The first three characters of the ID choose the mode, for example an ID
                    ' starting "GRP" selects the group option and the group combo; "FLD" and "TYP"
                    ' both map to field mode, which fills both the combo and the text box because
                    ' only one of them is still on the form. An ID shorter than three characters
                    ' throws and ends in the Catch, returning 8; a prefix matching no case leaves
                    ' the option unset.
                    Select Case Me.mzALE.GroupObjectID.Substring(0, 3)
                        Case "GRP"
                            Me.optGroup.Value = Me.mzALE.GroupObjectID.Substring(0, 3)
                            Me.cboGroup_Group.Value = Me.mzALE.GroupObjectID
                        Case "FLD", "TYP"
                            Me.optGroup.Value = "FLD"
                            Me.cboGroup_Fields.Value = Me.mzALE.GroupObjectID
                            Me.txtGroup_Field.Text = Me.mzALE.GroupObjectID
                    End Select
                End If
                If Me.mzALE.UserObjectID = "" Then
                    Me.optRoleUser.Value = "ANY"
                Else
                    Select Case Me.mzALE.UserObjectID.Substring(0, 3)
                        Case "ROL"
                            Me.optRoleUser.Value = Me.mzALE.UserObjectID.Substring(0, 3)
                            Me.cboRoleUser_Role.Value = Me.mzALE.UserObjectID
                        Case "USR"
                            Me.optRoleUser.Value = Me.mzALE.UserObjectID.Substring(0, 3)
                            Me.cboRoleUser_User.Value = Me.mzALE.UserObjectID
                        Case "FLD", "TYP"
                            Me.optRoleUser.Value = "FLD"
                            Me.cboRoleUser_Fields.Value = Me.mzALE.UserObjectID
                            Me.txtRoleUser_Field.Text = Me.mzALE.UserObjectID
                    End Select
                End If
                ' The enum is turned into an integer because the access combo's values are
                ' integers.
                Me.cboAccess.Value = CType(Me.mzALE.AccessLevel, Integer)
            End If

            Return 0

        Catch ex As Exception
            ' Any failure during loading is reported here, and the 8 makes DisplayModal return
            ' Cancel without showing the form.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG036(ex))
            Return 8
        End Try

    End Function

    ''' <summary>
    ''' Adds every field of type Group, User, LinkTypeGroup or LinkTypeUser; the group combo gets
    ''' all but User fields and the role/user combo all but Group fields, so the two link types go
    ''' to both. The label is the display item's LabelText, falling back to the field name. For
    ''' example, a parent field with ID F1 on a type with ObjectID T1 and name Server, labelled
    ''' Owner, becomes value "T1/F1" with text "[Parent Server] Item: Owner".
    ''' </summary>
    Private Sub AddUserFieldsForItemType(ByVal rzItemType As Common.ItemType, ByVal rblnAddVersionFields As Boolean, ByVal rblnParent As Boolean)
        ' Add selected itemtype details
        Dim zFieldDef As Common.FieldDef
        For Each zFieldDef In rzItemType.CIFields
            Select Case zFieldDef.Type
                Case Common.FieldDef.FieldType.Group, Common.FieldDef.FieldType.User, Common.FieldDef.FieldType.LinkTypeGroup, Common.FieldDef.FieldType.LinkTypeUser

                    Dim zItemName As String = ""
                    If rzItemType.CIDisplayItems.Exists(zFieldDef.ID) Then
                        zItemName = zItemName & rzItemType.CIDisplayItems.Item(zFieldDef.ID).LabelText
                    End If
                    If zItemName = "" Then
                        zItemName = zItemName & zFieldDef.Name
                    End If
                    Dim zFieldId As String = zFieldDef.ID
                    If rblnParent Then
                        zFieldId = rzItemType.ObjectID & "/" & zFieldId
                        zItemName = "[Parent " & rzItemType.Name & "] Item: " & zItemName
                    Else
                        zItemName = "Item: " & zItemName
                    End If
                    If zFieldDef.Type <> Common.FieldDef.FieldType.User Then
                        Me.cboGroup_Fields.Items.Add(zFieldId, zItemName)
                    End If
                    If zFieldDef.Type <> Common.FieldDef.FieldType.Group Then
                        Me.cboRoleUser_Fields.Items.Add(zFieldId, zItemName)
                    End If

            End Select

        Next zFieldDef

        ' Add the version (attribute) fields as applicable
        If rblnAddVersionFields Then
            ' Version fields follow the same rules, read from the version field and display
            ' collections and labelled "Version:" instead of "Item:".
            For Each zFieldDef In rzItemType.CIVFields
                Select Case zFieldDef.Type
                    Case Common.FieldDef.FieldType.Group, Common.FieldDef.FieldType.User, Common.FieldDef.FieldType.LinkTypeGroup, Common.FieldDef.FieldType.LinkTypeUser

                        Dim zItemName As String = ""
                        If rzItemType.CIVDisplayItems.Exists(zFieldDef.ID) Then
                            zItemName = rzItemType.CIVDisplayItems.Item(zFieldDef.ID).LabelText
                        End If
                        If zItemName = "" Then
                            zItemName = zFieldDef.Name
                        End If
                        Dim zFieldId As String = zFieldDef.ID
                        If rblnParent Then
                            zFieldId = rzItemType.ObjectID & "/" & zFieldId
                            zItemName = "[Parent " & rzItemType.Name & "] Version: " & zItemName
                        Else
                            zItemName = "Version: " & zItemName
                        End If
                        If zFieldDef.Type <> Common.FieldDef.FieldType.User Then
                            Me.cboGroup_Fields.Items.Add(zFieldId, zItemName)
                        End If
                        If zFieldDef.Type <> Common.FieldDef.FieldType.Group Then
                            Me.cboRoleUser_Fields.Items.Add(zFieldId, zItemName)
                        End If
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Closing without setting DialogResult means ShowDialog does not return OK, so DisplayModal
    ''' leaves the caller's entry untouched.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Shows only the input for the chosen group mode; in FLD mode both field inputs are made
    ''' visible, but Initialise has already removed one of them from the group box, so only one
    ''' appears. A value matching no case leaves visibility as it was.
    ''' </summary>
    Private Sub optGroup_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optGroup.ValueChanged

        Try
            Select Case CStr(Me.optGroup.Value)
                Case "ANY"
                    Me.cboGroup_Group.Visible = False
                    Me.cboGroup_Fields.Visible = False
                    Me.txtGroup_Field.Visible = False
                Case "GRP"
                    Me.cboGroup_Group.Visible = True
                    Me.cboGroup_Fields.Visible = False
                    Me.txtGroup_Field.Visible = False
                Case "FLD"
                    Me.cboGroup_Group.Visible = False
                    Me.cboGroup_Fields.Visible = True
                    Me.txtGroup_Field.Visible = True
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Same switching for the role/user side, with separate combos for roles and users.
    ''' </summary>
    Private Sub optRoleUser_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRoleUser.ValueChanged

        Try
            Select Case CStr(Me.optRoleUser.Value)
                Case "ANY"
                    Me.cboRoleUser_Role.Visible = False
                    Me.cboRoleUser_User.Visible = False
                    Me.cboRoleUser_Fields.Visible = False
                    Me.txtRoleUser_Field.Visible = False
                Case "ROL"
                    Me.cboRoleUser_Role.Visible = True
                    Me.cboRoleUser_User.Visible = False
                    Me.cboRoleUser_Fields.Visible = False
                    Me.txtRoleUser_Field.Visible = False
                Case "USR"
                    Me.cboRoleUser_Role.Visible = False
                    Me.cboRoleUser_User.Visible = True
                    Me.cboRoleUser_Fields.Visible = False
                    Me.txtRoleUser_Field.Visible = False
                Case "FLD"
                    Me.cboRoleUser_Role.Visible = False
                    Me.cboRoleUser_User.Visible = False
                    Me.cboRoleUser_Fields.Visible = True
                    Me.txtRoleUser_Field.Visible = True
            End Select
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Builds the group and user object IDs from whichever mode each option set holds, with an
    ''' empty string meaning ANY; any failed check shows a message and exits with DialogResult
    ''' unset, so the dialog stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Try
            Dim zGroupObjectId As String = ""
            Dim zUserObjectId As String = ""
            Dim zAccessLevel As Common.ge_AccessLevel

            ' Test 1, group is mandatory
            Dim zTypeId, zFieldId, zErrMsg As String
            Select Case CStr(Me.optGroup.Value)
                Case "ANY"
                    ' Do nothing
                Case "GRP"
                    zGroupObjectId = CStr(Me.cboGroup_Group.Value)
                    If zGroupObjectId = "" Then
                        MsgBox("No Group selected")
                        Exit Sub
                    End If
                Case "FLD"
                    ' Whether the field combo is still in the group box tells which field input
                    ' Initialise left on the form.
                    If Me.grpGroup.Controls.Contains(cboGroup_Fields) Then
                        zGroupObjectId = CStr(Me.cboGroup_Fields.Value)
                        If zGroupObjectId = "" Then
                            MsgBox("No Field selected")
                            Me.cboGroup_Fields.Focus()
                            Exit Sub
                        End If
                    Else
                        ' Typed IDs are trimmed and upper-cased before validation, so the stored
                        ' ID is in that form.
                        zGroupObjectId = Me.txtGroup_Field.Text.Trim.ToUpper
                        If zGroupObjectId = "" Then
                            MsgBox("No Field specified")
                            Me.txtGroup_Field.Focus()
                            Exit Sub
                        Else
                            zTypeId = ""
                            zFieldId = ""
                            ' Splits the text into an item type part and a field part; the type
                            ' part is optional and checked against the cache only when present,
                            ' while the field part must pass FieldDef.ValidateId, which returns an
                            ' empty string when valid.
                            Common.ResourceACLEntry.SeparateTypeAndFieldFromString(zGroupObjectId, zTypeId, zFieldId)
                            If zTypeId <> "" Then
                                If gzSession.Cache.CITypes.Exists(zTypeId) = False Then
                                    MsgBox("Invalid Item Type specified (does not exist)")
                                    Me.txtGroup_Field.Focus()
                                    Exit Sub
                                End If
                            End If
                            zErrMsg = ""
                            zErrMsg = FieldDef.ValidateId(zFieldId)
                            If zErrMsg <> "" Then
                                MsgBox("Invalid Field Id. " & zErrMsg)
                                Me.txtGroup_Field.Focus()
                                Exit Sub
                            End If
                        End If

                    End If
            End Select

            ' Group done, now User/Role
            Select Case CStr(Me.optRoleUser.Value)
                Case "ANY"
                    ' Do nothing
                Case "ROL"
                    zUserObjectId = CStr(Me.cboRoleUser_Role.Value)
                    If zUserObjectId = "" Then
                        MsgBox("No Role selected")
                        Me.cboRoleUser_Role.Focus()
                        Exit Sub
                    End If
                Case "USR"
                    zUserObjectId = CStr(Me.cboRoleUser_User.Value)
                    If zUserObjectId = "" Then
                        MsgBox("No User selected")
                        Me.cboRoleUser_User.Focus()
                        Exit Sub
                    End If
                Case "FLD"
                    ' Same combo-or-text decision as for the group side, applied to the role/user
                    ' group box.
                    If Me.grpRoleUser.Controls.Contains(cboRoleUser_Fields) Then
                        zUserObjectId = CStr(Me.cboRoleUser_Fields.Value)
                        If zUserObjectId = "" Then
                            MsgBox("No Field selected")
                            Me.cboRoleUser_Fields.Focus()
                            Exit Sub
                        End If
                    Else
                        zUserObjectId = Me.txtRoleUser_Field.Text.Trim.ToUpper
                        If zUserObjectId = "" Then
                            MsgBox("No Field specified")
                            Me.txtRoleUser_Field.Focus()
                            Exit Sub
                        Else
                            Dim zITypeId As String = ""
                            Dim zFId As String = ""
                            ' Same split and checks as the group side: an item type, if given,
                            ' must exist in the cache and the field ID must validate.
                            Common.ResourceACLEntry.SeparateTypeAndFieldFromString(zUserObjectId, zITypeId, zFId)
                            If zITypeId <> "" Then
                                If gzSession.Cache.CITypes.Exists(zITypeId) = False Then
                                    MsgBox("Invalid Item Type specified (does not exist)")
                                    Me.txtRoleUser_Field.Focus()
                                    Exit Sub
                                End If
                            End If
                            Dim zErrString As String = ""
                            zErrString = FieldDef.ValidateId(zFId)
                            If zErrString <> "" Then
                                MsgBox("Invalid Field Id. " & zErrString)
                                Me.txtRoleUser_Field.Focus()
                                Exit Sub
                            End If
                        End If

                    End If
            End Select

            ' The combo's integer value is cast back to the access level enum.
            zAccessLevel = CType(CInt(Me.cboAccess.Value), Common.ge_AccessLevel)

            If Not Me.mzALE Is Nothing Then
                ' When editing, saving identical group, user and access values is refused and the
                ' dialog stays open.
                If zGroupObjectId = mzALE.GroupObjectID AndAlso zUserObjectId = mzALE.UserObjectID AndAlso zAccessLevel = mzALE.AccessLevel Then
                    MsgBox("No changes made!")
                    Exit Sub
                End If
            End If

            ' A new entry object is always built, so the instance the caller passed in is never
            ' modified, only replaced on OK.
            Me.mzALE = New ResourceACLEntry(zGroupObjectId, zUserObjectId, zAccessLevel)

            ' Setting DialogResult on a modal form closes it and makes ShowDialog return OK.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

End Class
