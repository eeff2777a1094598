' Shows one form section as a collapsible block under a clickable header, with the section's
' display items laid out in rows. Initialise groups the items into lines, builds a FieldControl
' for each one-item line and a MultipleFieldControl for each longer line, and records the widest
' row as the required width. Field controls registered through AddFieldControl are kept in
' mFieldControls, and their FieldChanged events are wired to mItemDisplayInfo.ControlValueUpdated.
' ClearAllControls unwires and disposes them, so the two calls belong together. Cross-field
' checks, focus, hiding and update notices are all passed out across that same list.
Imports Infragistics.Win
Imports ZalvaRen.Cimera.Common

Public Class UserControl_ItemDisplaySection
    Implements IUpdateHandler

    Private mSection As FormSection
    Private mItemDisplayInfo As ItemDisplayInfo
    ''' <summary>
    ''' Filled only by AddFieldControl; Initialise adds its row controls to pnlContent, not to this
    ''' list.
    ''' </summary>
    Private mFieldControls As New List(Of FieldControl)

    ''' <summary>
    ''' Set from outside and may stay Nothing; CrossFieldCheckAllControls shows or hides it together
    ''' with the section.
    ''' </summary>
    Public NavBarButton As Infragistics.Win.Misc.UltraButton

    Public Const MINIMUM_WIDTH As Integer = 600
    ''' <summary>
    ''' Width of the widest row, never below MINIMUM_WIDTH; recomputed on every Initialise.
    ''' </summary>
    Private mRequiredWidth As Integer
    ''' <summary>
    ''' True when any one-item row reports IsExpandable; multi-item rows never change it.
    ''' </summary>
    Private mExpandableWidth As Boolean
    ''' <summary>
    ''' Cursor in use when the pointer entered the toggle label, restored when it leaves.
    ''' </summary>
    Private mzPreviousCursor As Cursor = Nothing


#Region " CONSTRUCTOR "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region " PUBLIC METHODS "
    Public Sub Initialise(ByVal rSection As FormSection, ByVal rItemDisplayInfo As ItemDisplayInfo)
        mSection = rSection
        mItemDisplayInfo = rItemDisplayInfo

        Me.AutoSize = True
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink

        ' Ampersands are doubled so the label shows them literally instead of as mnemonic markers,
        ' e.g. a name of "R&D" is stored as "R&&D" and shown as "R&D".
        Me.HeaderText = mSection.Name.Replace("&", "&&")
        If mSection.Description <> "" Then Me.HeaderText &= " - " & mSection.Description.Replace("&", "&&")

        'Generate grouping list
        Dim zOutputs As New List(Of List(Of FormDisplayItem))
        Dim zLine As New List(Of FormDisplayItem)
        ' Items marked DisplayOnNewLine = No join the current line; any other value starts a new
        ' one. For example, items A(Yes), B(No), C(Yes), D(No), E(No) give the lines [A,B] and
        ' [C,D,E]. If the first item is No, it still opens the first line, because zLine starts
        ' empty.
        For Each zDisplayItem As FormDisplayItem In mItemDisplayInfo.DisplayItems.GetSubset_InSection(mSection.ID, eFDIFilterCriteria.All)
            If zDisplayItem.DisplayOnNewLine = FormDisplayItem.InheritableBoolean.No Then
                zLine.Add(zDisplayItem)
            Else
                ' Stops an empty line being stored when the very first item asks for a new line.
                If zLine.Count > 0 Then
                    zOutputs.Add(zLine)
                    zLine = New List(Of FormDisplayItem)
                End If
                zLine.Add(zDisplayItem)
            End If
        Next

        ' Flushes the last line; a section with no items leaves zOutputs empty, so the panel gets
        ' zero rows.
        If zLine.Count > 0 Then zOutputs.Add(zLine)

        pnlContent.RowCount = zOutputs.Count
        mRequiredWidth = MINIMUM_WIDTH
        mExpandableWidth = False
        For Each zLine In zOutputs
            If zLine.Count = 1 Then
                Dim zControl As New FieldControl(zLine(0), mSection, mItemDisplayInfo, Me)

                ' With rows needing 450 and 720, mRequiredWidth ends at 720; with rows needing 450
                ' and 500, it stays at 600.
                mRequiredWidth = Math.Max(mRequiredWidth, zControl.RequiredWidth)

                zControl.Dock = DockStyle.Top

                pnlContent.Controls.Add(zControl)

                mExpandableWidth = mExpandableWidth Or zControl.IsExpandable
            Else

                Dim zControl As New MultipleFieldControl(zLine, mSection, mItemDisplayInfo, Me)

                mRequiredWidth = Math.Max(mRequiredWidth, zControl.RequiredWidth)

                zControl.Dock = DockStyle.Top

                pnlContent.Controls.Add(zControl)
            End If
        Next

        ' Any value other than Yes, including an inherited one, leaves the section collapsed after
        ' building.
        If mSection.ShowExpanded <> FormDisplayItem.InheritableBoolean.Yes Then
            Collapse()
        End If
    End Sub

    Public ReadOnly Property RequiredWidth As Integer
        Get
            Return mRequiredWidth
        End Get
    End Property

    Public ReadOnly Property IsExpandableWidth As Boolean
        Get
            Return mExpandableWidth
        End Get
    End Property

    Public ReadOnly Property Section As FormSection
        Get
            Return mSection
        End Get
    End Property

    Public ReadOnly Property DisplayPanel As Panel
        Get
            Return Me.pnlContent
        End Get
    End Property

    Public ReadOnly Property FieldControls As IReadOnlyList(Of FieldControl)
        Get
            Return mFieldControls
        End Get
    End Property

    Public Property HeaderText As String
        Get
            Return Me.lblHeader.Text
        End Get
        Set(ByVal rStr As String)
            Me.lblHeader.Text = rStr
        End Set
    End Property
    Public Property HeaderAppearance As Infragistics.Win.AppearanceBase
        Get
            Return Me.pnlHeader.Appearance
        End Get
        Set(ByVal rApp As Infragistics.Win.AppearanceBase)
            Me.pnlHeader.Appearance = rApp
        End Set
    End Property

    ''' <summary>
    ''' Highlighted gives a light header with black text and border; otherwise the header is dark
    ''' with white text and border.
    ''' </summary>
    Public Sub HighlightHeader(rblnHighlight As Boolean)
        If rblnHighlight = True Then
            pnlHeader.Appearance.BackColor = Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(246, Byte), Integer))
            lblHeader.Appearance.ForeColor = Color.Black
            lblToggle.Appearance.BorderColor = Color.Black
            lblToggle.Appearance.ForeColor = Color.Black
        Else
            pnlHeader.Appearance.BackColor = Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(113, Byte), Integer), CType(CType(151, Byte), Integer))
            lblHeader.Appearance.ForeColor = Color.White
            lblToggle.Appearance.BorderColor = Color.White
            lblToggle.Appearance.ForeColor = Color.White
        End If
    End Sub

    Public Sub Toggle()
        If IsCollapsed() Then
            Expand()
        Else
            Collapse()
        End If
    End Sub

    ''' <summary>
    ''' Acts only on a real change of state, so the toggle image is swapped once per transition.
    ''' </summary>
    Public Sub Collapse()
        If Not IsCollapsed() Then
            pnlContent.Visible = False
            lblToggle.Appearance.Image = My.Resources.Expand
        End If
    End Sub

    Public Function IsCollapsed() As Boolean
        Return Not IsExpanded()
    End Function

    Public Sub Expand()
        ' Scrolling happens only when the section actually opens, not on repeated Expand calls.
        If Not IsExpanded() Then
            pnlContent.Visible = True
            lblToggle.Appearance.Image = My.Resources.Contract
            ScrollMeIntoView()
        End If
    End Sub

    ''' <summary>
    ''' The collapsed state is just the content panel's visibility. In Windows Forms that property
    ''' also reads False while any parent is hidden.
    ''' </summary>
    Public Function IsExpanded() As Boolean
        Return pnlContent.Visible
    End Function
