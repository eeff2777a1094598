' Edits one property value and, when the property inherits a parent value, shows that inherited
' value in a read-only box beside the editable panel. Derived controls call Init with the property
' and an optional editor, and Init picks the starting override state. The paired uc_PropertyLabel
' drives later changes through SetOverride(Boolean), which shows or hides the edit panel and
' resizes the control. Derived controls raise PropChanged through OnPropChanged.
Imports Infragistics.Win.Misc
Imports ZalvaRen.Cimera.Common
Public Class uc_PropValue

    Public Event PropChanged(ByVal sender As uc_PropValue)

    Private mProp As Prop
    Private mOverride As Boolean
    Private mEditor As IEditProperty
    Protected mNormalFont As New Font(CimeraGlobal.CimeraDefaultFont, FontStyle.Regular)
    Protected mBoldFont As New Font(CimeraGlobal.CimeraDefaultFont, FontStyle.Bold)

    Public LabelControl As uc_PropertyLabel

    ''' <summary>
    ''' Assigns mProp before any override call because SetNoOverride reads Prop.HasParentValue, and
    ''' SetOverride calls SetFocus, which derived controls must supply.
    ''' </summary>
    Protected Sub Init(ByVal rProp As Prop, ByVal rEditor As IEditProperty)

        mProp = rProp
        mEditor = rEditor

        ' Get the parent value for display in readonly textbox
        If mProp.HasParentValue Then

            txtReadOnly.Text = mProp.GetParentDisplayValue()

            ' if no editor has been passed, (or editor can only display strings and has a short value,) then remove the ellipses button
            If mEditor Is Nothing OrElse (TypeOf mEditor Is PropertyEditor_String AndAlso txtReadOnly.Text.Length <= 50) Then
                Me.Controls.Remove(cmdDisplayParent)
                txtReadOnly.Width = Me.Width
            End If

            ' The "#I" display value starts the control in non-override mode; any other value
            ' starts it in override mode. uc_PropertyLabel.Initialise applies the same test, so
            ' the two controls begin in matching states.
            If mProp.GetDisplayValue() = "#I" Then
                SetNoOverride()
            Else
                SetOverride()
            End If

        Else
            ' Without a parent value there is nothing inherited to show, so only the edit panel
            ' stays and the control shrinks to the panel's height.
            Me.Controls.Remove(txtReadOnly)
            Me.Controls.Remove(cmdDisplayParent)
            Me.Height = pnlEditControl.Height
        End If

    End Sub

    Public ReadOnly Property Prop() As Prop
        Get
            Return mProp
        End Get
    End Property

    Public ReadOnly Property IsOverride() As Boolean
        Get
            Return mOverride
        End Get
    End Property

    Public ReadOnly Property Editor() As IEditProperty
        Get
            Return mEditor
        End Get
    End Property

    Private Sub cmdEditor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDisplayParent.Click
        If mEditor IsNot Nothing Then
            Try
                ' Editor failures are caught and shown in the error form rather than left to
                ' escape the click handler.
                mEditor.DisplayProperty(Prop, txtReadOnly.Text)
            Catch ex As Exception
                Call Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            End Try
        End If
    End Sub

    Public Sub SetOverride(ByVal rOverride As Boolean)
        If rOverride Then
            SetOverride()
        Else
            SetNoOverride()
        End If
    End Sub

    Private Sub SetOverride()
        pnlEditControl.Visible = True
        ' The height fits the edit panel plus the parent-value row.
        Me.Height = pnlEditControl.Height + cmdDisplayParent.Height
        mOverride = True
        SetFocus()
    End Sub

    Private Sub SetNoOverride()
        ' With a parent value, the edit panel is hidden so only the inherited value shows.
        pnlEditControl.Visible = Not Prop.HasParentValue
        Me.Height = (cmdDisplayParent.Height)
        mOverride = False
    End Sub

    ''' <summary>
    ''' The base versions of these three members throw NotImplementedException, so every derived
    ''' control must override them before Init, SetOverride or uc_PropertyLabel.ToggleOverride reach
    ''' them.
    ''' </summary>
    Public Overridable Function CheckValid() As Boolean
        Throw New NotImplementedException
    End Function

    Public Overridable Function IsValid() As Boolean
        Throw New NotImplementedException
    End Function

    Public Overridable Sub SetFocus()
        Throw New NotImplementedException
    End Sub

    ''' <summary>
    ''' Passes the text and the line-break separator to Common.Strings, then rejoins the parts with
    ''' " || " so the value fits on one line.
    ''' </summary>
    Public Shared Function ConvertMultiLineStringToSingleLine(ByVal rMultiLineString As String) As String
        Dim Strings As New Common.Strings(rMultiLineString, vbNewLine, True, True)
        Return Strings.ToString(" || ")
    End Function

    ''' <summary>
    ''' Goes the other way, splitting on "||" and rejoining the parts with line breaks.
    ''' </summary>
    Public Shared Function ConvertSingleLineStringToMultiLine(ByVal rMultiLineString As String) As String
        Dim Strings As New Common.Strings(rMultiLineString, "||", True, True)
        Return Strings.ToString(vbNewLine)
    End Function

    Protected Sub OnPropChanged()
        RaiseEvent PropChanged(Me)
    End Sub

End Class
