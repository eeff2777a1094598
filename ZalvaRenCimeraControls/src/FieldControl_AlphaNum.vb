Imports System.ComponentModel
Imports System.Windows.Forms
Imports Infragistics.Win

Imports ZalvaRen.Cimera
Imports ZalvaRen.Cimera.Common
''' <summary>
''' This class provides all the specialist control behaviour needed for Alpha numeric fields
''' </summary>
''' <remarks>You should not extend this class; to create your own clientsite FieldControls you should extend 
''' FieldControl_base. </remarks>
Public Class FieldControl_AlphaNum
    Inherits FieldControl_Base

    Public Const DEFAULT_MULTILINE_MINIMUM_LINES As Integer = 3

#Region "Constructors"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region "FieldControl_Base Overrides"

    ''' <summary>
    ''' Initialise the control specifics
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitialiseControl()
        '*****
        ' Initialise this control
        ' The following mzDisplayItem properties help us:
        Try
            If Not mzDisplayItem Is Nothing Then
                Dim lintControlWidth As Integer = mzDisplayItem.ControlWidth

                If lintControlWidth <= 0 Then
                    ' A width of zero or less falls back to 500 pixels.
                    lintControlWidth = 500          ' arbitrary default
                End If

                ' Determine initial attribute values
                Select Case mzFieldDef.Type
                    Case FieldDef.FieldType.AlphaNumeric
                        ' Set DisplayItem-derived attributes
                        Me.TextBox.Multiline = False
                        ' Spell checking is attached only to editable string fields; read-only
                        ' ones keep the designer's Nothing.
                        If Me.IsReadOnly = False Then
                            ' Revision [5.1.8.4] Spell checker
                            Me.TextEditor.SpellChecker = mzSpellChecker
                        End If
                    Case FieldDef.FieldType.LargeText
                        ' Revision [5.1.8.4] Spell checker
                        Me.TextBox.Multiline = True
                        If Me.IsReadOnly = False Then
                            ' Revision [5.1.8.4] Spell checker
                            Me.TextEditor.SpellChecker = mzSpellChecker
                        End If
                    Case FieldDef.FieldType.CIObject, FieldDef.FieldType.Encrypted, FieldDef.FieldType.Password
                        Me.TextBox.Multiline = False
                        Me.TextBox.Dock = DockStyle.Fill
                End Select
                Me.Width = lintControlWidth
                Me.mzTooltip.SetToolTip(Me.TextBox, mzDisplayItem.HelpText)
            End If

            ' Enter inserts a newline only in multi-line editors.
            Me.TextBox.AcceptsReturn = Me.TextBox.Multiline

            Select Case mzFieldDef.Type
                Case FieldDef.FieldType.AlphaNumeric
                    If mzFieldDef.TextLength > 0 Then
                        Me.TextBox.MaxLength = mzFieldDef.TextLength
                    Else
                        ' Single-line strings with no defined length are capped at 255 characters;
                        ' multi-line strings with no length keep the editor's own limit.
                        Me.TextBox.MaxLength = 255
                    End If
                Case FieldDef.FieldType.LargeText
                    If mzFieldDef.TextLength > 0 Then
                        Me.TextBox.MaxLength = mzFieldDef.TextLength
                    End If
            End Select

            ' Set COMMON attributes

            SetDisplayValue()

            ' Reference, encrypted and password values are shown in resolved or converted form, so
            ' they are locked through the security flag; otherwise the Leave handler would store
            ' the displayed text in place of the stored value.
            If mzFieldDef.Type = FieldDef.FieldType.CIObject OrElse mzFieldDef.Type = FieldDef.FieldType.Encrypted OrElse mzFieldDef.Type = FieldDef.FieldType.Password Then
                mblnReadOnly_Security = True
            End If

            ' A value changed before the control is built is validated now, so its message shows
            ' without waiting for the user to leave the field.
            If mzFieldData.IsChanged() Then
                ValidateInIsolation()
            End If
        Catch ex As FieldControl_InitializeException
            ' Already-wrapped initialise errors pass through unchanged; any other error is wrapped
            ' once below.
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Alpha Numeric Control", ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Set the display value on the control
    ''' </summary>
    ''' <remarks>Validation - if a field warning or error is set BEFORE the control is rendered, this message
    ''' should be displayed, but not generate an new warning/error in isolation validation.  If the field
    ''' is unchanged and has no warning/error set, then call ValidateInIsolation()</remarks>
    Protected Overrides Sub SetDisplayValue()
        ' If we have an object reference, then resolve it
        If mzFieldData.Value = "" Then
            TextBox.Text = ""
        Else
            Select Case mzFieldDef.Type
                Case FieldDef.FieldType.CIObject
                    ' An empty stored value never reaches this lookup; a non-empty one is shown as
                    ' the cache resolves it, not as stored.
                    TextBox.Text = gzSession.Cache.ResolveObjectReferences(gzSession.Cache.GetObjectSpec(mzFieldData.Value).ToString)
                Case FieldDef.FieldType.Encrypted, FieldDef.FieldType.Password
                    TextBox.Text = gzSession.Cache.ToString(mzFieldData.Value)
                    ' Standard
                Case Else
                    TextBox.Text = mzFieldData.Value
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Set the ReadOnly state on the control
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SetReadOnly()
        ' Text & Background colours set centrally
        Me.TextBox.ForeColor = Color.Black
        ' Set based on IsReadOnly, which consolidates all the readonly states
        If Me.IsReadOnly Then
            Me.TextBox.BackColor = Me.ReadonlyBackColour
            Me.TextBox.ReadOnly = True
            ' Read-only editors need only one line; editable ones reserve three.
            Me.TextBox.MinimumLines = 1
        Else
            Me.TextBox.BackColor = Me.UpdateableBackColour
            Me.TextBox.ReadOnly = False
            Me.TextBox.MinimumLines = 3
        End If

    End Sub

    Protected Overrides Sub SetMandatory()
        ' The indicator follows the stored value, not unsaved text in the box, so it updates only
        ' after Leave saves.
        SetMandatoryIndicator(Me.mblnMandatory AndAlso mzFieldData.Value = "")
    End Sub

    ''' <summary>
    ''' Set the ThresholdColour state on the control
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As ThresholdColours)
        ' An empty colour in the threshold set keeps the colour SetReadOnly chose; only colours
        ' actually given override it.
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then
            Me.TextBox.BackColor = rzThresholdColours.BackColour
        End If

        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then
            Me.TextBox.ForeColor = rzThresholdColours.ForeColour
        End If
    End Sub

#End Region

#Region "Event Handlers"
    Private Sub AlphanumTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEditor.Leave
        Try
            'set selection start and length zero to show beginning of text.
            TextBox.Select(0, 0)
            ' The selection reset above runs first, so read-only fields still show their text from
            ' the start even though they never write back.
            If Me.IsReadOnly Then Exit Sub

            ' The comparison uses trimmed text, so leaving without an edit, or adding only outer
            ' spaces, changes nothing and skips validation and notification.
            If Me.TextBox.Text.Trim = mzFieldData.Value Then Exit Sub

            'Update the data and validate in isolation
            mzFieldData.Value = Me.TextBox.Text.Trim
            ValidateInIsolation()

            ' Listeners are told of the change only after the new value has been validated.
            NotifyFieldChanged()

        Catch ex As Exception
            ' Errors while saving are shown to the user rather than escaping the Leave event.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))

        End Try
    End Sub


    <Category("Sub Controls"), Browsable(True)>
    Public Property MultiLine() As Boolean
        Get
            Return TextBox.Multiline
        End Get

        Set(ByVal value As Boolean)
            TextBox.Multiline = value
            If value = True Then
                ' Scroll bars appear only in multi-line mode.
                TextBox.Scrollbars = ScrollBars.Vertical
            Else
                TextBox.Scrollbars = ScrollBars.None
            End If
        End Set
    End Property

    <Category("Sub Controls"), Browsable(True)>
    Public ReadOnly Property TextBox() As TextBoxWithSpellCheck
        Get
            Return TextEditor
        End Get
    End Property

#End Region

    Private Sub UltraTextEditor1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextEditor.KeyPress
        Try
            KeyPress_ProcessingForTextEditor(e, TextEditor)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub UltraTextEditor1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextEditor.KeyDown
        Try
            KeyDown_ProcessingForTextEditor(e, TextEditor)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Checks if field is non-editable and select full text or not.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Shouldn't select text for non-editable fields so that nothing is selected.</remarks>
    Private Sub FieldControl_AlphaNum_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        'Setting textbox caret to end when entering control.
        'When data doesn't fit into control it would be rendered centeric and not entirely visible and edit box opens and closes it's contents causing unwanted event to fire.
        If TextBox.ReadOnly Then
            TextBox.Select(0, 0)
        Else
            ' Editable fields put the caret after the last character with nothing selected, so
            ' typing appends.
            TextBox.Select(TextBox.Text.Length, 0)
        End If
    End Sub

    ''' <summary>
    ''' The control height follows the editor's required height each time it asks, so it grows or
    ''' shrinks with content.
    ''' </summary>
    Private Sub TextEditor_HeightChangeRequested(rHeight As Integer) Handles TextEditor.HeightChangeRequested

        'BUG 46619 - Auto resize fields according to content of form
        'Added new event to Textbox field to request resize of control allowing scroll bars to display on all fields of all sizes

        Me.Height = TextBox.GetRequiredHeight()

    End Sub

End Class
