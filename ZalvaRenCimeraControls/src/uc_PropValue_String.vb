Imports Infragistics.Win.UltraWinEditors
Imports ZalvaRen.Cimera.Common

Public Class uc_PropValue_String
    Inherits uc_PropValue

    Private mLastGoodValue As String
    Private mErrorControl As ErrorProvider
    Private mSpecialSauce As Boolean = False

    Public Overloads Sub Initialise(ByVal rProp As Prop, ByVal rErrorControl As ErrorProvider)
        If TypeOf rProp Is PropString Then
            Dim sprop As PropString = CType(rProp, PropString)
            If sprop.Editor Is Nothing Then
                ' A PropString with no editor gets the string editor only when MaxStringLength is
                ' 0 or over 50. For example, 200 gets the editor and 30 gets none, because
                ' sprop.Editor is Nothing.
                If sprop.MaxStringLength = 0 OrElse sprop.MaxStringLength > 50 Then
                    Init(sprop, New PropertyEditor_String)
                Else : Init(sprop, sprop.Editor)
                End If
            Else
                Init(sprop, sprop.Editor)
            End If
            ' A MaxStringLength of 0 leaves the TextBox limit unchanged.
            If sprop.MaxStringLength > 0 Then
                txtValue.MaxLength = sprop.MaxStringLength
            End If
        Else
            Init(rProp, Nothing)
        End If
        ' Both buttons go when there is no editor, or when a read-only value of 50 characters or
        ' fewer uses the string editor.
        If Editor Is Nothing OrElse (TypeOf Editor Is PropertyEditor_String AndAlso rProp.ReadOnly _
                    AndAlso (rProp.GetDisplayValue.Length <= 50)) Then
            pnlEditControl.Controls.Remove(Me.cmdEditor)
            pnlEditControl.Controls.Remove(Me.cmdDisplay)
        Else
            ' Editable with an editor that cannot display in edit mode: only the editor button is
            ' kept. Read-only: only the display button is kept.
            If Editor IsNot Nothing AndAlso rProp.ReadOnly = False AndAlso Editor.ShowDisplayInEditMode = False Then
                pnlEditControl.Controls.Remove(Me.cmdDisplay)
            Else
                'Let that editor displaay if if can. It is the editor for the field. If it can edit, let it edit. 
                'if it can display let it display. If it can do both, let the user pick using the editor and the 
                'info buttons on the form.
                If rProp.ReadOnly Then
                    pnlEditControl.Controls.Remove(Me.cmdEditor)
                End If
            End If
        End If
        mErrorControl = rErrorControl
        mErrorControl.SetIconAlignment(Me.txtValue, ErrorIconAlignment.TopRight)
        mErrorControl.SetIconPadding(Me.txtValue, -16)  'Move them away from the text box
        If Me.Prop.ReadOnly Then
            txtValue.ReadOnly = True
            txtValue.BackColor = Color.White
            txtValue.ForeColor = Color.FromArgb(96, 96, 96)
        End If

        mLastGoodValue = Me.Prop.GetDisplayValue
        SetValue(mLastGoodValue)
        ' Runs after SetValue because it tests the text just set. A read-only blank value has
        ' nothing to edit.
        If Me.Prop.ReadOnly AndAlso txtValue.Text = "" Then
            pnlEditControl.Controls.Remove(Me.cmdEditor)
        End If
        SetDisplayButtonVisibility()
    End Sub

    ' If the user leaves teh field with nothing in it for an integer, set it to default
    ' then check it is valid and if so, set the field as the value.
    Private Sub Me_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        Try
            ' Only integer properties turn a blank entry into "Default". Blank entries of other
            ' types pass through unchanged.
            If TypeOf Prop Is PropInteger AndAlso txtValue.Text.Trim = "" Then
                txtValue.Text = "Default"
            End If
            ' e.Cancel is never set, so focus always moves on, and an invalid entry is left
            ' flagged in red with the error icon.
            CheckValid()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ' Check the current value of the display or in-progress entry.  If it is different to the
    ' property value, then try to set the prop value. Then update the property field with an
    ' error message (if add any) and bold tag if changed from default.
    Public Overrides Function CheckValid() As Boolean
        If Me.Prop.ReadOnly Then Return True
        Dim rValue As String = GetValue()
        ' Compared before Prop.SetValue so the change test is against the value held before this
        ' entry.
        Dim valueHasChanged As Boolean = (rValue <> Me.Prop.GetDisplayValue)
        Try
            Me.Prop.SetValue(rValue)
        Catch ex As InvalidPropValueException
            Me.txtValue.ForeColor = Color.Red
            mErrorControl.SetError(txtValue, ex.Message)
            Return False
        End Try
        mErrorControl.SetError(txtValue, "")
        Me.txtValue.ForeColor = Color.Black
        mLastGoodValue = rValue
        SetBoldIfNotDefault()
        If valueHasChanged Then OnPropChanged()
        Return True
    End Function

    ' ErrorProvider control is showing an exclamation if there is an error message set.  However, this will
    ' be cleared if the CheckValid catches an invalid text and Me_Validating() can still go ahead on a
    ' second LosingFocus event.
    Public Overrides Function IsValid() As Boolean
        Return (mErrorControl.GetError(txtValue) = "")
    End Function

    ' Set the font to be bold if the current value is different to the default, else set to normal font
    ' The read-only or inherited cases have been handled in InitialiseFont in the base class
    Private Sub SetBoldIfNotDefault()
        ' Read-only fonts are left as the base class set them.
        If Me.Prop.ReadOnly = False Then
            If Me.Prop.IsDefault Then
                Me.txtValue.Font = mNormalFont
            Else
                Me.txtValue.Font = mBoldFont
            End If
        End If
    End Sub


    Private Function GetValue() As String
        If Me.Prop.HasParentValue AndAlso Not IsOverride Then
            Return "#I"
        Else
            ' Paired with the conversion in SetValue. Changing one side alone would alter stored
            ' values on every round trip.
            Return uc_PropValue.ConvertSingleLineStringToMultiLine(Me.txtValue.Text)
        End If
    End Function

    Private Sub SetValue(ByVal rValue As String)
        ' An inherited value is shown as empty text.
        If rValue = "#I" Then
            Me.txtValue.Text = ""
        Else
            Me.txtValue.Text = uc_PropValue.ConvertMultiLineStringToSingleLine(rValue)
        End If
        ' The caret is put at the start with nothing selected.
        Me.txtValue.SelectionStart = 0
        Me.txtValue.SelectionLength = 0
        SetBoldIfNotDefault()
    End Sub

    Public Overrides Sub SetFocus()
        txtValue.Focus()
    End Sub

    Private Sub cmdEditor_Click(sender As Object, e As EventArgs) Handles cmdEditor.Click
        Try
            DisplayEditor()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cmdDisplay_Click(sender As Object, e As EventArgs) Handles cmdDisplay.Click
        Try
            DisplayInfo()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ' Reset to last good value if the user presses esc.
    ' Done to have the same behaviour as GridPropAdaptor.GridKeyDown()
    Private Sub txtValue_KeyDown(sender As Object, e As KeyEventArgs) Handles txtValue.KeyDown
        Try
            ' Reset on every key down, so only the KeyPress that follows Ctrl+E is swallowed.
            mSpecialSauce = False
            If e.Control AndAlso e.KeyCode = Keys.E Then
                mSpecialSauce = True    'Prevent spellcheck squiggle
                e.Handled = True
                e.SuppressKeyPress = True
                ' Ctrl+E opens the editor only if Initialise kept the editor button, which it does
                ' only when an editor exists.
                If pnlEditControl.Controls.Contains(Me.cmdEditor) Then
                    DisplayEditor()
                End If
            ElseIf e.KeyCode = Keys.Escape Then
                ' Only colour and font are reset here. The error text stays until the next
                ' CheckValid.
                SetValue(mLastGoodValue)
                SetBoldIfNotDefault()
                Me.txtValue.ForeColor = Color.Black
                e.SuppressKeyPress = True
                e.Handled = True
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub txtValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtValue.KeyPress
        Try
            If mSpecialSauce Then
                e.Handled = True    'Prevent spellcheck squiggle
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub DisplayEditor()
        Dim sValue As String = uc_PropValue.ConvertSingleLineStringToMultiLine(txtValue.Text)
        ' The text changes only on OK. The new value is not validated here; it is checked when the
        ' control next validates.
        If Editor.EditProperty(CType(Prop, PropString), sValue) = Windows.Forms.DialogResult.OK Then
            txtValue.Text = uc_PropValue.ConvertMultiLineStringToSingleLine(sValue)
        End If
    End Sub

    Private Sub DisplayInfo()
        Dim sValue As String = uc_PropValue.ConvertSingleLineStringToMultiLine(txtValue.Text)
        Editor.DisplayProperty(CType(Prop, PropString), sValue)
    End Sub

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged
        SetDisplayButtonVisibility()
    End Sub

    Private Sub SetDisplayButtonVisibility()
        cmdDisplay.Visible = (txtValue.Text.Trim <> "")  'Blank values need editing, not displaying
    End Sub

End Class
