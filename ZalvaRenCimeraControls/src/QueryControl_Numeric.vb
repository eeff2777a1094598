' Edits one numeric query value in a text box. Depending on meFieldType it shows the value as
' binary, hexadecimal or plain decimal text, but it always exchanges the value with the rest of
' the query as a decimal string. The Values setter converts an incoming decimal into the display
' form. GetValue converts the typed text back, and both the Values getter and the change
' notification raised on every edit use it. Pressing Enter in the box is reported through
' NotifyEnterPressed and is not typed.
Imports System.ComponentModel
Imports ZalvaRen.Cimera.Common

Public Class QueryControl_Numeric
    Inherits QueryControl_Base

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub InitialiseControl()
        txtValue.Text = ""
    End Sub

    Public Overrides Property Values() As Strings
        Get
            Return New Strings(GetValue())
        End Get
        Set(ByVal value As Strings)
            ' Only value(0) is used. For Binary and Hex the decimal string is first parsed to
            ' Int64, so "31" is shown as "11111" or "1F". Any other field type leaves the text
            ' unchanged.
            Select Case meFieldType
                Case FieldDef.FieldType.Binary
                    Me.TextBox.Text = Convert.ToString(Convert.ToInt64(value(0)), 2)
                Case FieldDef.FieldType.Hex
                    Me.TextBox.Text = Convert.ToInt64(value(0)).ToString("X")
                Case FieldDef.FieldType.Numeric
                    Me.TextBox.Text = value(0)
                Case FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement
                    Me.TextBox.Text = value(0)
                Case Else
            End Select
        End Set
    End Property

    Private Sub FieldControl_AlphaNumTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the control exactly as tall as its editor, so it cannot be stretched vertically.
        Me.Height = TextBox.Height
    End Sub

    Private Sub txtValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtValue.KeyPress
        Try
            If Char.ToUpper(e.KeyChar) = ControlChars.Cr Then
                NotifyEnterPressed()
                ' Marks Enter as handled so the editor does not also process the key.
                e.Handled = True
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    <Category("Sub Controls"), Browsable(True)> _
    Public ReadOnly Property TextBox() As Infragistics.Win.UltraWinEditors.UltraTextEditor
        Get
            Return txtValue
        End Get
    End Property

    Private Sub txtValue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.ValueChanged
        Try
            NotifyValueChange(GetValue())
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Function GetValue() As String
        ' Blank or whitespace-only text gives an empty string. So does any text that fails to
        ' parse or overflows Int64, because the Catch below returns "" instead of raising an
        ' error.
        If TextBox.Text.Trim = "" Then
            Return ""
        Else
            Try
                Select Case meFieldType
                    Case FieldDef.FieldType.Binary
                        Return Convert.ToInt64(TextBox.Text, 2).ToString
                    Case FieldDef.FieldType.Hex
                        Return Convert.ToInt64(TextBox.Text, 16).ToString
                    Case FieldDef.FieldType.Numeric
                        ' CLng rounds fractional input, so "1.6" becomes "2".
                        Return CLng(TextBox.Text).ToString
                    Case FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement
                        Return CDbl(TextBox.Text).ToString
                    Case Else
                End Select
            Catch ex As Exception
                Return ""
            End Try
            ' Reached only for field types not listed in the Select, because every listed case
            ' either returns or ends in the Catch. The throw sits outside the Try, so it is not
            ' swallowed.
            Throw New ZalvaRen.Cimera.Common.UnexpectedEnumValueException(Of FieldDef.FieldType)(meFieldType)
        End If
    End Function

    Private Function IsDataFormatValid() As Boolean
        If TextBox.Text = "" Then Return False

        Select Case meFieldType
            Case FieldDef.FieldType.Binary
                Try
                    Convert.ToInt64(TextBox.Text, 2)
                Catch ex As Exception
                    Return False 'Failed is not a valid numeric
                End Try
            Case FieldDef.FieldType.Hex
                Try
                    Convert.ToInt64(TextBox.Text, 16)
                Catch ex As Exception
                    Return False 'Failed is not a valid numeric
                End Try
            Case FieldDef.FieldType.Numeric
                ' IsNumeric accepts decimals such as "1.5", so TryParse must also succeed before
                ' the text counts as a whole Int64.
                If IsNumeric(TextBox.Text) = False Then
                    Return False
                End If
                Dim valueCompare As Int64 = 0
                Return Int64.TryParse(TextBox.Text, valueCompare)
            Case FieldDef.FieldType.Currency, FieldDef.FieldType.Percentage, FieldDef.FieldType.Measurement
                If IsNumeric(TextBox.Text) = False Then
                    Return False
                Else
                    'Fine
                End If
            Case Else
                ' Any other field type counts as valid once the text is not empty.
                Return True
        End Select
        Return True
    End Function
End Class
