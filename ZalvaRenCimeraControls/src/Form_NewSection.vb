' Shows a modal dialog that collects a name and an optional id for a new form section, checks
' both, and hands back a new FormSection. DisplayModal creates the form, calls Initialise and then
' shows it. Initialise stores the existing sections that every later check reads. cmdCreate_Click
' validates the name, then either turns a typed suffix into a "TAB:" id or asks the session for
' the next free number. It sets DialogResult to OK only when every check passes, and DisplayModal
' copies the new section out only in that case.
Imports ZalvaRen.Cimera.Common

Public Class Form_NewSection

    ''' <summary>
    ''' Assigned in Initialise before the dialog is shown; cmdCreate_Click and IsSectionIdInUse both
    ''' read it while the form is open.
    ''' </summary>
    Private mExistingSections As FormSectionCollection
    ''' <summary>
    ''' Stays Nothing until Create succeeds, and DisplayModal reads it only after an OK result.
    ''' </summary>
    Private mNewSection As FormSection

    Shared Function DisplayModal(ByVal rExistingSections As FormSectionCollection, _
                                 ByRef rNewSection As FormSection) As DialogResult
        '----------------------------------------------
        'Display the form modally
        '----------------------------------------------

        Using dlg As New Form_NewSection

            ' Must run before ShowDialog so that the existing sections are in place for the checks
            ' in cmdCreate_Click.
            dlg.Initialise(rExistingSections)
            Dim xDlgResult As DialogResult = dlg.ShowDialog()

            ' On Cancel or close, rNewSection keeps whatever value the caller passed in.
            If xDlgResult = Windows.Forms.DialogResult.OK Then
                rNewSection = dlg.mNewSection
            End If

            DisplayModal = xDlgResult

        End Using 'dlg

    End Function

    Private Sub Initialise(ByVal rExistingSections As FormSectionCollection)
        '-------------------------------------------------------------------
        'Initialise display prior to use
        '-------------------------------------------------------------------
        'Form position/size
        LoadLocation()

        'Init new sections
        mExistingSections = rExistingSections

        txtSectionName.Text = ""
        txtSectionName.MaxLength = 50

        txtObjectId.Text = ""
        ' Only admin or system users see the id box, so other users always leave it empty and get
        ' a generated id.
        If gzSession.User.IsAdminUser = False AndAlso gzSession.User.IsSystemUser = False Then
            lblObjectId.Visible = False
            lblObjectIdPrefix.Visible = False
            txtObjectId.Visible = False
        End If

        ' The visible prefix is the same text that BuildSectionId and GetNextAvailableSectionId
        ' put in front of the id.
        lblObjectIdPrefix.Text = "TAB:"

    End Sub

    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        '----------------------------------------------------------
        'The create button has been clicked
        '----------------------------------------------------------
        Try

            'Make sure everything is set
            Dim xName As String = txtSectionName.Text.Trim
            Dim xErrorMsg As String = FormSection.ValidateName(xName, "", mExistingSections)
            If xErrorMsg <> "" Then
                MsgBox(xErrorMsg, MsgBoxStyle.OkOnly, "New Section")
                txtSectionName.Focus()
                Exit Sub
            End If


            ' Besides the ValidateName call, the trimmed name is also looked up directly in the
            ' existing sections, so a duplicate name is refused.
            If mExistingSections.FindByName(xName) IsNot Nothing Then
                MsgBox("An existing section is already using the name '" & xName & "'", MsgBoxStyle.OkOnly, "New Section")
                txtSectionName.Focus()
                Exit Sub
            End If

            Dim xId As String = ""
            ' A typed suffix such as "12" becomes the id "TAB:12", while an empty box falls
            ' through to automatic numbering.
            If txtObjectId.Text.Trim <> "" Then

                xId = BuildSectionId(txtObjectId.Text.Trim)

                xErrorMsg = FormSection.ValidateId(xId)

                If xErrorMsg <> "" Then
                    MsgBox(xErrorMsg)
                    txtObjectId.Focus()
                    Exit Sub
                End If

                If CimeraObject.IsCimeraSystemObjectId(xId) Then
                    If gzSession.User.IsSystemUser = False Then
                        MsgBox("System section (id containing $ in position 5) may only be created by the System User", MsgBoxStyle.OkOnly, "New Section")
                        txtObjectId.Focus()
                        Exit Sub
                    End If
                End If

                ' An id is treated as taken if a cached item type, item type version or link uses
                ' it, or if one of this form's sections does.
                If IsSectionIdInUse(xId) Then
                    MsgBox("Section id '" & xId & "' is already in use", MsgBoxStyle.OkOnly, "New Section")
                    txtObjectId.Focus()
                    Exit Sub
                End If

            Else
                ' An empty result means number generation failed and its error has already been
                ' displayed.
                xId = GetNextAvailableSectionId()
                If xId = "" Then
                    'No message as one has already been displayed
                    Exit Sub
                End If
            End If

            'OK - create the new section
            mNewSection = New FormSection(xId, xName)

            'Confirm to the caller
            DialogResult = DialogResult.OK

        Catch ex As Exception
            'Display the error
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Function BuildSectionId(ByVal rFieldIdSuffix As String) As String
        '-------------------------------------------------------------------------
        'Take a tab id suffix entered by the user and build a full id
        '-------------------------------------------------------------------------
        Return "TAB:" & txtObjectId.Text.Trim
    End Function

    Private Function GetNextAvailableSectionId() As String
        '--------------------------------------------------------------
        'Get the next available section number
        '--------------------------------------------------------------
        Dim xId As String = ""
        xId = "TAB:"

        If txtObjectId.Text.Trim <> "" Then
            xId = xId & txtObjectId.Text.Trim
        Else

            Dim xErrInfo As ErrorInfo
            Dim xNewTabNo As Integer
            Dim xNewId As String

            ' Numbers are drawn in turn until one gives an id that nothing uses. For example, if
            ' "TAB:7" is taken, another number is drawn and tested.
            Do
                'Generate a new section number
                xErrInfo = New ErrorInfo
                xNewTabNo = 0
                ' A return code above 4 counts as failure, and the empty id that comes back makes
                ' cmdCreate_Click stop without creating a section.
                If gzSession.GetNextAvailableNumber("TAB", xNewTabNo, xErrInfo) > 4 Then
                    'An error occurred
                    Form_ErrorDisplay.Display(xErrInfo)
                    Return ""
                End If

                xNewId = xId & xNewTabNo.ToString

            Loop While IsSectionIdInUse(xNewId)

            xId = xNewId

        End If

        GetNextAvailableSectionId = xId

    End Function

    ''' <summary>
    ''' Returns False when none of the four lookups match, because a VB function that never assigns
    ''' its result returns the Boolean default.
    ''' </summary>
    Private Function IsSectionIdInUse(ByVal rSectionId As String) As Boolean
        'Check to see if the supplied section id is in use
        If gzSession.Cache.CITypes.GetItemTypeUsingSectionId(rSectionId, Nothing) IsNot Nothing Then Return True
        If gzSession.Cache.CITypes.GetItemTypeVersionUsingSectionId(rSectionId, Nothing) IsNot Nothing Then Return True
        If gzSession.Cache.Links.GetLinkUsingSectionId(rSectionId, Nothing) IsNot Nothing Then Return True
        If mExistingSections.Exists(rSectionId) = True Then Return True
    End Function

End Class
