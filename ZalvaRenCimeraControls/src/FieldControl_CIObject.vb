' Shows a field's stored object reference as readable text in an always read-only editor, with a
' button that opens the referenced item. InitialiseControl sizes the control from the display
' item, fills the editor by resolving the stored value through the session cache, and sets the
' security read-only flag. SetReadOnly, SetMandatory and SetThresholdColour style the editor from
' the shared field state. Leaving the editor writes trimmed text back to the field data, then
' validates and notifies, while the size handlers make the control's height follow the editor's.
Imports ZalvaRen.Cimera.Common

Public Class FieldControl_CIObject
    Inherits ZalvaRen.Cimera.Controls.FieldControl_Base

    Public Sub New()

        InitializeComponent()
    End Sub

    Protected Overrides Sub InitialiseControl()

        Try
            If (Not mzDisplayItem Is Nothing) Then
                Dim intControlWidth As Integer = mzDisplayItem.ControlWidth
                ' A width of zero or less from the display item falls back to 500, so a value of 0
                ' gives a 500-wide control.
                If (intControlWidth <= 0) Then intControlWidth = 500
                Me.Width = intControlWidth
                mzTooltip.SetToolTip(TextBox, mzDisplayItem.HelpText)
            End If

            'Update form fields to show field contents
            If (mzFieldData.Value <> "") Then
                ' The editor does not show the raw value: it is turned into an object spec and
                ' then into readable text through the session cache.
                TextBox.Text = CimeraGlobal.gzSession.Cache.ResolveObjectReferences(CimeraGlobal.gzSession.Cache.GetObjectSpec(mzFieldData.Value).ToString)
            End If

            ' Set even when there is no display item, so the field cannot be edited here.
            mblnReadOnly_Security = True 'Always read only

            ' A value already marked as changed is validated straight away so its state shows as
            ' soon as the control appears.
            If mzFieldData.IsChanged Then ValidateInIsolation()

        Catch ex As FieldControl_InitializeException
            ' Initialise exceptions are rethrown as they are so they are not wrapped a second time
            ' below.
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Parent Control", ex.ToString)
        End Try

    End Sub 'InitialiseControl

    Protected Overrides Sub SetReadOnly()

        'ForeColour is always set
        'Note ForeColour is the actual text colour 
        'and is not altered by threshold colouring 
        TextBox.ForeColor = Color.Black

        If IsReadOnly Then
            'Uses standard readonly colours
            TextBox.BackColor = ReadonlyBackColour
            TextBox.ReadOnly = True
        Else
            'Uses standard updateable colours
            TextBox.BackColor = UpdateableBackColour
            TextBox.ReadOnly = False
        End If

    End Sub 'SetReadOnly

    Protected Overrides Sub SetMandatory()
        ' The indicator shows only while the field is mandatory and its value is still empty.
        SetMandatoryIndicator(mblnMandatory AndAlso (mzFieldData.Value = ""))
    End Sub

    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As ThresholdColours)
        ' Color.Empty means no override, so only a set threshold colour replaces the colour chosen
        ' in SetReadOnly.
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then TextBox.BackColor = rzThresholdColours.BackColour
        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then TextBox.ForeColor = rzThresholdColours.ForeColour

    End Sub

    Private Sub AlphanumTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCIObject.Leave
        'Finished typing the text, so update the content
        'and clear FieldControlEdited status

        Try

            'Clear the selection of text
            TextBox.Select(0, 0)

            If IsReadOnly Then Exit Sub
            'Text unchanged so exit sub
            If TextBox.Text.Trim = mzFieldData.Value Then Exit Sub

            ' Reached only when editable and the trimmed text differs from the stored value, so
            ' leaving without a change raises no notification.
            mzFieldData.Value = TextBox.Text.Trim
            ValidateInIsolation()
            NotifyFieldChanged()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try

    End Sub

    Private Sub FieldControl_AlphaNumTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Try
            ' A multiline editor keeps its own height, so the control is not shrunk to fit it.
            If TextBox.Multiline = False Then
                Me.Height = TextBox.Height()
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub UltraTextEditor1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCIObject.SizeChanged

        Try
            Me.Height = TextBox.Height()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    <System.ComponentModel.Category("Sub Controls"), _
    System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property TextBox() As Infragistics.Win.UltraWinEditors.UltraTextEditor
        Get
            Return Me.txtCIObject
        End Get
    End Property

    Private Sub UltraTextEditor1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCIObject.KeyPress

        Try
            KeyPress_ProcessingForTextEditor(e, Me.txtCIObject)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub UltraTextEditor1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCIObject.KeyDown

        Try
            KeyDown_ProcessingForTextEditor(e, Me.txtCIObject)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub cmdShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShow.Click

        Try
            ' With no stored reference there is nothing to open.
            If (mzFieldData.Value = "") Then Exit Sub

            CimeraCommonFunctions.DisplayCI(mzFieldData.Value, Me)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
