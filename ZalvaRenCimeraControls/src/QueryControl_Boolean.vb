' Query input backed by one combo editor, whose value converted to a string is the single query
' value. Setting Values writes the first element back to the combo. Value changes and Enter go to
' the base notifications. The control's height follows the combo's on every resize of either, and
' exceptions in the handlers are shown in the error form.
Option Compare Text

Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinEditors

Public Class QueryControl_Boolean
    Inherits QueryControl_Base

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' No per-field setup is done here; the override exists because the base version throws.
    ''' </summary>
    Protected Overrides Sub InitialiseControl()
    End Sub

    Public Overrides Property Values() As Strings
        Get
            Return New Strings(CStr(cboBoolean.Value))
        End Get
        Set(ByVal value As Strings)
            cboBoolean.Value = value.Item(0)
        End Set
    End Property


    '----------------------------------------------------------------------------
    'Procedure:         FieldControl_AlphaNumTextBox_Resize
    'Description:       Ensure that the control is just as high as the option set
    '                   inside it
    'Created:           09/10/2005
    '----------------------------------------------------------------------------
    Private Sub FieldControl_AlphaNumTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try

            Me.Height = cboBoolean.Height

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cboBoolean_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBoolean.SizeChanged
        Try
            Me.Height = cboBoolean.Height
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cboBoolean_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBoolean.ValueChanged
        Try
            ' The base class compares with <>, which in VB treats Nothing and an empty string as
            ' equal. A cleared combo therefore raises no event while the remembered value is still
            ' empty.
            NotifyValueChange(CStr(cboBoolean.Value))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cboboolean_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboBoolean.KeyPress
        Try
            If e.KeyChar = ControlChars.Cr Then
                Call NotifyEnterPressed()
                ' Marking the key handled stops the combo from also acting on Enter. There is no
                ' multi-line case here, so every Enter notifies.
                e.Handled = True
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
