' Stands in for Infragistics.Win.UltraWinEditors.UltraCheckEditor: a check box whose changes can be
' vetted through ValidateCheckState.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.UltraWinEditors

    Public Class UltraCheckEditor
        Inherits CheckBox
        Implements ISupportInitialize

        Private WithEvents mzAppearance As Appearance

        Public Event ValidateCheckState As ValidateCheckStateEventHandler

        Public Sub New()
            AutoCheck = False
        End Sub

        Public Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then mzAppearance = New Appearance
                Return mzAppearance
            End Get
            Set(ByVal value As Appearance)
                mzAppearance = value
                mzAppearance?.ApplyTo(Me)
            End Set
        End Property

        Private Sub mzAppearance_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzAppearance.Changed
            mzAppearance.ApplyTo(Me)
        End Sub

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            ' A click only swaps between Checked and Unchecked, and Indeterminate goes to Checked,
            ' so ThreeState is ignored here; the library's editor with ThreeState set also cycles
            ' through Indeterminate.
            Dim leNew As CheckState = If(CheckState = CheckState.Checked, CheckState.Unchecked, CheckState.Checked)
            Dim lzArgs As New ValidateCheckStateEventArgs(CheckState, leNew)
            RaiseEvent ValidateCheckState(Me, lzArgs)
            If Not lzArgs.Cancel Then CheckState = lzArgs.NewCheckState
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            OnCheckedValueChanged()
        End Sub

        ''' <summary>Raises CheckedChanged; an override may undo the change instead.</summary>
        Protected Overridable Sub OnCheckedValueChanged()
            MyBase.OnCheckedChanged(EventArgs.Empty)
        End Sub

        Private Sub Init() Implements ISupportInitialize.BeginInit, ISupportInitialize.EndInit
            mzAppearance?.ApplyTo(Me)
        End Sub
    End Class

    Public Delegate Sub ValidateCheckStateEventHandler(ByVal sender As Object, ByVal e As ValidateCheckStateEventArgs)

End Namespace
