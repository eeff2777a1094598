Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common

Partial Public Class FieldControl_Boolean
    Inherits FieldControl_Base
    Public Sub New()
        InitializeComponent()
    End Sub
#Region " Initialisation"
    ''' <summary>
    ''' Sets the width to at least 80 plus the indicator panel, applies the optional true/false
    ''' captions and the tooltip. It then shows the stored value in every case, even with no display
    ''' item, and revalidates data that has already changed. Initialise exceptions are rethrown
    ''' unchanged; any other error is wrapped once.
    ''' </summary>
    Protected Overrides Sub InitialiseControl()
        Try
            If mzDisplayItem IsNot Nothing Then
                Dim zlngControlWidth As Integer
                zlngControlWidth = mzDisplayItem.ControlWidth
                ' For example, a ControlWidth of 50 is raised to 80, so the final width is 80 plus
                ' pnlIndicator.Width.
                If zlngControlWidth < 80 Then zlngControlWidth = 80

                'Parse control formatting (Optional) for true/false combo visible text.
                'Format is "[TrueText],[FalseText]"
                If mzDisplayItem.ControlFormat <> "" Then
                    Dim zaParameters As New Cimera.Common.Strings(mzDisplayItem.ControlFormat, New Char() {","c}, True, False)
                    Dim i As Integer
                    ' The bound Math.Min(1, Count - 1) uses at most two parameters and ignores the
                    ' rest; an empty list gives an upper bound of -1, so the loop does not run.
                    ' Items are offset by one because item 0 is the blank entry for an unset
                    ' value.
                    For i = 0 To Math.Min(1, zaParameters.Count - 1)
                        ' An empty part keeps the existing caption, so ",No" renames only the
                        ' false item.
                        If zaParameters.Item(i) <> "" Then
                            cboBoolean.Items(i + 1).DisplayText = zaParameters(i)
                        End If
                    Next
                End If

                Me.Width = zlngControlWidth + pnlIndicator.Width

                'Tooltip Setup
                mzTooltip.SetToolTip(cboBoolean, mzDisplayItem.HelpText)
            End If

            Call SetDisplayValue()
            ' A value already changed before the control was built is validated at once, so its
            ' state shows without waiting for user input.
            If mzFieldData.IsChanged() Then
                ValidateInIsolation()
            End If

        Catch ziEx As FieldControl_InitializeException
            ' Rethrown as is so it is not wrapped a second time by the general handler below.
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Boolean Control", ex.ToString)
        End Try
    End Sub
#End Region

#Region " Property Overrides "
    ''' <summary>
    ''' A non-mandatory field always counts as complete; a mandatory one counts as complete once any
    ''' value is stored, including "0" for false.
    ''' </summary>
    Public Overrides ReadOnly Property IsMandatoryFieldCompleted As Boolean
        Get
            If Not mblnMandatory Then Return True
            Return mzFieldData.Value <> ""
        End Get
    End Property
#End Region

#Region " Display Fields "
    ''' <summary>
    ''' Maps the stored string to the combo: "" gives the blank item 0, True gives 1 and False gives
    ''' 2. CBool accepts "True"/"False" and numeric strings, so "1" selects 1 and "0" selects 2; any
    ''' other text throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SetDisplayValue()
        'Set up the display value for a Boolean Combo Box.
        If mzFieldData.Value = "" Then
            cboBoolean.SelectedIndex = 0
        Else
            If CBool(mzFieldData.Value) Then
                cboBoolean.SelectedIndex = 1
            Else
                cboBoolean.SelectedIndex = 2
            End If
        End If
    End Sub
#End Region

#Region " Edit And Display Graphics "
    ''' <summary>
    ''' The foreground is reset to black first, so a threshold colour applied earlier does not carry
    ''' over. Read-only mode also hides the drop-down button so no new selection can be made.
    ''' </summary>
    Protected Overrides Sub SetReadOnly()
        ComboBox.ForeColor = Color.Black
        If IsReadOnly Then
            ComboBox.BackColor = ReadonlyBackColour
            ComboBox.ReadOnly = True
            ComboBox.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Else
            ComboBox.BackColor = UpdateableBackColour
            ComboBox.ReadOnly = False
            ComboBox.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        End If
    End Sub

    Protected Overrides Sub SetMandatory()
        ' The indicator is shown only while the field is mandatory and still empty.
        SetMandatoryIndicator(mblnMandatory = True AndAlso mzFieldData.Value = "")
    End Sub

    ''' <summary>
    ''' An empty colour leaves that component as it is, so a threshold can set only the background
    ''' or only the foreground.
    ''' </summary>
    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As Cimera.Common.ThresholdColours)
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then ComboBox.BackColor = rzThresholdColours.BackColour
        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then ComboBox.ForeColor = rzThresholdColours.ForeColour
    End Sub
#End Region

