' Shows a stored string field as a date box, a time box or both, chosen from the field
' definition's type, and writes edits back to the field as strings. InitialiseControl sets the
' mode, which decides what is visible and the width, sizes the control and loads the stored value
' into the boxes. The boxes then hold the working value until CheckForChangeAndNotify rebuilds a
' string from them and compares it with the stored one; only a difference is stored, validated and
' reported. That write-back runs when focus leaves, when the now button is clicked, and, in
' date-only mode, when a value is picked from the calendar drop-down.
Option Explicit On
Option Strict On


Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win

Public Class FieldControl_DateTime
    Inherits FieldControl_Base
    ''' <summary>
    ''' The current mode decides which boxes are shown, how wide the control is and which box values
    ''' are written back. It is set through Mode so that visibility and width follow it.
    ''' </summary>
    Private meMode As DisplayMode = DisplayMode.DateTime
    ''' <summary>
    ''' InitialiseControl casts the field type number straight to this enum, so only types numbered
    ''' 6, 7 or 8 match a case in the Mode setter and in CheckForChangeAndNotify.
    ''' </summary>
    Public Enum DisplayMode
        [Date] = 6
        Time = 7
        DateTime = 8
    End Enum
    Private mstrInitialValue As String
    ''' <summary>
    ''' True only between the calendar opening and closing up, so DateEditor_ValueChanged can tell a
    ''' calendar pick from typing.
    ''' </summary>
    Private mblnDropDown As Boolean = False

#Region " Overrides "

    Protected Overrides Sub InitialiseControl()
        Try
            Mode = CType(mzFieldDef.Type, DisplayMode)
            If mzDisplayItem IsNot Nothing Then
                'Set the number of rows to hold the prompt
                Dim zintDisplaySize As Integer = mzDisplayItem.ControlHeight
                ' A negative height count is treated as one row. For example, a base height of 20
                ' with a count of 3 gives 60.
                If zintDisplaySize < 0 Then
                    zintDisplaySize = 1
                End If
                Me.Height = Me.Height * zintDisplaySize

                'Apply Tooltips to component controls
                mzTooltip.SetToolTip(DateBox, mzDisplayItem.HelpText)
                mzTooltip.SetToolTip(TimeBox, mzDisplayItem.HelpText)
            End If

            ' The value is loaded before validation, so a field that already holds an unsaved
            ' change shows its validation state as soon as it appears.
            SetDisplayValue()
            If mzFieldData.IsChanged() Then
                ValidateInIsolation()
            End If

        Catch zexInitialize As FieldControl_InitializeException
            ' Initialisation errors are rethrown as they are, so they are not wrapped a second
            ' time by the handler below.
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising DateTime Control", ex.ToString)
        End Try

    End Sub

    Protected Overrides Sub SetDisplayValue()

        'Set the Initial value (so the underlying value isn't changed unnecessarily)
        If mzFieldData.Value = "" Then
            ' An empty stored value resets both boxes whatever the mode, and the type-specific
            ' parsing below is skipped.
            DateBoxValue = New CimeraDate
            TimeBoxValue = New CimeraTime
            Exit Sub
        End If
        Try
            ' The type is read from the field definition rather than meMode. A date-time value is
            ' split into its date and time parts using SnapTime, the same mode
            ' CheckForChangeAndNotify uses to join them again.
            Select Case mzFieldDef.Type
                Case FieldDef.FieldType.Date
                    DateBoxValue = New CimeraDate(mzFieldData.Value)
                Case FieldDef.FieldType.DateTime
                    Dim zCimeraDateTime As New CimeraDateTime(mzFieldData.Value)
                    DateBoxValue = zCimeraDateTime.GetDate(CimeraDateTime.TimeZoneMode.SnapTime)
                    TimeBoxValue = zCimeraDateTime.GetTime(CimeraDateTime.TimeZoneMode.SnapTime)
                Case FieldDef.FieldType.Time
                    TimeBoxValue = New CimeraTime(mzFieldData.Value)
            End Select

        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error setting value in DateTime control. Value:""" & mzFieldData.Value & """", ex.ToString)
        End Try

    End Sub

    Protected Overrides Sub SetReadOnly()

        ' The text colour is reset to black on every call, which clears any threshold fore colour
        ' applied earlier.
        DateBox.ForeColor = Color.Black
        TimeBox.ForeColor = Color.Black

        If IsReadOnly Then
            DateBox.BackColor = ReadonlyBackColour
            TimeBox.BackColor = ReadonlyBackColour
            DateBox.ReadOnly = True
            DateBox.DropDownButtonDisplayStyle = ButtonDisplayStyle.Never
            TimeBox.ReadOnly = True
            cmdNow.Visible = False
        Else
            DateBox.BackColor = UpdateableBackColour
            TimeBox.BackColor = UpdateableBackColour
            DateBox.ReadOnly = False
            DateBox.DropDownButtonDisplayStyle = ButtonDisplayStyle.Always
            TimeBox.ReadOnly = False
            ' In date-only mode the now button stays hidden even when the control is editable.
            If meMode <> DisplayMode.Date Then
                cmdNow.Visible = True
            End If
        End If
        cmdNow.Enabled = Not IsReadOnly
    End Sub

    Protected Overrides Sub SetMandatory()
        ' The indicator reflects the stored value, so typing in a box changes it only after the
        ' text is written back.
        SetMandatoryIndicator(mblnMandatory AndAlso mzFieldData.Value = "")
    End Sub

    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As ThresholdColours)

        'BackColour
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then
            DateBox.BackColor = rzThresholdColours.BackColour
            TimeBox.Appearance.BackColor = rzThresholdColours.BackColour
        End If

        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then
            DateBox.ForeColor = rzThresholdColours.ForeColour
            TimeBox.Appearance.ForeColor = rzThresholdColours.ForeColour
        End If
    End Sub

