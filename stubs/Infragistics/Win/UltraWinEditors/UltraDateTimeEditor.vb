' Stands in for Infragistics.Win.UltraWinEditors.UltraDateTimeEditor: a date (and time) picker whose
' Value is Nothing while no date is set; it then shows an empty box.
Imports System.ComponentModel
Imports System.Globalization
Imports Infragistics.Win

Namespace Win.UltraWinEditors

    Public Class UltraDateTimeEditor
        Inherits TextEditorControlBase

        Private WithEvents mzPicker As New DateTimePicker
        Private mstrMaskInput As String = ""
        Private mstrFormatString As String = ""
        Private meDropDownButtonDisplayStyle As ButtonDisplayStyle
        Private mblnReadOnly As Boolean
        Private mblnNoDate As Boolean

        Public Event AfterDropDown As EventHandler
        Public Event AfterCloseUp As EventHandler

        Public Sub New()
            mzPicker.Format = DateTimePickerFormat.Short
            AttachInner()
            Size = New Size(144, 21)
        End Sub

        Protected Overrides ReadOnly Property InnerControl As Control
            Get
                Return mzPicker
            End Get
        End Property

        ' Sized to its content as the real editor (AutoSize): a docked or shrunk editor keeps the picker's height.
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            MyBase.SetBoundsCore(x, y, width, mzPicker.PreferredSize.Height, specified)
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                If mblnNoDate Then Return Nothing
                Return mzPicker.Value
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse IsDBNull(value) OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                    ' The picker keeps today's date, where its drop-down opens.
                    mblnNoDate = True
                    mzPicker.Value = Date.Today
                Else
                    Dim ldValue As Date = CDate(value)
                    If ldValue < mzPicker.MinDate Then ldValue = mzPicker.MinDate
                    If ldValue > mzPicker.MaxDate Then ldValue = mzPicker.MaxDate
                    mblnNoDate = False
                    mzPicker.Value = ldValue
                End If
                ApplyFormat()
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property DateTime As Date
            Get
                Return mzPicker.Value
            End Get
            Set(ByVal value As Date)
                Me.Value = value
            End Set
        End Property

        Public Property MaskInput As String
            Get
                Return mstrMaskInput
            End Get
            Set(ByVal value As String)
                mstrMaskInput = If(value, "")
                ApplyFormat()
            End Set
        End Property

        Public Property FormatString As String
            Get
                Return mstrFormatString
            End Get
            Set(ByVal value As String)
                mstrFormatString = If(value, "")
                ApplyFormat()
            End Set
        End Property

        Private Sub ApplyFormat()
            Dim lzFormat As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
            If mblnNoDate Then
                mzPicker.Format = DateTimePickerFormat.Custom
                mzPicker.CustomFormat = " "
            ElseIf mstrFormatString <> "" Then
                mzPicker.Format = DateTimePickerFormat.Custom
                mzPicker.CustomFormat = mstrFormatString
            ElseIf mstrMaskInput.Contains("{time}") OrElse mstrMaskInput.Contains("{longtime}") Then
                mzPicker.Format = DateTimePickerFormat.Custom
                mzPicker.CustomFormat = lzFormat.ShortDatePattern & " " & If(mstrMaskInput.Contains("{longtime}"), lzFormat.LongTimePattern, lzFormat.ShortTimePattern)
            Else
                ' Custom as in the other cases: a change of Format recreates the picker's window (Mono), which loses the keyboard.
                mzPicker.Format = DateTimePickerFormat.Custom
                mzPicker.CustomFormat = lzFormat.ShortDatePattern
            End If
            mzPicker.Invalidate()
        End Sub

        Public Property DropDownButtonDisplayStyle As ButtonDisplayStyle
            Get
                Return meDropDownButtonDisplayStyle
            End Get
            Set(ByVal value As ButtonDisplayStyle)
                meDropDownButtonDisplayStyle = value
                ' Read-only, the picker (disabled) keeps its drop-down arrow: narrower than its spin buttons, it leaves the date room.
                mzPicker.ShowUpDown = (value = ButtonDisplayStyle.Never AndAlso Not mblnReadOnly)
            End Set
        End Property

        ''' <summary>
        ''' Only stored: the picker shows no spin buttons because of this value, unlike the
        ''' library's editor.
        ''' </summary>
        Public Property SpinButtonDisplayStyle As ButtonDisplayStyle

        Public Property [ReadOnly] As Boolean
            Get
                Return mblnReadOnly
            End Get
            Set(ByVal value As Boolean)
                mblnReadOnly = value
                ' Read-only disables the inner picker, so it greys out and cannot take focus,
                ' whereas the library's read-only editor stays enabled and only refuses edits.
                mzPicker.Enabled = Not value
            End Set
        End Property

        Private Sub mzPicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mzPicker.ValueChanged
            OnValueChanged(e)
        End Sub

        Private Sub mzPicker_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles mzPicker.DropDown
            RaiseEvent AfterDropDown(Me, e)
        End Sub

        ' A click into an empty box (or on its drop-down button) starts from today's date; Delete empties the box.
        Private Sub mzPicker_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles mzPicker.MouseDown
            If mblnNoDate Then Value = mzPicker.Value
        End Sub

        Private Sub mzPicker_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mzPicker.KeyDown
            If e.KeyCode = Keys.Delete Then Value = Nothing
        End Sub

        Private Sub mzPicker_CloseUp(ByVal sender As Object, ByVal e As EventArgs) Handles mzPicker.CloseUp
            RaiseEvent AfterCloseUp(Me, e)
        End Sub
    End Class

End Namespace
