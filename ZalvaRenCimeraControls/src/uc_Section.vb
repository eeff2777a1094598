Public Class uc_Section
    Implements IHandleIdentityChange
    Implements ISelectableControl


    Public Event HeightChanged(sender As Object, newHeight As Integer)


    Private mLayoutManager As uc_FormLayout


    Public ParentSection As ZalvaRen.Cimera.Common.FormSection
    Public Section As ZalvaRen.Cimera.Common.FormSection

    Public FormArea As uc_FormArea   'Used to hold a reference to the parent FormArea object if the user clicks on it.
    '                                 This simply decouples the Section selection logic from the Form Area control (see MainForm.PropertyGrid).

    Public Sub New(rSection As ZalvaRen.Cimera.Common.FormSection, rParentSection As ZalvaRen.Cimera.Common.FormSection)

        MyBase.New()

        InitializeComponent()

        Me.Section = rSection
        Me.ParentSection = rParentSection

        ' rSection must not be Nothing, because its ID is read here.
        Me.Tag = rSection.ID  'This is used to persist the control in the FormArea object state data.

        'If this is not an inherited section, remove the padlock
        If Me.ParentSection Is Nothing Then
            ' The padlock is kept only on inherited sections.
            pnlHeader.Controls.Remove(PadlockBox)
            Dim padlockImage As Image = PadlockBox.Image
            PadlockBox.Dispose()
            If padlockImage IsNot Nothing Then padlockImage.Dispose()
        End If

        SetTitle()

        Me.ContextMenuStrip = New ZalvaRen.Cimera.Controls.FormLayoutContextMenu


    End Sub


    Public Sub Initialise(rLayoutManager As uc_FormLayout)

        mLayoutManager = rLayoutManager

        SectionTop.Initialise(mLayoutManager, Me)
        SectionMiddle.Initialise(mLayoutManager, Me)
        SectionBottom.Initialise(mLayoutManager, Me)

    End Sub


    Private Sub SetTitle()

        'Set the section title
        If Me.ParentSection Is Nothing Then
            'This is not an inherited section, just set the Title, making sure that we cater for ampersand character
            lblTitle.Text = Section.Name.Replace("&", "&&")
        Else
            ' A section named "#I" takes the parent section's name as its title.
            If Section.Name = "#I" Then
                'This is an inheritance section, so use the parent section name as the title
                lblTitle.Text = ParentSection.Name.Replace("&", "&&")
            Else
                'This is an inherited section, use the section name
                lblTitle.Text = Section.Name.Replace("&", "&&")
            End If
        End If

    End Sub


    Public Sub AddFdi(rFdiControl As uc_FDI)

        Dim enumPreferredPosition As ZalvaRen.Cimera.Common.PreferredPositionEnum


        'This FormDisplayItem could have been inherited, in which case it could be in a different position to the context control control. Cater for this.
        If rFdiControl.ParentFdi IsNot Nothing Then enumPreferredPosition = rFdiControl.ParentFdi.PreferredPosition

        'If this is a local FDI which has overriddden the preferred layout position, then allow for this
        If rFdiControl.Fdi IsNot Nothing AndAlso rFdiControl.Fdi.PreferredPosition <> ZalvaRen.Cimera.Common.PreferredPositionEnum.NotSet Then enumPreferredPosition = rFdiControl.Fdi.PreferredPosition

        'Work out which part of the Section the FDI should go into
        Select Case enumPreferredPosition
            Case ZalvaRen.Cimera.Common.PreferredPositionEnum.Top
                SectionTop.AddFdi(rFdiControl)

            Case ZalvaRen.Cimera.Common.PreferredPositionEnum.Middle
                SectionMiddle.AddFdi(rFdiControl)

            Case ZalvaRen.Cimera.Common.PreferredPositionEnum.Bottom
                SectionBottom.AddFdi(rFdiControl)

        End Select

    End Sub


    'Loops through the SectionAreas, adding the FDIs in the order they appear to the argument collection
    Public Sub GetOrderedFdis(ByVal rFdis As ZalvaRen.Cimera.Common.FormDisplayItemCollection)

        ' Top, Middle, Bottom order sets the order of the FDIs appended to rFdis.
        SectionTop.GetOrderedFdis(rFdis)
        SectionMiddle.GetOrderedFdis(rFdis)
        SectionBottom.GetOrderedFdis(rFdis)

    End Sub


    Public Function IsInheritedSection() As Boolean

        Return Me.ParentSection IsNot Nothing

    End Function


    ''' <summary>
    ''' Any area's height change resizes this control, which then raises its own HeightChanged.
    ''' Errors are shown to the user rather than passed back to the area.
    ''' </summary>
    Private Sub SectionArea_HeightChanged(sender As Object, newHeight As Integer) Handles SectionTop.HeightChanged, SectionMiddle.HeightChanged, SectionBottom.HeightChanged

        Try
            ResizeToContents()
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try

    End Sub


    Public Sub ResizeToHeaderForDragging()

        ' Only the header stays visible, which is 20 pixels high.
        Me.Height = lblTitle.Height

    End Sub


    Public Sub ResizeToContents()
        'Sets the height of this control to the sum of the heights of the contained SectionArea controls, then triggers a HeightChanged event.

        Me.Height = lblTitle.Height + SectionTop.Height + SectionMiddle.Height + SectionBottom.Height

        'Publish event
        RaiseEvent HeightChanged(Me, Me.Height)

    End Sub

    Private Sub Control_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles IconBox.MouseDown, lblTitle.MouseDown

        Try
            ' Header mouse actions are raised again as this control's own events, so that dragging
            ' by the icon or title acts on the whole section.
            MyBase.OnMouseDown(GetMouseEventArgs(sender, e))
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try


    End Sub

    Private Sub Control_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles IconBox.MouseMove, lblTitle.MouseMove

        Try
            MyBase.OnMouseMove(GetMouseEventArgs(sender, e))
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub Control_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles IconBox.MouseUp, lblTitle.MouseUp

        Try
            MyBase.OnMouseUp(GetMouseEventArgs(sender, e))
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try


    End Sub


    Private Function GetMouseEventArgs(sender As Object, e As System.Windows.Forms.MouseEventArgs) As System.Windows.Forms.MouseEventArgs

        Dim ctrl As Control

        'Convert child control co-ordinates to this control's co-ordinates

        ctrl = CType(sender, Control)
        ' lblTitle sits inside pnlHeader, and pnlHeader is docked at the top at (0, 0), so
        ' offsetting by the child's own Left and Top gives this control's coordinates. For
        ' example, a click at X = 5 on lblTitle (Left 20, after the 20-pixel IconBox) becomes X =
        ' 25.
        Return New System.Windows.Forms.MouseEventArgs(e.Button, e.Clicks, e.X + ctrl.Left, e.Y + ctrl.Top, e.Delta)

    End Function


    Public Sub IdentityChanged() Implements IHandleIdentityChange.IdentityChanged

        SetTitle()

    End Sub


    Public Sub Deselect() Implements ISelectableControl.Deselect

        ' This restores the header colour set in the designer.
        pnlHeader.BackColor = System.Drawing.Color.FromArgb(31, 95, 127)

        If FormArea IsNot Nothing Then FormArea.LayoutManager.DeselectIfSelected(Me)

    End Sub

    Public Sub SetSelected() Implements ISelectableControl.SetSelected

        pnlHeader.BackColor = Color.Red

        'Rebind the form area to the property grid.  
        'If what was previously selected was an FDI, we don't want it to remain associated with the PropertyGrid if we now click on a section.
        If FormArea IsNot Nothing Then FormArea.LayoutManager.SetSelected(Me)

    End Sub

End Class