#End Region

    Private Sub DateTime_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Try
            ' Leaving the control is the main point where typed text reaches the field. Errors are
            ' displayed instead of escaping the event handler.
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try
    End Sub

    Public Sub CheckForChangeAndNotify()
        ' A read-only control never writes back. Comparing the string forms means an unchanged
        ' value causes no validation and no notification.
        If Not IsReadOnly Then
            Select Case meMode
                Case DisplayMode.Date
                    If mzFieldData.Value = DateBoxValue.ToString Then Exit Sub
                    mzFieldData.Value = DateBoxValue.ToString
                Case DisplayMode.DateTime
                    ' The date and time boxes are joined with SnapTime to rebuild the single
                    ' stored string.
                    Dim zCimeraDateTime As New CimeraDateTime(DateBoxValue, TimeBoxValue, CimeraDateTime.TimeZoneMode.SnapTime)
                    If mzFieldData.Value = zCimeraDateTime.ToString Then Exit Sub
                    mzFieldData.Value = zCimeraDateTime.ToString
                Case DisplayMode.Time
                    If mzFieldData.Value = TimeBoxValue.ToString Then Exit Sub
                    mzFieldData.Value = TimeBoxValue.ToString
            End Select
            ' Validation runs before listeners are told of the change, so they see the new
            ' validation state.
            ValidateInIsolation()
            NotifyFieldChanged()
        End If
    End Sub

#Region "Sorting Out Display"

    Private Sub FieldControl_DateTime_Resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize
        Try
            CalculateAndSetWidth()
            ' The height always follows the date editor's height, whatever height was set before
            ' the resize.
            Me.Height = Me.DateBox.Height
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub CalculateAndSetWidth()
        Dim zintControlWidth As Integer
        zintControlWidth = pnlIndicator.Width
        ' Example: indicator 10, date editor 100, time label 20, time editor 50, spacer 5 and now
        ' button 30 give 215 in DateTime mode and 95 in Time mode. A larger user width of 300
        ' would win.
        If meMode <> DisplayMode.Time Then zintControlWidth += Me.DateEditor.Width
        If meMode = DisplayMode.DateTime Then zintControlWidth += Me.lblTime.Width
        If meMode <> DisplayMode.Date Then
            zintControlWidth += Me.TimeEditor.Width
            zintControlWidth += Me.lblNowSpacer.Width + Me.cmdNow.Width
        End If
        Me.Width = Math.Max(zintControlWidth, GetUserWidth())
    End Sub

    Private Function GetUserWidth() As Integer
        ' With no display item there is no user width, so the computed width is used.
        If mzDisplayItem Is Nothing Then
            Return 0
        Else
            Return mzDisplayItem.ControlWidth
        End If
    End Function

#End Region

