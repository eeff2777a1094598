' Shows grouped properties as a two-column editor: a names panel of header and label rows beside a
' values panel holding a matching value control per row, with one-pixel separators, so row N on
' the left lines up with row N on the right. Populate rebuilds both panels from the groups,
' SetPropsHeight keeps each label as tall as its value control, and SelectField marks one row,
' shows its help text in the browser and focuses its editor. The instruction label, loading label
' and props panel take turns as the control's only visible child. Value changes bubble up through
' PropertyChanged, and the validation functions walk the value controls in panel order.
Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.GUIUtilities

Public Class uc_PropertyGrid

    Public Event PropertyChanged(ByVal rProp As Prop)

    Private mSelectedLabel As uc_PropertyLabel

    Private mPropId As String

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Controls.Remove(pnlPropsManager)
        pnlPropsManager.Dock = DockStyle.Fill

        Me.Controls.Remove(lblLoadingProps)
        lblLoadingProps.Dock = DockStyle.Fill

        Me.Controls.Remove(lblInstruction)
        lblInstruction.Dock = DockStyle.Fill

        HelpTextWebBrowser.ScriptErrorsSuppressed(True)
    End Sub

#Region "Public Properties"

    Public ReadOnly Property PropertyId As String
        Get
            Return mPropId
        End Get
    End Property

#End Region

