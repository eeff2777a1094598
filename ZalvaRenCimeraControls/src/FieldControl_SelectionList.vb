Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Selection-list fields: a combo of the values the field definition lists. A standard list (and a
''' Boolean OR list) takes only its listed values; user and calculated lists also take a typed value,
''' offering the values of the display item's control format ("a,b,c").
''' </summary>
Partial Public Class FieldControl_SelectionList
    Inherits FieldControl_Base

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Initialisation"

    Protected Overrides Sub InitialiseControl()
        Try
            ' The field definition's range list is the starting set of values.
            Dim lzValues As KeyList = mzFieldDef.GetRangeSelectionList
            ' A valid-values list uses DropDownList, so only listed values can be chosen.
            ' Otherwise the combo is editable, and the control format's comma-separated values are
            ' added trimmed, with blanks and duplicates dropped: " a, b,,a" adds "a" and "b".
            If mzFieldDef.IsRangeLowAValidValuesList Then
                cboList.DropDownStyle = DropDownStyle.DropDownList
            Else
                cboList.DropDownStyle = DropDownStyle.DropDown
                If mzDisplayItem IsNot Nothing AndAlso mzDisplayItem.ControlFormat <> "" Then
                    For Each lstrValue As String In mzDisplayItem.ControlFormat.Split(","c)
                        If lstrValue.Trim <> "" Then lzValues.AddIfNotPresent(lstrValue.Trim)
                    Next
                End If
            End If

            cboList.Items.Clear()
            ' A blank first entry lets the field be cleared. Its data value is "", so an empty
            ' stored value selects index 0.
            cboList.Items.Add("", "")
            For Each lstrValue As String In lzValues
                cboList.Items.Add(lstrValue, lstrValue)
            Next
            ' A stored value no longer in the list is still shown, so it is not lost on save.
            If mzFieldData.Value <> "" AndAlso Not lzValues.Contains(mzFieldData.Value) Then cboList.Items.Add(mzFieldData.Value, mzFieldData.Value)

            If mzDisplayItem IsNot Nothing Then
                Dim lintControlWidth As Integer = mzDisplayItem.ControlWidth
                ' A width of zero or less becomes 160, then anything under 80 is raised to 80 (50
                ' gives 80). The indicator width is added on top.
                If lintControlWidth <= 0 Then lintControlWidth = 160
                If lintControlWidth < 80 Then lintControlWidth = 80
                Me.Width = lintControlWidth + pnlIndicator.Width
                mzTooltip.SetToolTip(cboList, mzDisplayItem.HelpText)
            End If

            SetDisplayValue()
            ' The value is checked at load only when it has already changed.
            If mzFieldData.IsChanged() Then
                ValidateInIsolation()
            End If
        Catch ziEx As FieldControl_InitializeException
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Selection List Control", ex.ToString)
        End Try
    End Sub

#End Region

#Region " Property Overrides "
    Public Overrides ReadOnly Property IsMandatoryFieldCompleted As Boolean
        Get
            ' A non-mandatory field is always complete. A mandatory one is complete with any
            ' non-empty value, listed or not.
            If Not mblnMandatory Then Return True
            Return mzFieldData.Value <> ""
        End Get
    End Property
#End Region

#Region " Display Fields "
    Protected Overrides Sub SetDisplayValue()
        ' The first item whose data value matches is selected. With no match, the value is written
        ' as text.
        For lintIndex As Integer = 0 To cboList.Items.Count - 1
            If CStr(cboList.Items(lintIndex).DataValue) = mzFieldData.Value Then
                cboList.SelectedIndex = lintIndex
                Return
            End If
        Next
        cboList.Text = mzFieldData.Value
    End Sub
#End Region

#Region " Edit And Display Graphics "
    Protected Overrides Sub SetReadOnly()
        cboList.ForeColor = Color.Black
        If IsReadOnly Then
            cboList.BackColor = ReadonlyBackColour
            cboList.ReadOnly = True
            ' Read-only also hides the drop-down button, so the list cannot even be opened.
            cboList.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Else
            cboList.BackColor = UpdateableBackColour
            cboList.ReadOnly = False
            cboList.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Always
        End If
    End Sub

    Protected Overrides Sub SetMandatory()
        SetMandatoryIndicator(mblnMandatory = True AndAlso mzFieldData.Value = "")
    End Sub

    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As Cimera.Common.ThresholdColours)
        ' An empty colour leaves the current colour. SetReadOnly resets the fore colour to black.
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then cboList.BackColor = rzThresholdColours.BackColour
        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then cboList.ForeColor = rzThresholdColours.ForeColour
    End Sub
#End Region

#Region " Notify Form If Field changes (ie On Leave) "
    Private Sub SelectionList_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cboList.Leave
        Try
            ' Leave and committed selection both run the same check. Because of the equality test,
            ' leaving after a committed selection does not notify twice.
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try
    End Sub

    Private Sub Combo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboList.SelectionChangeCommitted
        Try
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub CheckForChangeAndNotify()
        If IsReadOnly Then Exit Sub

        ' A typed value (open lists only) counts when no listed value is selected.
        Dim lstrValue As String
        ' A selected item's data value is preferred over the typed text.
        If cboList.SelectedItem IsNot Nothing Then
            lstrValue = CStr(cboList.SelectedItem.DataValue)
        Else
            lstrValue = cboList.Text.Trim
        End If

        If lstrValue = mzFieldData.Value Then Exit Sub

        ' The value is stored before validation, so ValidateInIsolation checks the new value, and
        ' listeners hear of the change only after that.
        mzFieldData.Value = lstrValue
        ValidateInIsolation()

        NotifyFieldChanged()
    End Sub

    Private Sub Combo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboList.KeyDown
        Try
            ' In list-only mode, where nothing can be typed, Delete clears the selection. The next
            ' Leave or committed selection then reads the change.
            If e.KeyValue = Keys.Delete AndAlso cboList.DropDownStyle = DropDownStyle.DropDownList Then cboList.SelectedItem = Nothing
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region

End Class
