' Free-text query input built around a single text editor. The editor's text is the query's only
' value, returned as a one-element Strings and set from the first element of the Strings given.
' Edits go to the base class, which raises ValueChanged only when the text really differs, and
' Enter in a single-line editor raises EnterPressed. The control's height is kept equal to the
' editor's whenever either one resizes. Each handler shows any exception in the error form instead
' of letting it escape the event.
Option Compare Text

Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinEditors

Public Class QueryControl_AlphaNum
    Inherits QueryControl_Base

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected Overrides Sub InitialiseControl()
        'Nothing to do in here...
    End Sub

    Public Overrides Property Values() As Strings
        Get
            Return New Strings(TextBox.Text)
        End Get
        Set(ByVal value As Strings)
            ' Only the first element is used; any further values are ignored.
            TextBox.Text = value.Item(0)
        End Set
    End Property

    '----------------------------------------------------------------------------
    'Procedure:         FieldControl_AlphaNumTextBox_Resize
    'Description:       Ensure that the control is just as high as the textbox
    '                   inside it (Which will expand if mlti-line ever gets turned on)
    'Created:           09/10/2005
    '----------------------------------------------------------------------------
    Private Sub FieldControl_AlphaNumTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' With multi-line on, the control's own resize leaves its height alone; the editor's
            ' SizeChanged handler below still matches it.
            If TextBox.Multiline = False Then
                Me.Height = TextBox.Height
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub UltraTextEditor1_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraTextEditor1.SizeChanged
        Try
            Me.Height = TextBox.Height
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    <System.ComponentModel.Category("Sub Controls")> _
    <System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property TextBox() As UltraTextEditor
        Get
            Return Me.UltraTextEditor1
        End Get
    End Property


    Private Sub UltraTextEditor1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltraTextEditor1.KeyPress
        Try
            ' Enter counts as a submit only when the editor is single-line; with multi-line on it
            ' is left to the editor as text input.
            If e.KeyChar = ControlChars.Cr AndAlso TextBox.Multiline = False Then
                Call NotifyEnterPressed()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub UltraTextEditor1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UltraTextEditor1.TextChanged
        Try
            NotifyValueChange(TextBox.Text)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