#Region "Public Subs"
    Public Sub Initialise(ByVal rInstructions As String)
        lblInstruction.Text = rInstructions
        ' Clear puts the instruction label on screen, so the grid starts in its empty state after
        ' Initialise.
        Clear()
    End Sub

    Public Sub Clear()
        ' Redraw is restored in Finally, so a failure while clearing never leaves the control
        ' frozen.
        Me.TurnOffRedraw()
        Try
            mSelectedLabel = Nothing
            Me.ClearGrid()
            ' Removes whichever of the loading label or props panel is showing, leaving the
            ' instruction label as the only child.
            Me.Controls.Clear()
            Me.Controls.Add(lblInstruction)
        Finally
            Me.TurnOnRedraw()
        End Try
    End Sub

    Private Sub ClearGrid()
        pnlFieldNames.Controls.ClearAndDispose()
        pnlFieldValues.Controls.ClearAndDispose()
    End Sub

    Public Sub Populate(ByVal rPropGroups As List(Of PropertyGroup), Optional ByVal rPropId As String = "")

        'property id is in special format '## - ## - height' where first number is part id and second number is step id,  leave out the height part
        'if kit then first parr is the part 1 id then kit part id
        mPropId = rPropId

        If Me.Controls.Contains(lblInstruction) Then Me.Controls.Remove(lblInstruction)
        If Me.Controls.Contains(pnlPropsManager) Then Me.Controls.Remove(pnlPropsManager)

        ' Refresh paints the loading label now, before redraw is turned off for the long rebuild
        ' below.
        Me.Controls.Add(lblLoadingProps)
        Me.Refresh()

        ' Layout is suspended so adding dozens of docked rows does not re-dock the panels after
        ' each one.
        pnlFieldNames.SuspendLayout()
        pnlFieldValues.SuspendLayout()
        Me.TurnOffRedraw()
        Try
            ErrorControl.Clear()
            mSelectedLabel = Nothing
            Me.ClearGrid()

            ' Every control is docked Bottom, and in WinForms the last-added docked control takes
            ' the outermost edge, so headers and properties appear top to bottom in the order they
            ' are added here.
            For Each propGroup In rPropGroups
                Me.AddHeader(propGroup.Title)
                For Each rProp In propGroup.Properties
                    Me.AddProperty(rProp)
                Next
            Next

            Me.Controls.Remove(lblLoadingProps)
            ' Row heights are fixed before layout resumes, so the panels are laid out once at
            ' their final size.
            Me.SetPropsHeight()
            pnlFieldNames.ResumeLayout(False)
            pnlFieldValues.ResumeLayout(False)

            Me.Controls.Add(pnlPropsManager)

            ' A new property set always starts scrolled to the top.
            pnlScrollableProps.AutoScrollPosition = New System.Drawing.Point(0, 0)

            Me.SelectFirstProperty()

        Finally
            Me.TurnOnRedraw()
        End Try

    End Sub

    ''' <summary>
    ''' The first label found in panel order is the topmost property; header rows are UltraLabels
    ''' and are skipped by the type test.
    ''' </summary>
    Private Sub SelectFirstProperty()

        Dim rControl As Control

        For Each rControl In pnlFieldNames.Controls
            If TypeOf rControl Is uc_PropertyLabel Then
                Me.SelectField(rControl)
                Return
            End If
        Next
    End Sub

    Private Sub ClearPropertyHelp()
        HelpTextWebBrowser.DisplayHTML("<style>body {background-color:#F0F0F0;} p {font-size:16pt;color:darkgray;text-align:center;font-family:'Segoe UI'}</style><br><br><p>Select a property</center></p>", "Property Description", False)
    End Sub

    ''' <summary>
    ''' A header adds four controls, two to each panel, so both columns advance by the same 18
    ''' pixels (17 for the title plus 1 for the separator) and stay level.
    ''' </summary>
    Private Sub AddHeader(ByVal rTitle As String)
        'add the header title and blank value placeholder
        Dim title As New Infragistics.Win.Misc.UltraLabel()
        title.SuspendLayout()

        title.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        title.Font = New Drawing.Font(CimeraGlobal.CimeraDefaultFont, Drawing.FontStyle.Bold)
        title.Dock = DockStyle.Bottom
        title.Height = 17
        title.Text = rTitle
        title.WrapText = False
        title.Appearance.BackColor = System.Drawing.SystemColors.ControlLight
        pnlFieldNames.Controls.Add(title)
        title.ResumeLayout(False)

        'separator
        Dim sep2 As Label = Me.GetSeparator
        sep2.SuspendLayout()
        sep2.Dock = DockStyle.Bottom
        pnlFieldNames.Controls.Add(sep2)
        sep2.ResumeLayout(False)

        Dim titleValue As New Infragistics.Win.Misc.UltraLabel()
        titleValue.SuspendLayout()
        titleValue.Dock = DockStyle.Bottom
        titleValue.Height = 17
        titleValue.Appearance.BackColor = System.Drawing.SystemColors.ControlLight
        pnlFieldValues.Controls.Add(titleValue)
        titleValue.ResumeLayout(False)

        'separator
        sep2 = Me.GetSeparator
        sep2.SuspendLayout()
        sep2.Dock = DockStyle.Bottom
        pnlFieldValues.Controls.Add(sep2)
        sep2.ResumeLayout(False)

    End Sub

    Private Sub AddProperty(ByVal rProp As Prop)
        Dim pv As uc_PropValue = Nothing
        ' PropString and PropInteger use the text editor, and a read-only selection list is also
        ' shown as text. Only an editable selection list gets the drop-down editor.
        Select Case True
            Case TypeOf rProp Is PropString, TypeOf rProp Is PropInteger
                Dim pv_str As New uc_PropValue_String()
                pv_str.Initialise(rProp, ErrorControl)
                pv = pv_str
            Case TypeOf rProp Is PropSelectionList
                If rProp.ReadOnly Then
                    Dim pv_str As New uc_PropValue_String()
                    pv_str.Initialise(rProp, ErrorControl)
                    pv = pv_str
                Else
                    Dim pv_sl As New uc_PropValue_SelectionList()
                    pv_sl.Initialise(rProp, ErrorControl)
                    pv = pv_sl
                End If
        End Select

        Dim pl As New uc_PropertyLabel()
        ' The label and the value control hold references to each other: the label gets its value
        ' here and the value gets its label below. Value_Enter and SetPropsHeight depend on that
        ' back link.
        pl.Initialise(rProp, pv)
        pl.Dock = DockStyle.Bottom
        pnlFieldNames.Controls.Add(pl)
        pl.ResumeLayout(False)

        Dim sep As Label = Me.GetSeparator
        sep.SuspendLayout()
        sep.Dock = DockStyle.Bottom
        pnlFieldNames.Controls.Add(sep)
        sep.ResumeLayout(False)

        pv.SuspendLayout()
        pv.Dock = DockStyle.Bottom
        pv.LabelControl = pl
        pnlFieldValues.Controls.Add(pv)
        pv.ResumeLayout(False)

        sep = Me.GetSeparator
        sep.SuspendLayout()
        sep.Dock = DockStyle.Bottom
        pnlFieldValues.Controls.Add(sep)
        sep.ResumeLayout(False)

        ' The label's Enter event is routed to Label_Click, so tabbing onto a label selects its
        ' row just as a click does.
        AddHandler pl.Enter, AddressOf Label_Click
        AddHandler pl.Clicked, AddressOf Label_Clicked
        AddHandler pl.Resize, AddressOf Label_Resize
        AddHandler pv.Resize, AddressOf Label_Resize
        AddHandler pv.Enter, AddressOf Value_Enter
        AddHandler pv.PropChanged, AddressOf Value_PropChanged
    End Sub

    Private Function GetSeparator() As Label
        Dim sep As New Label()
        sep.Height = 1
        sep.BackColor = Drawing.SystemColors.ControlLight
        Return sep
    End Function

    Private Sub Value_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim pv As uc_PropValue = CType(sender, uc_PropValue)
            ' Without this check, refocusing inside the row that is already selected would
            ' reselect it and reload its help text.
            If pv.LabelControl Is mSelectedLabel Then Return
            SelectField(pv.LabelControl)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Value_PropChanged(ByVal sender As uc_PropValue)
        RaiseEvent PropertyChanged(sender.Prop)
    End Sub

    Private Sub Label_Clicked(ByVal labelControl As uc_PropertyLabel)
        labelControl.Focus()
        ' The row is selected only if focus really moved, so a value that fails validation keeps
        ' its own row selected.
        If labelControl.Focused Then
            Me.SelectField(labelControl)
        End If
    End Sub

    Private Sub Label_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim lbl As uc_PropertyLabel = DirectCast(sender, uc_PropertyLabel)
            lbl.Focus()
            If Not lbl.Focused Then 'a validation fail can ensure the focus is blocked from moving to another control
                Return
            End If

            SelectField(lbl)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Label_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.SetPropsHeight()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' The order matters: the old row is deselected first, then the new row is marked, its help
    ''' text is shown, and focus goes to its value editor last.
    ''' </summary>
    Private Sub SelectField(ByVal rFieldLabel As uc_PropertyLabel)
        DeselectField()

        mSelectedLabel = rFieldLabel
        mSelectedLabel.ShowSelected()
        HelpTextReader.Display(mSelectedLabel.ValueControl.Prop.HelpTextElement, mSelectedLabel.lblTitle.Text, Me.HelpTextWebBrowser)
        mSelectedLabel.ValueControl.SetFocus()
    End Sub

    Private Sub DeselectField()
        If Not mSelectedLabel Is Nothing Then
            mSelectedLabel.ShowDeselected()
            mSelectedLabel = Nothing
        End If
    End Sub

    Private Sub uc_PropertyGrid_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        Try
            ' Entering and leaving the grid toggles the selected row between its active and
            ' inactive look without changing which row is selected.
            If Not mSelectedLabel Is Nothing Then mSelectedLabel.ShowSelected()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub uc_PropertyGrid_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Try
            If Not mSelectedLabel Is Nothing Then mSelectedLabel.ShowSelectedInactive()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub SetPropsHeight()
        ' Each label takes its value's height, so the rows stay level where the two controls scale
        ' apart (Mono scales an inherited value control twice).
        For Each rControl As Control In pnlFieldValues.Controls
            If TypeOf rControl Is uc_PropValue Then CType(rControl, uc_PropValue).LabelControl.Height = rControl.Height
        Next
        'set all panels to be the total height of the children
        Dim tallestChildHeight As Integer = 0
        For Each rControl As Control In pnlFieldNames.Controls
            tallestChildHeight += rControl.Height
        Next
        pnlFieldNames.Height = tallestChildHeight
        pnlFieldValues.Height = tallestChildHeight
        pnlProps.Height = tallestChildHeight
    End Sub

    ''' <summary>
    ''' This and FindFirstInvalidPropertyValue commit the value being typed in the selected row first:
    ''' under Mono a click on a menu or on the layout raises no Validating on it, and Save or the next
    ''' item would lose it.
    ''' </summary>
    Public Function IsValid() As Boolean
        ' IsValid only reads each control's IsValid and stops at the first failure. It runs
        ' CheckValid only on the selected row.
        If mSelectedLabel IsNot Nothing Then mSelectedLabel.ValueControl.CheckValid()
        For Each ctrl As Control In pnlFieldValues.Controls
            If TypeOf ctrl Is uc_PropValue Then
                If Not (CType(ctrl, uc_PropValue).IsValid) Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    Public Function FindFirstInvalidPropertyValue() As uc_PropValue
        If mSelectedLabel IsNot Nothing Then mSelectedLabel.ValueControl.CheckValid()
        For Each ctrl As Control In pnlFieldValues.Controls
            If TypeOf ctrl Is uc_PropValue Then
                Dim propValue As uc_PropValue = DirectCast(ctrl, uc_PropValue)
                If Not propValue.IsValid Then
                    Return propValue
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The overload with no argument passes an empty title as the exclusion.
    ''' </summary>
    Public Function ValidateAllProperties() As Boolean
        Return ValidateAllProperties("")
    End Function

    Public Function ValidateAllProperties(ByVal rExcludeProperty As String) As Boolean
        Dim allValid As Boolean = True
        ' Unlike IsValid, every value control's CheckValid runs with no early exit, so each
        ' invalid row gets its own check. The row whose Prop.Title equals rExcludeProperty is
        ' skipped entirely.
        For Each ctrl As Control In pnlFieldValues.Controls
            If TypeOf ctrl Is uc_PropValue Then
                Dim propValue As uc_PropValue = DirectCast(ctrl, uc_PropValue)
                If propValue.Prop.Title <> rExcludeProperty Then
                    If Not propValue.CheckValid Then
                        allValid = False
                    End If
                End If
            End If
        Next
        Return allValid
    End Function

#End Region

#Region "Browser Functions"
    Private Sub HelpTextWebBrowser_BeforeOpenExternal(ByRef url As String) Handles HelpTextWebBrowser.BeforeOpenExternal
        ' The url is passed ByRef, so the value HelpTextReader returns replaces the link before
        ' the browser opens it externally.
        url = HelpTextReader.GetWebsiteUrl(url)
    End Sub

#End Region

End Class
