Imports ZalvaRen.Cimera.Common

Public Class uc_PropValue_SelectionList
    Inherits uc_PropValue

    Private mLastGoodValue As String
    Private mSelectionListProp As PropSelectionList
    Private mErrorControl As ErrorProvider

    ''' <summary>
    ''' Combo items must be loaded before SetValue, which only selects an item already in the list.
    ''' </summary>
    Public Sub Initialise(ByVal rProp As PropSelectionList, ByVal rErrorControl As ErrorProvider)
        Init(rProp, Nothing)
        mErrorControl = rErrorControl
        mErrorControl.SetIconAlignment(Me.cboList, ErrorIconAlignment.TopRight)
        mErrorControl.SetIconPadding(Me.cboList, -32)  'Move them away from the text box
        mSelectionListProp = rProp
        cboList.Items.Clear()
        For Each listItem As String In rProp.GetDropDownItemList
            cboList.Items.Add(listItem)
        Next
        ' The default is selected first, so if the display value matches no item the default stays
        ' selected.
        SetValue(rProp.GetDefaultValue)
        SetValue(rProp.GetDisplayValue)
        ' Taken from the combo rather than the property, so Escape restores what is actually
        ' selected, or "#I" when inherited and not overridden.
        mLastGoodValue = GetValue()
    End Sub

    Private Sub Me_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        Try
            mErrorControl.GetError(Me.cboList)
            If CheckValid() = False Then
                mErrorControl.GetError(Me.cboList)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ' Check the current value of the display or in-progress entry.  If it is different to the
    ' property value, then try to set the prop value. Then update the property field with an
    ' error message (if add any) and bold tag if changed from default.
    Public Overrides Function CheckValid() As Boolean
        If Me.Prop.ReadOnly Then Return True
        Dim rValue As String = GetValue()
        ' Compared before Prop.SetValue so the change test is against the value held before this
        ' entry.
        Dim valueChanged As Boolean = (rValue <> Me.Prop.GetDisplayValue)
        Try
            ' Only InvalidPropValueException is caught; any other exception goes to the caller.
            Me.Prop.SetValue(rValue)
        Catch e As InvalidPropValueException
            ' mLastGoodValue is left unchanged, so Escape still restores the last accepted value.
            Me.cboList.ForeColor = Color.Red
            Me.mErrorControl.SetError(cboList, e.Message)
            Return False
        End Try
        Me.mErrorControl.SetError(cboList, "")
        Me.cboList.ForeColor = Color.Black
        mLastGoodValue = rValue
        SetBoldIfNotDefault()
        If valueChanged Then OnPropChanged()
        Return True
    End Function

    ' ErrorProvider control is showing an exclamation if there is an error message set.  However, this will
    ' be cleared if the CheckValid catches an invalid text and Me_Validating() can still go ahead on a
    ' second LosingFocus event.
    Public Overrides Function IsValid() As Boolean
        Return (mErrorControl.GetError(cboList) = "")
    End Function

    ' Set the font to be bold if the current value is differeny from the default, else set to normal font
    ' The read-only or inherited cases have been handled in InitialiseFont in the base class

    Private Sub SetBoldIfNotDefault()
        If Me.Prop.IsDefault Then
            Me.cboList.Font = mNormalFont
        Else
            Me.cboList.Font = mBoldFont
        End If
    End Sub

    ' Return the value either from the override of inherited value (#I)
    Private Function GetValue() As String
        ' When inherited and not overridden, "#I" is returned whatever the combo shows.
        If Me.Prop.HasParentValue AndAlso Not IsOverride Then
            Return "#I"
        Else
            ' No selection gives an empty string, which Prop.SetValue accepts or rejects.
            If Me.cboList.SelectedItem Is Nothing Then Return ""
            Return Me.cboList.SelectedItem.DisplayText
        End If
    End Function

    ' Set the value to be displayed in the ctrl.  Checked to see if it is inherited - if so set
    ' it to be blank.  Otherwise, get the raw display value (rather than to one formatted (and perhaps 
    ' rounded) for display.
    Private Sub SetValue(ByVal rValue As String)
        ' Matching ignores case and the first match wins. No match leaves the current selection as
        ' it was.
        If Not (Me.Prop.HasParentValue AndAlso rValue = "#I") Then
            rValue = rValue.ToUpper
            For index As Integer = 0 To Me.cboList.Items.Count - 1
                If Me.cboList.Items(index).DisplayText.ToUpper = rValue Then
                    Me.cboList.SelectedIndex = index
                    Exit For
                End If
            Next
            SetBoldIfNotDefault()
        End If
    End Sub

    Public Overrides Sub SetFocus()
        If Me.Prop.ReadOnly Then    '  Must not allow focus on read-only value
            txtReadOnly.Focus()
        Else
            Me.cboList.Focus()
        End If
    End Sub

    Private Sub uc_PropValue_SelectionList_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            Refresh()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ' Reset to last good value if the user presses esc.
    ' Done to have the same behaviour as GridPropAdaptor.GridKeyDown()
    Private Sub txtValue_KeyDown(sender As Object, e As KeyEventArgs) Handles cboList.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ' Only colour and font are reset here. The error text stays, so IsValid reports
                ' false until the next CheckValid.
                SetValue(mLastGoodValue)
                SetBoldIfNotDefault()
                Me.cboList.ForeColor = Color.Black
                e.SuppressKeyPress = True
                e.Handled = True
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
End Class
