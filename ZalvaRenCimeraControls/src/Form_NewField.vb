' Collects a name, a type and an optional id for a new field definition in a modal dialog, and
' hands the built FieldDef back to the caller. DisplayModal calls Initialise to fill the type list
' and hide the id entry from users who are neither admin nor system users, then shows the form.
' cmdCreate_Click checks the name, then either checks the typed id or draws a numbered one, and
' sets DialogResult only when every check passes. Built ids are "FLD:" plus the selected type's
' format character plus a suffix, so the prefix label and the id both follow the type selection.
Imports ZalvaRen.Cimera.Common

Public Class Form_NewField

    ''' <summary>
    ''' The caller's field set, used for both the duplicate-name check and the id-in-use check.
    ''' </summary>
    Private mExistingFields As FieldDefCollection
    ''' <summary>
    ''' Set only by a successful create; DisplayModal reads it before the Using block disposes the
    ''' form.
    ''' </summary>
    Private mNewField As FieldDef

    '****************************************************************************
    ' Name      :   DisplayModal
    ' Purpose   :   Display this form as a modal dialog with the application
    '               specific routines
    ' Returns   :   A standard DialogResult
    '****************************************************************************
    Public Shared Function DisplayModal(ByVal rExistingFields As FieldDefCollection, ByRef rNewField As FieldDef) As System.Windows.Forms.DialogResult
        Using lForm As New Form_NewField
            lForm.Initialise(rExistingFields)
            Dim lDialogResult As DialogResult = lForm.ShowDialog()
            If lDialogResult = DialogResult.OK Then
                ' rNewField is assigned only on OK, so on Cancel the caller's variable keeps
                ' whatever it held before.
                rNewField = lForm.mNewField
            End If
            Return lDialogResult
        End Using
    End Function

    Private Sub Initialise(ByVal rExistingFields As FieldDefCollection)
        Me.LoadLocation()
        mExistingFields = rExistingFields

        txtFieldName.Text = ""
        txtFieldName.MaxLength = 50
        txtObjectId.Text = ""

        ' For other users the id box is hidden and left empty, so their fields always take the
        ' auto-numbered path in cmdCreate_Click.
        If Not gzSession.User.IsAdminUser AndAlso Not gzSession.User.IsSystemUser Then
            lblObjectId.Visible = False
            lblObjectIdPrefix.Visible = False
            txtObjectId.Visible = False
        End If

        cboFieldType.Items.Clear()
        ' One entry per type: the first commit's names for these (Decimal, Double, TimeSpan, Integer, SmallInteger,
        ' BigInteger, ObjectId, Text, Char, Url, Image, ImageId, Memo, HTML) share them.
        For Each leType As FieldDef.FieldType In {FieldDef.FieldType.Boolean, FieldDef.FieldType.Date, FieldDef.FieldType.Time, FieldDef.FieldType.DateTime,
                                                  FieldDef.FieldType.Currency, FieldDef.FieldType.Measurement, FieldDef.FieldType.Numeric, FieldDef.FieldType.CIObject,
                                                  FieldDef.FieldType.AlphaNumeric, FieldDef.FieldType.FileAttachments, FieldDef.FieldType.LargeText}
            cboFieldType.Items.Add(leType, FieldDef.GetDescription(leType))
        Next


        ' Selecting index 0 after sorting picks the first description alphabetically and gives the
        ' combo a value, which cmdCreate_Click, BuildFieldId and the ValueChanged handler all cast
        ' to FieldType.
        cboFieldType.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        cboFieldType.SelectedIndex = 0
    End Sub

    Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
        Try

            ' The trimmed name is the one validated, checked for duplicates and stored in the new
            ' FieldDef.
            Dim lFieldName As String = Me.txtFieldName.Text.Trim()
            Dim lErrorMessage As String = FieldDef.ValidateName(lFieldName)
            If lErrorMessage <> "" Then
                MsgBox(lErrorMessage, MsgBoxStyle.OkOnly, "New Field")
                txtFieldName.Focus()
                Exit Sub
            End If

            ' A match by name in the caller's set blocks the create and keeps the dialog open.
            Dim lFieldDef As FieldDef = mExistingFields.FindByName(lFieldName)

            If lFieldDef IsNot Nothing Then
                MsgBox("An existing field is already using the name '" & lFieldName & "'", MsgBoxStyle.OkOnly, "New Field")
                txtFieldName.Focus()
                Exit Sub
            End If

            Dim lFieldId As String = ""

            ' A typed suffix must pass the format, system-id and in-use checks; an empty one is
            ' replaced by the next free number.
            If Not Me.txtObjectId.Text.Trim = "" Then
                lFieldId = BuildFieldId(Me.txtObjectId.Text.Trim)
                If CimeraObject.IsValidCimeraObjectId(lFieldId) = False Then
                    MsgBox("Field id '" & lFieldId & "' is invalid format or longer than " & 50 & " characters", MsgBoxStyle.OkOnly, "New Field")
                    txtObjectId.Focus()
                    Exit Sub
                End If

                If CimeraObject.IsCimeraSystemObjectId(lFieldId) AndAlso gzSession.User.IsSystemUser = False Then
                    MsgBox("System field (id containing $ in position 6) may only be created by the System User", MsgBoxStyle.OkOnly, "New Field")
                    txtObjectId.Focus()
                    Exit Sub
                End If

                If IsFieldIdInUse(lFieldId) Then
                    MsgBox("Field id '" & lFieldId & "' is already in use", MsgBoxStyle.OkOnly, "New Field")
                    txtObjectId.Focus()
                    Exit Sub
                End If
            Else
                lFieldId = GetNextAvailableFieldId()
                ' An empty id means the numbering call failed and its error was already shown, so
                ' the dialog stays open.
                If lFieldId = "" Then Exit Sub
            End If

            mNewField = New FieldDef(lFieldId, CType(Me.cboFieldType.Value, FieldDef.FieldType), lFieldName)
            ' Setting DialogResult closes the modal dialog; every failed check above exits first,
            ' leaving it open for correction.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            ' Unexpected errors are shown and the dialog stays open without a result.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Function BuildFieldId(ByVal rFieldIdSuffix As String) As String
        ' With a type whose format character is C and suffix 123, the id is FLD:C123.
        Return "FLD:" & FieldDef.GetFieldFormatCharFromFieldType(CType(Me.cboFieldType.Value, FieldDef.FieldType)) & Me.txtObjectId.Text.Trim
    End Function

    Private Function GetNextAvailableFieldId() As String
        Dim lFieldId As String = ""

        lFieldId = "FLD:" & FieldDef.GetFieldFormatCharFromFieldType(CType(Me.cboFieldType.Value, FieldDef.FieldType))

        If Not Me.txtObjectId.Text.Trim = "" Then
            Return lFieldId & Me.txtObjectId.Text.Trim
        End If

        Dim lError As New ErrorInfo
        Dim lNumber As Integer = 0
        Dim lNewFieldId As String
        ' lNumber and lError are reset on each pass, and numbers keep being requested until the
        ' resulting id is not in use anywhere checked by IsFieldIdInUse.
        Do
            lError = New ErrorInfo

            lNumber = 0
            ' A return value above 4 from the session call is treated as failure: its error is
            ' shown and "" is returned.
            If gzSession.GetNextAvailableNumber("FLD", lNumber, lError) > 4 Then
                Form_ErrorDisplay.Display(lError)
                Return ""
            End If
            lNewFieldId = lFieldId & lNumber.ToString
        Loop While IsFieldIdInUse(lNewFieldId)

        Return lNewFieldId

    End Function

    Private Function IsFieldIdInUse(ByVal rFieldId As String) As Boolean
        ' An id counts as in use if an item type, an item type version or a link in the session
        ' cache refers to it, or if the caller's field set already holds it.
        Return Not (gzSession.Cache.CITypes.GetItemTypeUsingFieldDefId(rFieldId, Nothing) Is Nothing AndAlso _
                gzSession.Cache.CITypes.GetItemTypeVersionUsingFieldDefId(rFieldId, Nothing) Is Nothing AndAlso _
                gzSession.Cache.Links.GetLinkUsingFieldDefId(rFieldId, Nothing) Is Nothing AndAlso _
                Not mExistingFields.Exists(rFieldId))
    End Function

    Private Sub cboFieldType_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFieldType.ValueChanged
        Try
            ' Keeps the prefix label in step with the type, matching the prefix that BuildFieldId
            ' and GetNextAvailableFieldId put on the id.
            Me.lblObjectIdPrefix.Text = "FLD:" & FieldDef.GetFieldFormatCharFromFieldType(CType(Me.cboFieldType.Value, FieldDef.FieldType))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