#Region "Public Properties"

    ' Exposed Properties

    <System.ComponentModel.Category("Misc"), System.ComponentModel.Browsable(True)> _
        Public Property Mode() As DisplayMode
        Get
            Return meMode
        End Get

        Set(ByVal value As DisplayMode)
            meMode = value
            Select Case meMode
                ' Date mode hides every time part. DateTime and Time leave the now button's
                ' visibility to SetReadOnly.
                Case DisplayMode.Date
                    Me.DateBox.Visible = True

                    Me.TimeBox.Visible = False
                    Me.lblTime.Visible = False
                    Me.lblNowSpacer.Visible = False
                    Me.cmdNow.Visible = False
                Case DisplayMode.DateTime
                    Me.DateBox.Visible = True
                    Me.DateBox.Visible = True
                    Me.TimeBox.Visible = True
                    Me.lblTime.Visible = True
                Case DisplayMode.Time
                    Me.DateBox.Visible = False
                    Me.TimeBox.Visible = True
                    Me.lblTime.Visible = False
                    Me.Width = Me.TimeBox.Width
            End Select

            CalculateAndSetWidth()

        End Set
    End Property

    <System.ComponentModel.Category("Sub Controls"), System.ComponentModel.Browsable(True)> _
        Public ReadOnly Property DateBox() As UltraDateTimeEditor
        Get
            Return DateEditor
        End Get
    End Property

    <System.ComponentModel.Category("Sub Controls"), System.ComponentModel.Browsable(True)> _
        Public ReadOnly Property TimeBox() As UltraWinMaskedEdit.UltraMaskedEdit
        Get
            Return TimeEditor
        End Get
    End Property

    <System.ComponentModel.Category("Sub Controls"), System.ComponentModel.Browsable(True)> _
            Public Property DateBoxValue() As CimeraDate
        Get
            Return New CimeraDate(CDate(DateBox.Value))
        End Get
        Set(ByVal value As CimeraDate)
            ' A null value clears the editor. Otherwise it is converted to a Date for display.
            If value.IsNull Then
                DateBox.Value = Nothing
            Else
                DateBox.Value = value.ToDate
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Sub Controls"), System.ComponentModel.Browsable(True)> _
    Public Property TimeBoxValue() As CimeraTime
        Get
            ' A DBNull value gives an empty time. Otherwise the time is parsed from the displayed
            ' text rather than from Value.
            If TypeOf TimeBox.Value Is System.DBNull Then
                Return New CimeraTime("")
            Else
                Return New CimeraTime(TimeBox.Text)
            End If
        End Get
        Set(ByVal value As CimeraTime)
            If value.IsNull Then
                TimeBox.Text = ""
            Else
                ' The time is written as text in its short form, which is the text the getter
                ' parses back.
                TimeBox.Text = value.ShortTime()
            End If
        End Set
    End Property

#End Region
    Private Sub cmdNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNow.Click
        Try

            ' Date mode sets nothing here because its now button is hidden. Time mode takes the
            ' local time directly, while DateTime splits it with SnapTime like stored values.
            Select Case meMode
                Case DisplayMode.Time
                    TimeBoxValue = New CimeraTime(Now)
                Case DisplayMode.DateTime
                    Dim zNow As New CimeraDateTime(Now, CimeraDateTime.TimeZoneMode.SnapTime)
                    DateBoxValue = zNow.GetDate(CimeraDateTime.TimeZoneMode.SnapTime)
                    TimeBoxValue = zNow.GetTime(CimeraDateTime.TimeZoneMode.SnapTime)
            End Select

            ' The boxes are set first, so the field is written back from them.
            CheckForChangeAndNotify()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try

    End Sub

    'NOTE: every time the Drop Down button is clicked or doubleclicked, the Value Changed Event is FIRED (i.e. even though the value isn't changed)
    Private Sub DateEditor_AfterDropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateEditor.AfterDropDown
        ' The calendar opening marks the start of a pick. Any ValueChanged raised while the
        ' calendar is open then counts as a calendar choice.
        mblnDropDown = True
    End Sub

    Private Sub DateEditor_AfterCloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateEditor.AfterCloseUp
        mblnDropDown = False
    End Sub

    Private Sub DateEditor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateEditor.ValueChanged
        ' Only date-only mode writes back on a calendar pick. Because the event also fires when
        ' nothing changed, the string comparison in CheckForChangeAndNotify stops false
        ' notifications.
        If meMode = DisplayMode.Date AndAlso mblnDropDown Then
            CheckForChangeAndNotify()
        End If
    End Sub
End Class
