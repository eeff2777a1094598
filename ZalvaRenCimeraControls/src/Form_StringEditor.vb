' Provides a modal dialog for viewing or editing a single text property value, with that
' property's help text shown beside it. DisplayModal creates the form, calls Initialise to set up
' title, length limit, read-only state and help, then shows it. The edited text is copied back to
' the caller only when the dialog ends with OK. FormClosing compares the text against the value
' captured in Initialise to offer saving unsaved changes.
Imports ZalvaRen.GUIUtilities
Imports ZalvaRen.Cimera.Common

Public Class Form_StringEditor

    Private mInitialValue As String
    Private mReadOnly As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Shared Function DisplayModal(ByVal rProp As PropString, ByRef rstrValue As String) As DialogResult
        Return DisplayModal(rProp, rstrValue, False)
    End Function

    ''' <summary>
    ''' The form is disposed by Using after the result is read, so txtValue.Text must be copied out
    ''' before leaving the block; on any result other than OK, rstrValue keeps its original value.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal rProp As PropString, ByRef rstrValue As String, ByVal rReadOnly As Boolean) As DialogResult

        Using [oF] As New Form_StringEditor

            [oF].Initialise(rProp, rstrValue, rReadOnly)

            Dim oRet As System.Windows.Forms.DialogResult = [oF].ShowDialog
            If oRet = Windows.Forms.DialogResult.OK Then
                rstrValue = [oF].txtValue.Text
            End If
            Return oRet

        End Using

    End Function

    Private Sub Initialise(ByVal rProp As PropString, ByVal rstrValue As String, ByVal rReadOnly As Boolean)

        Me.LoadLocationAndSize()

        ' Read-only applies if either the property or the caller demands it; removing the menu
        ' also removes the only route to mnuSave.
        If rProp.ReadOnly OrElse rReadOnly Then
            mReadOnly = True
            Me.Controls.Remove(mnuMain)
            txtValue.ReadOnly = True
        End If

        ' Appends to the designer's label text rather than replacing it.
        lblTitle.Text &= rProp.Title
        ' A limit of zero or less leaves the text box's default maximum length in place.
        If rProp.MaxStringLength > 0 Then
            txtValue.MaxLength = rProp.MaxStringLength
        End If
        txtValue.Text = rstrValue
        mInitialValue = rstrValue

        ' Puts the caret after the last character.
        txtValue.SelectionStart = txtValue.TextLength

        HelpTextReader.Display(rProp.HelpTextElement, "Help Text", HelpTextWebBrowser)

    End Sub

    Private Sub txtValue_KeyDown(sender As Object, e As KeyEventArgs) Handles txtValue.KeyDown
        Try
            If e.Control AndAlso e.KeyCode = Keys.A Then
                txtValue.SelectAll()
                ' Marks the key as handled so the Ctrl+A keystroke is not processed further.
                e.Handled = True
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click
        ' Setting DialogResult closes the modal dialog and makes FormClosing return at once.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#Region "Close"

    Private Function IsChanged() As Boolean
        ' A read-only dialog never reports changes, so closing it never prompts.
        If mReadOnly Then
            Return False
        End If
        If txtValue.Text = mInitialValue Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub Form_StringEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try
            If Me.DialogResult = Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' Choosing Yes switches the result to OK so DisplayModal copies the text back; No
            ' keeps Cancel and discards edits; Cancel keeps the dialog open.
            If Me.DialogResult = Windows.Forms.DialogResult.Cancel AndAlso Me.IsChanged Then
                Dim iRes As MsgBoxResult = MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                Select Case iRes
                    Case MsgBoxResult.No
                    Case MsgBoxResult.Yes
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                End Select
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Exit Sub
        End Try

    End Sub

#End Region

    Private Sub HelpTextWebBrowser_BeforeOpenExternal(ByRef url As String) Handles HelpTextWebBrowser.BeforeOpenExternal
        ' Lets HelpTextReader rewrite a help link before it is opened outside the form.
        url = HelpTextReader.GetWebsiteUrl(url)
    End Sub

End Class

Public Class InvalidPropValueException
    Inherits System.Exception
    Public Sub New(ByVal rErrMsg As String)
        MyBase.New(rErrMsg)
    End Sub
End Class