#Region " Notify Form If Field changes (ie On Leave) "
    Private Sub SelectionList_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cboBoolean.Leave
        Try
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try
    End Sub

    ''' <summary>
    ''' Converts the selection back to stored form: 1 gives "1", 2 gives "0", and 0 or no selection
    ''' (-1, for example after Delete) gives "". Validation and notification run only on a real
    ''' change, and after the value is stored so both see the new value.
    ''' </summary>
    Private Sub CheckForChangeAndNotify()
        Dim zstrValue As String = ""
        If IsReadOnly Then Exit Sub

        'Get Combo Selection Value
        Select Case cboBoolean.SelectedIndex
            Case 0 : zstrValue = ""
            Case 1 : zstrValue = "1"
            Case 2 : zstrValue = "0"
        End Select

        'Exit Check State As No Change
        If zstrValue = mzFieldData.Value Then Exit Sub

        'Update Field Object and perform Validation Checks
        mzFieldData.Value = zstrValue
        ValidateInIsolation()

        NotifyFieldChanged()
    End Sub

#End Region

#Region " User Keyboard Entry "
    <ComponentModel.Category("Sub Controls")> <ComponentModel.Browsable(True)> Public ReadOnly Property ComboBox() As UltraWinEditors.UltraComboEditor
        Get
            Return cboBoolean
        End Get
    End Property

    ''' <summary>
    ''' Only applies when the combo allows typed text. Backspace is always let through, and further
    ''' characters are blocked once the text reaches the field definition's TextLength; a length of
    ''' 0 means no limit.
    ''' </summary>
    Private Sub cboBoolean_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboBoolean.KeyPress
        'Restrict Maximum Length of Text to field Definition Max Length
        'Handle as if field is Frame Size.
        Try
            If cboBoolean.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList Then Exit Sub
            If Char.ToUpper(e.KeyChar) = ChrW(Keys.Back) Then Exit Sub

            If mzFieldDef.TextLength > 0 Then
                If cboBoolean.Editor.TextLength = mzFieldDef.TextLength Then e.Handled = True
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Combo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboBoolean.KeyDown
        Try
            ' Clearing the item leaves SelectedIndex at -1, which CheckForChangeAndNotify stores
            ' as an empty value.
            If e.KeyValue = Keys.Delete Then cboBoolean.SelectedItem = Nothing
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region " User Mouse Wheel Control "
    'The mouse wheel can be used to move through a Combo box if the combo does not have focus.
    'Following code cancels this functionality.

    Private Sub Combo_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles cboBoolean.ControlAdded
        If TypeOf e.Control Is TextBox Then
            ' The handler is attached to the embedded text box as it is added and removed in
            ' Combo_ControlRemoved, so it is never attached twice.
            AddHandler CType(e.Control, TextBox).MouseWheel, AddressOf Me.Combo_MouseWheel
        End If
    End Sub

    Private Sub Combo_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles cboBoolean.ControlRemoved
        If TypeOf e.Control Is TextBox Then
            RemoveHandler CType(e.Control, TextBox).MouseWheel, AddressOf Me.Combo_MouseWheel
        End If
    End Sub

    Private Sub Combo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboBoolean.MouseWheel
        'Do not do anything if combo is dropped down.
        'This method handles mouse events when
        '   1) Mouse Wheel is moved when control has focus
        '   2) Mouse Wheel in Combo but combo does not have focus.
        Try
            ' While the list is open the wheel scrolls it normally and nothing is recorded.
            If cboBoolean.DroppedDown Then Exit Sub
            mblnMouseWheelMoved = True
            mlngMouseWheelMovedTicks = Environment.TickCount

            'Record Combo State.
            mintPreWheelMoveSelectedItemIndex = cboBoolean.SelectedIndex
            mstrPreWheelMoveSelectedItemText = cboBoolean.Text

            cboBoolean.DroppedDown = False

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Combo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBoolean.SelectionChangeCommitted
        Try
            'If the selection has changed as a result of the mouse wheel moving (when combo does not have focus)
            'then return it to its previous state.
            If mblnMouseWheelMoved Then
                mblnMouseWheelMoved = False
                ' A commit within 50 ms of a wheel move is treated as caused by the wheel and
                ' undone. For example, a wheel at tick 1000 and a commit at 1030 is reverted,
                ' while one at 1100 is accepted. The flag is cleared either way, so only the first
                ' commit is checked.
                If (Environment.TickCount - mlngMouseWheelMovedTicks) < 50 Then
                    cboBoolean.SelectedIndex = mintPreWheelMoveSelectedItemIndex
                    cboBoolean.Text = mstrPreWheelMoveSelectedItemText
                    Exit Sub
                End If
            End If
            CheckForChangeAndNotify()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' On entry, the caret is placed at the start of read-only text and at the end of editable
    ''' text, with no text selected.
    ''' </summary>
    Private Sub FieldControl_Boolean_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        If cboBoolean.ReadOnly Then
            cboBoolean.Select(0, 0)
        Else
            cboBoolean.Select(cboBoolean.Text.Length, 0)
        End If
    End Sub
End Class
