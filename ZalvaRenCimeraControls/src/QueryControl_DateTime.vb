' Lets the user enter a date, a date and time, or a time as a query value. The field type in
' meFieldType picks which editors InitialiseControl shows and how wide the control is. Values
' turns the editor contents into a single string and back, combining date and time as UTC when
' both are used. Any edit passes the current value to NotifyValueChange, and Enter passes through
' NotifyEnterPressed.
Imports ZalvaRen.Cimera.Common

Public Class QueryControl_DateTime
    Inherits QueryControl_Base

    Public Sub New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Field types other than these three leave the layout untouched, because there is no Case
    ''' Else.
    ''' </summary>
    Protected Overrides Sub InitialiseControl()

        Select Case meFieldType

            Case FieldDef.FieldType.FieldType_Date

                DateBox.Visible = True
                TimeBox.Visible = False
                lblTime.Visible = False
                Me.Width = DateBox.Width

            Case FieldDef.FieldType.FieldType_DateTime

                DateBox.Visible = True
                ' Puts the time editor at offset 144, beside the date editor, and the total width
                ' of 184 is meant to span both.
                TimeBox.Left = 144

                DateBox.Visible = True
                TimeBox.Visible = True
                lblTime.Visible = True
                Me.Width = 184

            Case FieldDef.FieldType.FieldType_Time

                DateBox.Visible = False
                TimeBox.Visible = True
                ' The date editor is hidden, so the time editor moves to the left edge and the
                ' control shrinks to its width.
                TimeBox.Left = 0
                lblTime.Visible = False
                Me.Width = TimeBox.Width


        End Select

    End Sub

    Public Overrides Property Values() As Common.Strings
        Get
            ' Return the value entered by the user.

            Dim zStrings As Common.Strings

            ' Each field type gives exactly one string, and any other type throws here, whereas
            ' the setter ignores such types.
            Select Case meFieldType

                Case FieldDef.FieldType.FieldType_Date
                    zStrings = New Common.Strings(DateBoxValue.ToString)

                Case FieldDef.FieldType.FieldType_DateTime
                    ' The date part and the time part go into one CimeraDateTime in UTC mode, so
                    ' the result is a single combined string.
                    zStrings = New Common.Strings(New Common.CimeraDateTime(DateBoxValue, TimeBoxValue, Common.CimeraDateTime.TimeZoneMode.Utc).ToString)

                Case FieldDef.FieldType.FieldType_Time
                    zStrings = New Common.Strings(TimeBoxValue.ToString)

                Case Else
                    Throw New Common.UnexpectedEnumValueException(Of FieldDef.FieldType)(meFieldType)

            End Select

            Return zStrings

        End Get
        Set(ByVal value As Common.Strings)

            ' Limit to first value.

            Select Case meFieldType

                ' Only value.Item(0) is read in each case, so any later values are dropped.
                Case FieldDef.FieldType.FieldType_Date
                    DateBoxValue() = New Common.CimeraDate(value.Item(0))

                Case FieldDef.FieldType.FieldType_DateTime
                    Dim zDateTime As New Common.CimeraDateTime(value.Item(0))
                    ' The combined value is split back in UTC, the same mode the getter used, so
                    ' reading the value back returns what was written.
                    DateBoxValue() = zDateTime.GetDate(Common.CimeraDateTime.TimeZoneMode.Utc)
                    TimeBoxValue() = zDateTime.GetTime(Common.CimeraDateTime.TimeZoneMode.Utc)

                Case FieldDef.FieldType.FieldType_Time
                    TimeBoxValue() = New Common.CimeraTime(value.Item(0))

            End Select

        End Set
    End Property

    <System.ComponentModel.Category("Sub Controls")> _
    <System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property DateBox() As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
        Get
            DateBox = UltraDateTimeEditor1
        End Get
    End Property

    <System.ComponentModel.Category("Sub Controls")> _
    <System.ComponentModel.Browsable(True)> _
    Public ReadOnly Property TimeBox() As Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit
        Get
            TimeBox = txtTime
        End Get
    End Property

    <System.ComponentModel.Category("Sub Controls")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property DateBoxValue() As Common.CimeraDate
        Get
            DateBoxValue = New Common.CimeraDate(CDate(DateBox.Value))
        End Get
        Set(ByVal value As Common.CimeraDate)

            ' A null CimeraDate clears the editor by setting its Value to Nothing instead of
            ' converting the value to a date.
            If value.IsNull Then
                DateBox.Value = Nothing
            Else
                DateBox.Value = value.ToDate
            End If

        End Set
    End Property

    <System.ComponentModel.Category("Sub Controls")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property TimeBoxValue() As Common.CimeraTime

        Get

            ' An empty masked editor reports DBNull, and that case is built from an empty string
            ' instead of the editor's text.
            If TypeOf TimeBox.Value Is DBNull Then
                TimeBoxValue = New Common.CimeraTime("")
            Else
                TimeBoxValue = New Common.CimeraTime(TimeBox.Text)
            End If

        End Get
        Set(ByVal value As Common.CimeraTime)
            ' The time is written as its ShortTime text, which the masked editor holds as typed
            ' characters.
            TimeBox.Text = value.ShortTime
        End Set
    End Property

    ''' <summary>
    ''' Both editors share this handler, so a change to either one reports the whole current Values
    ''' as a string. Errors, such as the Values getter throwing, are shown in the error form and do
    ''' not propagate.
    ''' </summary>
    Private Sub DateTimeComponent_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltraDateTimeEditor1.ValueChanged, txtTime.ValueChanged
        Try

            NotifyValueChange(Me.Values.ToString)

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub cboboolean_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTime.KeyPress, UltraDateTimeEditor1.KeyPress
        Try

            'If keypress is "enter", notify, set handled to true and exit.
            If Char.ToUpper(e.KeyChar) = Chr(13) Then
                Me.NotifyEnterPressed()
                e.Handled = True
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try

    End Sub

End Class
