Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits one form section of an item type, version or link layout: a new local section, or an
''' override of an inherited one whose settings may each be left to inherit ("#I").
''' </summary>
Public Class Form_Admin_FormSection
    Inherits CimeraForm

    ''' <summary>
    ''' Set once by Initialise: eDisplay makes the screen read-only, eAdd lets an ID be chosen or
    ''' typed, and eUpdate edits an existing section whose ID is fixed.
    ''' </summary>
    Private meMode As Mode
    ''' <summary>
    ''' True when the section overrides an inherited one. It shows lblInherit, limits cboID to
    ''' inherited IDs not yet overridden when adding, skips the duplicate-ID check and lets "#I"
    ''' stand in the name and the three expression boxes.
    ''' </summary>
    Private mblnOverride As Boolean
    Private mzFormSectionsInherited As FormSectionCollection
    Private mzFormSectionsLocal As FormSectionCollection
    ''' <summary>
    ''' IDs already taken across the cache. ValidateScreen checks them only when a new local section
    ''' is added.
    ''' </summary>
    Private mzAllSectionIDs As KeyList
    Private mzOriginal As FormSection
    ''' <summary>
    ''' The fields that expressions are validated against. When it is Nothing, ValidateScreen skips
    ''' expression validation entirely.
    ''' </summary>
    Private mzHostFieldDefs As FieldDefCollection

    Public Enum Mode
        eDisplay
        eAdd
        eUpdate
    End Enum

    ''' <summary>
    ''' reNewSection says whether an added section overrides an inherited one (Inherited) or is new
    ''' (Local). rzAllSectionIDs are the section IDs already used across the cache, which a new
    ''' section may not take. On OK rzNew holds the section from the screen.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reMode As Mode,
                                        ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink,
                                        ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal,
                                        ByVal reNewSection As CimeraCommonFunctions.eInheritedOrLocal,
                                        ByVal rstrHostObjectID As String,
                                        ByVal rzFormSectionsInherited As FormSectionCollection,
                                        ByVal rzFormSectionsLocal As FormSectionCollection,
                                        ByVal rzAllSectionIDs As KeyList,
                                        ByVal rzOriginal As FormSection,
                                        ByRef rzNew As FormSection) As DialogResult
        ' GetSectionFromScreen runs inside the Using block, while the form's controls still hold
        ' their values. The form is disposed only after that.
        Using lFrm As New Form_Admin_FormSection
            lFrm.Initialise(reMode, reItemVersionLink, reInheritedOrLocal, reNewSection, rstrHostObjectID,
                            rzFormSectionsInherited, rzFormSectionsLocal, rzAllSectionIDs, rzOriginal)
            Dim lzDR As DialogResult = lFrm.ShowDialog()
            ' On Cancel or Close, rzNew is not assigned, so the caller keeps whatever it passed
            ' in.
            If lzDR = DialogResult.OK Then rzNew = lFrm.GetSectionFromScreen()
            Return lzDR
        End Using
    End Function

    Private Sub Initialise(ByVal reMode As Mode, ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink,
                           ByVal reInheritedOrLocal As CimeraCommonFunctions.eInheritedOrLocal, ByVal reNewSection As CimeraCommonFunctions.eInheritedOrLocal,
                           ByVal rstrHostObjectID As String, ByVal rzFormSectionsInherited As FormSectionCollection,
                           ByVal rzFormSectionsLocal As FormSectionCollection, ByVal rzAllSectionIDs As KeyList, ByVal rzOriginal As FormSection)
        LoadLocationAndSize()
        meMode = reMode
        mzOriginal = rzOriginal
        ' Nothing collections are replaced with empty ones so later Exists and Contains calls need
        ' no null checks.
        mzFormSectionsInherited = If(rzFormSectionsInherited, New FormSectionCollection)
        mzFormSectionsLocal = If(rzFormSectionsLocal, New FormSectionCollection)
        mzAllSectionIDs = If(rzAllSectionIDs, New KeyList)
        mzHostFieldDefs = GetHostFieldDefs(reItemVersionLink, rstrHostObjectID)

        ' The combos must be filled before ShowSection runs. Setting SelectedItem to a value
        ' absent from Items leaves the selection unchanged, and GetSectionFromScreen casts
        ' SelectedItem straight back to the enum.
        For Each leValue As FormDisplayItem.InheritableBoolean In [Enum].GetValues(GetType(FormDisplayItem.InheritableBoolean))
            cboShowExpanded.Items.Add(leValue)
            cboHideFromLists.Items.Add(leValue)
        Next
        For Each leValue As PreferredPositionEnum In [Enum].GetValues(GetType(PreferredPositionEnum))
            cboPreferredPosition.Items.Add(leValue)
        Next
        For Each leValue As PositionNegotiationEnum In [Enum].GetValues(GetType(PositionNegotiationEnum))
            cboPositionNegotiation.Items.Add(leValue)
        Next

        ' An existing section overrides when its ID is inherited; an added one as the caller says.
        If rzOriginal Is Nothing Then
            ' With no original, the caller decides. Inherited means the new section overrides an
            ' inherited one; Local means it is a brand-new section.
            mblnOverride = (reNewSection = CimeraCommonFunctions.eInheritedOrLocal.Inherited)
        Else
            ' An existing section is an override only when its ID is also in the inherited
            ' collection and it is being edited at the local level. For example, section S1
            ' present in both collections and opened as Local counts as an override, but the same
            ' S1 opened as Inherited does not.
            mblnOverride = mzFormSectionsInherited.Exists(rzOriginal.ID) AndAlso reInheritedOrLocal = CimeraCommonFunctions.eInheritedOrLocal.Local
        End If

        cboID.Items.Clear()
        If meMode = Mode.eAdd AndAlso mblnOverride Then
            ' Only inherited sections not yet overridden may be chosen.
            cboID.DropDownStyle = ComboBoxStyle.DropDownList
            For Each lzSection As FormSection In mzFormSectionsInherited
                If Not mzFormSectionsLocal.Exists(lzSection.ID) Then cboID.Items.Add(lzSection.ID)
            Next
            ' Setting SelectedIndex raises cboID_SelectedIndexChanged, which already shows the
            ' skeleton because meMode and mblnOverride are set by now. If every inherited section
            ' is already overridden, nothing is selected and SelectedItem is Nothing when the
            ' skeleton is built.
            If cboID.Items.Count > 0 Then cboID.SelectedIndex = 0
            ShowSection(FormSection.NewOverrideSkeleton(CStr(cboID.SelectedItem)))
        ElseIf meMode = Mode.eAdd Then
            ' A new local section starts with an empty ID and name, which ValidateScreen will not
            ' accept until both are filled in.
            ShowSection(New FormSection("", ""))
        Else
            ShowSection(rzOriginal)
        End If
        ' Only Add may choose the ID. Update and Display keep the original ID, so no rename check
        ' is needed.
        cboID.Enabled = (meMode = Mode.eAdd)

        ' Gives titles such as "Update Form Section S1 (Item T1)", where the enum's name is
        ' followed by the host ID.
        Dim lstrWhere As String = reItemVersionLink.ToString & " " & rstrHostObjectID
        Select Case meMode
            Case Mode.eAdd
                Me.Text = If(mblnOverride, "Override Inherited Form Section (", "Create Form Section (") & lstrWhere & ")"
            Case Mode.eUpdate
                ' Update and Display both read rzOriginal.ID here and pass rzOriginal to
                ' ShowSection, so the caller must supply an original in these modes.
                Me.Text = "Update Form Section " & rzOriginal.ID & " (" & lstrWhere & ")"
            Case Mode.eDisplay
                Me.Text = "Display Form Section " & rzOriginal.ID & " (" & lstrWhere & ")"
                For Each lzControl As Control In Me.Controls
                    If TypeOf lzControl Is TextBox Then CType(lzControl, TextBox).ReadOnly = True
                    If TypeOf lzControl Is ComboBox Then lzControl.Enabled = False
                Next
                ' Display mode offers no way to save: OK is hidden and Cancel becomes Close.
                cmdOK.Visible = False
                cmdCancel.Text = "&Close"
        End Select
        lblInherit.Visible = mblnOverride
    End Sub

    ''' <summary>
    ''' The fields the section's expressions may name: those of the item type (item or version
    ''' fields) or of the link the layout belongs to; Nothing for a host not yet in the cache.
    ''' </summary>
    Friend Shared Function GetHostFieldDefs(ByVal reItemVersionLink As CimeraCommonFunctions.eItemVersionLink, ByVal rstrHostObjectID As String) As FieldDefCollection
        ' Returns Nothing for a Nothing host ID, a host missing from the cache, or an unmatched
        ' enum value. Each of these turns off expression validation.
        If rstrHostObjectID Is Nothing Then Return Nothing
        Select Case reItemVersionLink
            Case CimeraCommonFunctions.eItemVersionLink.Item
                If gzSession.Cache.CITypes.Exists(rstrHostObjectID) Then Return gzSession.Cache.CITypes(rstrHostObjectID).CIFields
            Case CimeraCommonFunctions.eItemVersionLink.Version
                If gzSession.Cache.CITypes.Exists(rstrHostObjectID) Then Return gzSession.Cache.CITypes(rstrHostObjectID).CIVFields
            Case CimeraCommonFunctions.eItemVersionLink.Link
                If gzSession.Cache.Links.Exists(rstrHostObjectID) Then Return gzSession.Cache.Links.GetInheritedLink(rstrHostObjectID).Fields
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes each attribute to its own control. GetSectionFromScreen reads them back in the same
    ''' order, so a new attribute needs a line in both and a constructor argument.
    ''' </summary>
    Private Sub ShowSection(ByVal rzSection As FormSection)
        cboID.Text = rzSection.ID
        txtName.Text = rzSection.Name
        txtDescription.Text = rzSection.Description
        cboShowExpanded.SelectedItem = rzSection.ShowExpanded
        cboPreferredPosition.SelectedItem = rzSection.PreferredPosition
        cboPositionNegotiation.SelectedItem = rzSection.PositionNegotiation
        txtReadOnly.Text = rzSection.ReadOnlyExpressionString
        txtMandatory.Text = rzSection.MandatoryExpressionString
        cboHideFromLists.SelectedItem = rzSection.HideFromLists
        txtHideFromDisplay.Text = rzSection.HideFromDisplayItemExpressionString
        txtComments.Text = rzSection.Comments
    End Sub

    Private Sub cboID_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboID.SelectedIndexChanged
        ' Each new choice of inherited ID replaces the screen with a fresh skeleton, so anything
        ' typed before changing the choice is lost.
        If meMode = Mode.eAdd AndAlso mblnOverride AndAlso cboID.SelectedItem IsNot Nothing Then
            ShowSection(FormSection.NewOverrideSkeleton(CStr(cboID.SelectedItem)))
        End If
    End Sub

    Private Function GetSectionFromScreen() As FormSection
        ' Every text is trimmed here, as ValidateScreen also trims. A name of " #I " is therefore
        ' both accepted as inherit and saved as "#I".
        Return New FormSection(cboID.Text.Trim, txtName.Text.Trim, txtDescription.Text.Trim,
                               CType(cboShowExpanded.SelectedItem, FormDisplayItem.InheritableBoolean),
                               CType(cboPreferredPosition.SelectedItem, PreferredPositionEnum),
                               CType(cboPositionNegotiation.SelectedItem, PositionNegotiationEnum),
                               txtReadOnly.Text.Trim, txtMandatory.Text.Trim,
                               CType(cboHideFromLists.SelectedItem, FormDisplayItem.InheritableBoolean),
                               txtHideFromDisplay.Text.Trim, txtComments.Text.Trim)
    End Function

    ''' <summary>
    ''' Shows the first problem and returns False. "#I" (inherit) is allowed only in an override.
    ''' </summary>
    Private Function ValidateScreen() As Boolean
        ErrorProvider1.Clear()
        Dim lstrID As String = cboID.Text.Trim
        ' An ID such as "Sec 1" or "A,B" is rejected, as is a blank one.
        If lstrID = "" OrElse lstrID.Contains(" ") OrElse lstrID.Contains(",") Then
            ErrorProvider1.SetError(cboID, "An ID is required, without spaces or commas.")
            Return False
        End If
        ' Only a new local section is checked for duplicates. An override deliberately reuses an
        ' inherited ID, and Update cannot change the ID at all.
        If meMode = Mode.eAdd AndAlso Not mblnOverride AndAlso (mzAllSectionIDs.Contains(lstrID) OrElse mzFormSectionsLocal.Exists(lstrID) OrElse mzFormSectionsInherited.Exists(lstrID)) Then
            ErrorProvider1.SetError(cboID, "The ID is already used by another section.")
            Return False
        End If
        ' In an override the name "#I" bypasses ValidateName. Any other name is rejected when
        ' ValidateName returns a non-empty message.
        If Not (mblnOverride AndAlso txtName.Text.Trim = FieldRule.INHERIT) Then
            Dim lstrMsg As String = CacheObject.ValidateName(txtName.Text.Trim)
            If lstrMsg <> "" Then
                ErrorProvider1.SetError(txtName, lstrMsg)
                Return False
            End If
        End If
        ' One evaluator serves all three expression boxes and is disposed once they are checked.
        ' The loop stops at the first box that fails.
        Using lzEvaluator As New ExpressionEvaluator(gzSession.CimeraDb.WorkingCalendar, gzSession.User)
            For Each lzBox As TextBox In New TextBox() {txtReadOnly, txtMandatory, txtHideFromDisplay}
                Dim lstrExpression As String = lzBox.Text.Trim
                ' "#I" in a local, non-override section is rejected even when the host's fields
                ' are unknown.
                If lstrExpression = FieldRule.INHERIT Then
                    If Not mblnOverride Then
                        ErrorProvider1.SetError(lzBox, "Only an override may inherit.")
                        Return False
                    End If
                ElseIf lstrExpression <> "" AndAlso mzHostFieldDefs IsNot Nothing Then
                    ' Expressions of a host not yet saved are checked when the host is saved.
                    Dim lstrMsg As String = lzEvaluator.Validate(lstrExpression, mzHostFieldDefs)
                    If lstrMsg <> "" Then
                        ErrorProvider1.SetError(lzBox, lstrMsg)
                        Return False
                    End If
                End If
            Next
        End Using
        Return True
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' DialogResult is set only when validation passes, so the dialog stays open on error.
        ' Setting it closes the modal form and returns OK to DisplayModal.
        RunShowingError(Sub() If ValidateScreen() Then Me.DialogResult = DialogResult.OK)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        ' Closing a modal dialog this way returns Cancel to DisplayModal, which then leaves rzNew
        ' unchanged.
        RunShowingError(AddressOf Me.Close)
    End Sub

End Class
