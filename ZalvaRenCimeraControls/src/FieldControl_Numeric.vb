Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Numeric, currency, percentage and measurement fields: a text editor that takes only a number.
''' The stored value is the plain number; a read-only field shows it in the display item's control
''' format (a .NET number format such as "N2"), when one is given.
''' </summary>
Public Class FieldControl_Numeric
    Inherits FieldControl_Base

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "FieldControl_Base Overrides"

    Protected Overrides Sub InitialiseControl()
        Try
            If mzDisplayItem IsNot Nothing Then
                Dim lintControlWidth As Integer = mzDisplayItem.ControlWidth
                ' A width of zero or less falls back to 120 pixels.
                If lintControlWidth <= 0 Then lintControlWidth = 120
                Me.Width = lintControlWidth + pnlIndicator.Width
                Me.mzTooltip.SetToolTip(Me.NumericEditor, mzDisplayItem.HelpText)
            End If

            SetDisplayValue()

            If mzFieldData.IsChanged() Then
                ValidateInIsolation()
            End If
        Catch ex As FieldControl_InitializeException
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Numeric Control", ex.ToString())
        End Try
    End Sub

    Protected Overrides Sub SetDisplayValue()
        Dim ldblValue As Double
        If Me.IsReadOnly AndAlso mzDisplayItem IsNot Nothing AndAlso mzDisplayItem.ControlFormat <> "" AndAlso Double.TryParse(mzFieldData.Value, ldblValue) Then
            NumericEditor.Text = ldblValue.ToString(mzDisplayItem.ControlFormat)
        Else
            NumericEditor.Text = mzFieldData.Value
        End If
        If mzFieldDef.Type = FieldDef.FieldType.Percentage Then lblUnit.Text = "%" Else lblUnit.Text = ""
        lblUnit.Visible = (lblUnit.Text <> "")
    End Sub

    Protected Overrides Sub SetReadOnly()
        NumericEditor.ForeColor = Color.Black
        If Me.IsReadOnly Then
            NumericEditor.BackColor = Me.ReadonlyBackColour
            NumericEditor.ReadOnly = True
        Else
            NumericEditor.BackColor = Me.UpdateableBackColour
            NumericEditor.ReadOnly = False
        End If
        SetDisplayValue()
    End Sub

    Protected Overrides Sub SetMandatory()
        SetMandatoryIndicator(Me.mblnMandatory AndAlso mzFieldData.Value = "")
    End Sub

    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As ThresholdColours)
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then NumericEditor.BackColor = rzThresholdColours.BackColour
        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then NumericEditor.ForeColor = rzThresholdColours.ForeColour
    End Sub

#End Region

#Region "Event Handlers"

    Private Sub NumericEditor_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles NumericEditor.Leave
        Try
            If Me.IsReadOnly Then Exit Sub
            Dim lstrValue As String = NumericEditor.Text.Trim
            If lstrValue = mzFieldData.Value Then Exit Sub

            ' The value is stored as typed; ValidateInIsolation reports one that is not a number or
            ' is out of the field's range.
            mzFieldData.Value = lstrValue
            ValidateInIsolation()
            NotifyFieldChanged()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try
    End Sub

    ''' <summary>
    ''' Only digits, one decimal separator and a leading minus sign can be typed.
    ''' </summary>
    Private Sub NumericEditor_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles NumericEditor.KeyPress
        Try
            If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub
            Dim lstrDecimal As String = Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            Dim lstrText As String = NumericEditor.Text
            If e.KeyChar.ToString = lstrDecimal AndAlso Not lstrText.Contains(lstrDecimal) Then Exit Sub
            If e.KeyChar = "-"c AndAlso NumericEditor.SelectionStart = 0 AndAlso Not lstrText.StartsWith("-") Then Exit Sub
            e.Handled = True
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub NumericEditor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles NumericEditor.KeyDown
        Try
            KeyDown_ProcessingForTextEditor(e, NumericEditor)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
