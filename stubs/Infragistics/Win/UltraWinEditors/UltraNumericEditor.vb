' Stands in for Infragistics.Win.UltraWinEditors.UltraNumericEditor: a spin box for whole numbers
' whose mask ("n,nnn", "-nnn") sets the digits and the sign it accepts.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinMaskedEdit

Namespace Win.UltraWinEditors


    Public Class UltraNumericEditor
        Inherits TextEditorControlBase

        Private WithEvents mzSpin As New NumericUpDown
        Private moMinValue As Object
        Private moMaxValue As Object
        Private mstrMaskInput As String = ""
        Private mblnReadOnly As Boolean

        Public Sub New()
            mzSpin.Maximum = Integer.MaxValue
            AttachInner()
            Size = New Size(100, 21)
        End Sub

        Protected Overrides ReadOnly Property InnerControl As Control
            Get
                Return mzSpin
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                Return CInt(mzSpin.Value)
            End Get
            Set(ByVal value As Object)
                Dim ldValue As Decimal = 0
                If value IsNot Nothing AndAlso Not IsDBNull(value) AndAlso Not Decimal.TryParse(value.ToString, ldValue) Then ldValue = 0
                mzSpin.Value = Math.Max(mzSpin.Minimum, Math.Min(mzSpin.Maximum, ldValue))
            End Set
        End Property

        Public Property MinValue As Object
            Get
                Return moMinValue
            End Get
            Set(ByVal value As Object)
                moMinValue = value
                ApplyLimits()
            End Set
        End Property

        Public Property MaxValue As Object
            Get
                Return moMaxValue
            End Get
            Set(ByVal value As Object)
                moMaxValue = value
                ApplyLimits()
            End Set
        End Property

        Public Property MaskInput As String
            Get
                Return mstrMaskInput
            End Get
            Set(ByVal value As String)
                mstrMaskInput = If(value, "")
                mzSpin.ThousandsSeparator = mstrMaskInput.Contains(",")
                ApplyLimits()
            End Set
        End Property

        Private Sub ApplyLimits()
            ' Only the count of "n" characters, a leading "-" and a comma are read from the mask,
            ' so a decimal part such as ".nn" is ignored and input stays whole numbers, unlike the
            ' library's editor.
            Dim liDigits As Integer = mstrMaskInput.Count(Function(c) c = "n"c)
            Dim ldMaskMax As Decimal = If(liDigits > 0 AndAlso liDigits < 10, CDec(10 ^ liDigits - 1), Integer.MaxValue)
            Dim ldMin As Decimal = If(mstrMaskInput.StartsWith("-"), -ldMaskMax, 0)
            If moMinValue IsNot Nothing Then ldMin = Math.Max(ldMin, Convert.ToDecimal(moMinValue))
            Dim ldMax As Decimal = ldMaskMax
            If moMaxValue IsNot Nothing Then ldMax = Math.Min(ldMax, Convert.ToDecimal(moMaxValue))
            If ldMax < ldMin Then ldMax = ldMin
            mzSpin.Minimum = Decimal.MinValue
            mzSpin.Maximum = ldMax
            mzSpin.Minimum = ldMin
        End Sub

        ''' <summary>
        ''' These are only stored, and nothing in this stub reads them: no prompt characters,
        ''' display format or button alignment reach the spin box.
        ''' </summary>
        Public Property PromptChar As Char = "_"c
        Public Property FormatString As String
        Public Property MaskDisplayMode As MaskMode
        Public Property SpinButtonAlignment As ButtonAlignment

        Public Property SpinButtonDisplayStyle As ButtonDisplayStyle
            Get
                Return If(mzSpin.Controls(0).Visible, ButtonDisplayStyle.Always, ButtonDisplayStyle.Never)
            End Get
            Set(ByVal value As ButtonDisplayStyle)
                mzSpin.Controls(0).Visible = (value <> ButtonDisplayStyle.Never)
            End Set
        End Property

        Public Property SpinIncrement As Object
            Get
                Return mzSpin.Increment
            End Get
            Set(ByVal value As Object)
                mzSpin.Increment = Convert.ToDecimal(value)
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return mblnReadOnly
            End Get
            Set(ByVal value As Boolean)
                mblnReadOnly = value
                mzSpin.ReadOnly = value
                mzSpin.Increment = If(value, 0, 1)
            End Set
        End Property

        Private Sub mzSpin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mzSpin.ValueChanged
            OnValueChanged(e)
        End Sub
    End Class

End Namespace
