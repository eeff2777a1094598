' Stands in for Infragistics.Win.Misc.UltraPanel: a panel whose children live in its ClientArea.
Imports System.ComponentModel
Imports Infragistics.Win

Namespace Win.Misc

    Public Class UltraPanel
        Inherits Panel

        ''' <summary>
        ''' ClientArea is a plain WinForms Panel filling this one, where the library uses its own
        ''' client-area class.
        ''' </summary>
        Private ReadOnly mzClientArea As New Panel With {.Dock = DockStyle.Fill}
        Private WithEvents mzAppearance As Appearance
        Private meBorderStyle As UIElementBorderStyle

        Public Sub New()
            Controls.Add(mzClientArea)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ClientArea As Panel
            Get
                Return mzClientArea
            End Get
        End Property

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

        Public Shadows Property BorderStyle As UIElementBorderStyle
            Get
                Return meBorderStyle
            End Get
            Set(ByVal value As UIElementBorderStyle)
                meBorderStyle = value
                MyBase.BorderStyle = ToBorderStyle(value, System.Windows.Forms.BorderStyle.None)
            End Set
        End Property
    End Class

End Namespace