#End Region

#Region " PRIVATE METHODS "
    Private Sub lblToggle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblToggle.Click
        ' Every event handler here catches exceptions and shows them through Form_ErrorDisplay, so
        ' they don't propagate out of the event.
        Try
            Toggle()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lblToggle_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblToggle.MouseEnter
        Try
            mzPreviousCursor = Me.Cursor
            Me.Cursor = Cursors.Hand
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lblToggle_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblToggle.MouseLeave
        Try
            Me.Cursor = mzPreviousCursor
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lblHeader_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHeader.DoubleClick
        Try
            Toggle()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Walks up the parent chain to the first Panel with AutoScroll and scrolls this section into
    ''' it. If there is no such panel, it does nothing.
    ''' </summary>
    Private Sub ScrollMeIntoView()
        Dim zTest As Control = Me.Parent
        While zTest IsNot Nothing
            If TypeOf zTest Is Panel Then
                Dim zPanel As Panel = DirectCast(zTest, Panel)
                If zPanel.AutoScroll Then
                    zPanel.ScrollControlIntoView(Me)
                    Exit Sub
                End If
            End If
            zTest = zTest.Parent
        End While
        ' no scroll panel 
    End Sub

    Public Sub Section_MouseClick(sender As Object, e As EventArgs) Handles lblHeader.MouseClick
        Try
            ' Gives the header label keyboard focus when the header is clicked.
            lblHeader.Focus()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region " CONTROL RELATED FUNCTIONS "
    ''' <summary>
    ''' Each FieldChanged handler is removed before its control is disposed, so mItemDisplayInfo
    ''' keeps no reference to it. Removal only matches if mItemDisplayInfo is the same object used
    ''' in AddFieldControl.
    ''' </summary>
    Public Sub ClearAllControls()
        For Each zFieldControl In mFieldControls
            If TypeOf zFieldControl.Control Is IValidateControl Then
                RemoveHandler CType(zFieldControl.Control, IValidateControl).FieldChanged, AddressOf mItemDisplayInfo.ControlValueUpdated
            End If

            zFieldControl.Dispose()
        Next
        mFieldControls.Clear()
    End Sub

    Public Sub AddFieldControl(ByVal rControl As FieldControl)
        mFieldControls.Add(rControl)
        ' Only controls that implement IValidateControl report value changes to mItemDisplayInfo.
        If TypeOf rControl.Control Is IValidateControl Then
            AddHandler CType(rControl.Control, IValidateControl).FieldChanged, AddressOf mItemDisplayInfo.ControlValueUpdated
        End If
    End Sub

    ''' <summary>
    ''' When rEditableField is False, the first IValidateControl in the order added is selected;
    ''' when True, read-only ones are skipped. It returns False if nothing qualifies, letting the
    ''' caller try elsewhere.
    ''' </summary>
    Public Function FocusOnFirstField(ByVal rEditableField As Boolean) As Boolean
        For Each zControl In mFieldControls
            If TypeOf zControl.Control Is IValidateControl Then
                If Not rEditableField OrElse Not CType(zControl.Control, IValidateControl).IsReadOnly Then
                    zControl.Control.Select()
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Public Function CrossFieldCheckAllControls() As Boolean
        Dim zErrFound As Boolean = False

        ' Layout is suspended while visibility and error icons change for many controls at once,
        ' then resumed at the end.
        Me.SuspendLayout()

        ' The section's hide rule is evaluated against the current field values.
        Dim zHide As Boolean = Section.IsHideFromForm(mItemDisplayInfo.Evaluator, mItemDisplayInfo.FieldDefs, mItemDisplayInfo.GetFields())
        Me.Visible = Not zHide
        If NavBarButton IsNot Nothing Then
            NavBarButton.Visible = Not zHide
        End If

        For Each zFieldControl In mFieldControls
            zFieldControl.CheckWhetherToHide(zHide)

            If TypeOf zFieldControl.Control Is IValidateControl Then
                Dim zControl As IValidateControl = CType(zFieldControl.Control, IValidateControl)
                ' Uses Or rather than OrElse, so every control runs its checks and gets its error
                ' text set even after an earlier error.
                zErrFound = zErrFound Or zControl.DoCrossFieldChecks()
                mItemDisplayInfo.ErrorProvider.SetError(zFieldControl.Control, zControl.ValidationText)
            End If
        Next

        Me.ResumeLayout()

        Return zErrFound
    End Function
    
    ''' <summary>
    ''' Applies the same hide rule as CrossFieldCheckAllControls but only to this control's
    ''' visibility, not to NavBarButton or the fields.
    ''' </summary>
    Public Function CheckWhetherToHide() As Boolean
        Dim zHide As Boolean = mSection.IsHideFromForm(mItemDisplayInfo.Evaluator, mItemDisplayInfo.FieldDefs, mItemDisplayInfo.GetFields())

        Me.Visible = Not zHide

        Return zHide
    End Function

    Public Function GetValidatableControlList() As IReadOnlyList(Of IValidateControl)
        ' Builds a new list on each call, so later changes to mFieldControls do not affect a list
        ' already returned.
        Dim zValidatableControls As New List(Of IValidateControl)

        For Each zFieldControl In mFieldControls
            If TypeOf zFieldControl.Control Is IValidateControl Then
                zValidatableControls.Add(CType(zFieldControl.Control, IValidateControl))
            End If
        Next

        Return zValidatableControls
    End Function

    ''' <summary>
    ''' Passes the update on to each field control whose inner control implements IUpdateHandler;
    ''' the others ignore it.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        For Each zFieldControl In mFieldControls
            If zFieldControl.Control IsNot Nothing AndAlso TypeOf zFieldControl.Control Is IUpdateHandler Then CType(zFieldControl.Control, IUpdateHandler).UpdateHandler(reAction, rstrObjID, rzCimeraObject)
        Next
    End Sub

#End Region

End Class
