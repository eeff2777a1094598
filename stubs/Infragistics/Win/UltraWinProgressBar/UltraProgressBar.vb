' Stands in for Infragistics.Win.UltraWinProgressBar.UltraProgressBar: a progress bar whose text
' "[Formatted]" shows the percentage done.
Imports Infragistics.Win

Namespace Win.UltraWinProgressBar

    ''' <summary>
    ''' Only Appearance colours the fill here; the library's progress bar also has a separate
    ''' FillAppearance for the filled part, which this stub does not offer.
    ''' </summary>
    Public Class UltraProgressBar
        Inherits Control

        Private miMinimum As Integer
        Private miMaximum As Integer = 100
        Private miValue As Integer
        Private WithEvents mzAppearance As Appearance

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            Text = "[Formatted]"
        End Sub

        Public Property Minimum As Integer
            Get
                Return miMinimum
            End Get
            Set(ByVal value As Integer)
                miMinimum = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return miMaximum
            End Get
            Set(ByVal value As Integer)
                miMaximum = value
                Invalidate()
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return miValue
            End Get
            Set(ByVal value As Integer)
                miValue = Math.Max(miMinimum, Math.Min(miMaximum, value))
                Invalidate()
            End Set
        End Property

        Public Property [Step] As Integer = 10

        Public Sub PerformStep()
            Value = miValue + [Step]
        End Sub

        Public Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then mzAppearance = New Appearance
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = value
                Invalidate()
            End Set
        End Property

        Private Sub mzAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzAppearance.Changed
            Invalidate()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.FillRectangle(SystemBrushes.Window, ClientRectangle)
            Dim ldFraction As Double = If(miMaximum > miMinimum, (miValue - miMinimum) / CDbl(miMaximum - miMinimum), 0)
            Using lzFill As New SolidBrush(If(mzAppearance IsNot Nothing AndAlso Not mzAppearance.BackColor.IsEmpty, mzAppearance.BackColor, SystemColors.Highlight))
                e.Graphics.FillRectangle(lzFill, 1, 1, CInt((Width - 2) * ldFraction), Height - 2)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            ' Only the "[Formatted]" token is replaced; other text tokens that the library's
            ' progress bar fills in stay as typed here.
            Dim lstrText As String = Text.Replace("[Formatted]", CInt(ldFraction * 100).ToString & "%")
            Dim lzFore As Color = If(mzAppearance IsNot Nothing AndAlso Not mzAppearance.ForeColor.IsEmpty, mzAppearance.ForeColor, ForeColor)
            TextRenderer.DrawText(e.Graphics, lstrText, Font, ClientRectangle, lzFore, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub
    End Class

End Namespace
