' Shows a property's title and an override toggle, and keeps a paired uc_PropValue in step with
' the toggle. Initialise links the two controls in both directions. A click on the title, the
' override label or the toggle raises Clicked. The toggle button then flips the override state,
' updates the value control and rechecks its validity.
Imports ZalvaRen.Cimera.Common
Public Class uc_PropertyLabel

    Public Event Clicked(ByVal labelControl As uc_PropertyLabel)

    Public ValueControl As uc_PropValue
    Private mProp As Prop
    Private mOverride As Boolean = False

    Private OVERRIDE_NOTSELECTED_BACKCOLOR As Color = Color.Silver
    Private OVERRIDE_SELECTED_BACKCOLOR As Color = Color.Blue

    ''' <summary>
    ''' Must run before any toggle, because ToggleOverride and the no-parent branch call methods on
    ''' ValueControl.
    ''' </summary>
    Public Sub Initialise(ByVal rProp As Prop, ByVal rValueControl As uc_PropValue)

        mProp = rProp
        ValueControl = rValueControl
        ValueControl.LabelControl = Me

        lblTitle.Text = rProp.Title

        If mProp.HasParentValue Then
            ' Read-only properties keep their inherited or overridden state, but the toggle button
            ' is hidden so it cannot be changed.
            cmdOverride.Visible = Not mProp.ReadOnly
            If mProp.GetDisplayValue() = "#I" Then
                SetNoOverride()
            Else
                SetOverride()
            End If

        Else
            cmdOverride.Visible = False
            lblOverride.Visible = False
            Me.Height = lblTitle.Height
            ' With no parent value, the value control is forced into non-override mode, which
            ' keeps its edit panel visible.
            ValueControl.SetOverride(False)
        End If

    End Sub

    Public ReadOnly Property Prop() As Prop
        Get
            Return mProp
        End Get
    End Property

    Public ReadOnly Property Override() As Boolean
        Get
            Return mOverride
        End Get
    End Property

    Private Sub cmdOverride_Click(sender As Object, e As EventArgs) Handles cmdOverride.Click
        Try
            ' The read-only check returns before Clicked is raised, so a read-only property
            ' neither reports the click nor toggles.
            If Prop.ReadOnly Then Exit Sub

            ' Clicked is raised before toggling, so handlers see the state from before the click.
            RaiseEvent Clicked(Me)

            ToggleOverride()

        Catch ex As Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lblOverride_Click(sender As Object, e As EventArgs) Handles lblOverride.Click
        Try
            RaiseEvent Clicked(Me)
        Catch ex As Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        Try
            RaiseEvent Clicked(Me)
        Catch ex As Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Flips this label's own state first and then copies mOverride to the value control, so the
    ''' two stay matched, and revalidates because the editable value may have appeared or
    ''' disappeared.
    ''' </summary>
    Public Sub ToggleOverride()
        If mOverride Then
            SetNoOverride()
        Else
            SetOverride()
        End If
        ValueControl.SetOverride(mOverride)
        ValueControl.CheckValid()
    End Sub

    Private Sub SetOverride()
        lblOverride.Visible = True
        ' Grows the label to fit the override label beneath the title.
        Me.Height = (lblTitle.Height + lblOverride.Height)
        cmdOverride.Appearance.BackColor = OVERRIDE_SELECTED_BACKCOLOR
        mOverride = True
    End Sub

    Private Sub SetNoOverride()
        lblOverride.Visible = False
        Me.Height = (lblTitle.Height)
        cmdOverride.Appearance.BackColor = OVERRIDE_NOTSELECTED_BACKCOLOR
        mOverride = False
    End Sub

    Public Sub ShowSelected()
        Me.BackColor = SystemColors.Highlight
        Me.ForeColor = SystemColors.HighlightText
    End Sub

    Public Sub ShowDeselected()
        Me.BackColor = Color.White
        Me.ForeColor = Color.Black
    End Sub

    Public Sub ShowSelectedInactive()
        Me.BackColor = Color.LightGray
        Me.ForeColor = Color.Black
    End Sub

End Class
