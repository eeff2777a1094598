' Manages one area of a form layout designer as a stack of section controls in the Sections panel,
' with each section sitting between two separator controls. Initialise must run first: it stores
' the layout manager that every later add, register and mouse hookup uses, and it seeds the stack
' with its first separator. Sections enter through AddSection or AddNewSection and leave through
' RemoveSection or Delete. A move pairs RemoveSection with the AddSection overload that takes an
' existing control and a target separator. Each change, and each HeightChanged from a child
' section, reruns ResizeToContents, which recomputes this control's height and raises its own
' HeightChanged.
Imports ZalvaRen.Cimera.Common

Public Class uc_FormArea

    Public Shadows Event HeightChanged(ByVal sender As Object, ByVal newHeight As Integer)


    ''' <summary>
    ''' Position value that is stamped onto sections placed into this area as their preferred
    ''' position.
    ''' </summary>
    Private mArea As PreferredPositionEnum
    Public mLayoutManager As uc_FormLayout

    ''' <summary>
    ''' Each area gets its own instance of the layout context menu.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ContextMenuStrip = New FormLayoutContextMenu
    End Sub

    ''' <summary>
    ''' Must be called before any section is added, because the add and separator methods use the
    ''' stored layout manager. Afterwards the panel holds one separator, so the separator, section,
    ''' separator order starts from a separator.
    ''' </summary>
    Public Sub Initialise(ByVal rLayoutManager As uc_FormLayout)
        mLayoutManager = rLayoutManager
        Me.Sections.Controls.ClearAndDispose()
        Me.Sections.Controls.Add(GetNewSectionSeparator)
        ResizeToContents()
    End Sub

    Public ReadOnly Property LayoutManager() As uc_FormLayout
        Get
            Return mLayoutManager
        End Get
    End Property

    ''' <summary>
    ''' Builds a control for a FormSection and registers it. Its height changes are routed to this
    ''' area and its mouse events to the layout manager. The section and a fresh separator are
    ''' appended together, so the stack still ends with a separator.
    ''' </summary>
    Public Function AddSection(ByVal rParentSection As FormSection, ByVal rSection As FormSection) As uc_Section
        Dim newSection As New uc_Section(rSection, rParentSection)
        newSection.Initialise(mLayoutManager)
        mLayoutManager.RegisterControl(newSection)
        newSection.FormArea = Me
        AddHandler newSection.HeightChanged, AddressOf Section_HeightChanged
        AddHandler newSection.MouseDown, AddressOf mLayoutManager.Control_MouseDown
        AddHandler newSection.MouseMove, AddressOf mLayoutManager.Control_MouseMove
        AddHandler newSection.MouseUp, AddressOf mLayoutManager.Control_MouseUp

        newSection.Dock = DockStyle.Bottom

        Me.Sections.Controls.Add(newSection)
        Me.Sections.Controls.Add(GetNewSectionSeparator)

        ResizeToContents()
        Return newSection
    End Function

    ''' <summary>
    ''' Only creates and registers the separator; the caller must add it to the Sections panel.
    ''' </summary>
    Public Function GetNewSectionSeparator() As uc_SeparatorSection
        Dim newSeparator As New uc_SeparatorSection
        mLayoutManager.RegisterControl(newSeparator)

        newSeparator.Dock = DockStyle.Bottom

        Return newSeparator
    End Function

    ''' <summary>
    ''' Relies on the section having separators at i-1 and i+1 in its parent. The one below is
    ''' removed first so that index i still points at the section when it is removed next. Returns
    ''' the separator above, which a move can pass back to AddSection as the insertion point, or
    ''' Nothing when the section is not found. The removed controls are not disposed here.
    ''' </summary>
    Public Function RemoveSection(ByVal rSection As uc_Section) As uc_SeparatorSection
        For i = 0 To rSection.Parent.Controls.Count - 1
            If rSection.Parent.Controls(i) Is rSection Then
                Dim UcsrToReturn As uc_SeparatorSection = CType(rSection.Parent.Controls(i - 1), uc_SeparatorSection)
                mLayoutManager.UnRegisterControl(CType(rSection.Parent.Controls(i + 1), uc_SeparatorSection))
                rSection.Parent.Controls.RemoveAt(i + 1)
                mLayoutManager.UnRegisterControl(CType(rSection.Parent.Controls(i), uc_Section)) ' Unregister Section
                rSection.Parent.Controls.RemoveAt(i)
                rSection.FormArea = Nothing
                RemoveHandler rSection.HeightChanged, AddressOf Section_HeightChanged
                ResizeToContents()
                Return UcsrToReturn
            End If
        Next
        Return Nothing
    End Function

    'Delete and Add link together to MOVE Sections

    Public Sub Delete(ByVal rSection As uc_Section)
        rSection.Deselect()
        ' Captured before RemoveSection, which detaches this separator without disposing it.
        Dim ctlSeparatorBelow As Control = rSection.Parent.Controls(rSection.Parent.Controls.GetChildIndex(rSection) + 1)
        Me.RemoveSection(rSection)
        mLayoutManager.FieldsAndFormItems.Sections.Remove(rSection.Section.ID)
        ctlSeparatorBelow.Dispose()
        ' Items inside the section's three areas were registered separately, so each one is
        ' unregistered before the section is disposed.
        For Each ucaArea As uc_SectionArea In {rSection.SectionTop, rSection.SectionMiddle, rSection.SectionBottom}
            For Each ctlInArea As Control In ucaArea.FDIs.Controls
                mLayoutManager.UnRegisterControl(ctlInArea)
            Next
        Next
        rSection.Dispose()
    End Sub

    ''' <summary>
    ''' Reinserts an existing section control directly after the given separator and puts a new
    ''' separator after it. For example, with [S0, A, S1] and S0 at index 0, the section goes to
    ''' index 1 and the new separator to index 2, giving [S0, X, Snew, A, S1]. If the separator is
    ''' not in this panel, the index stays 0.
    ''' </summary>
    Public Sub AddSection(ByVal rSectionControl As uc_Section, ByVal rAfterSeparator As uc_SeparatorSection)
        Dim lngInsertIndex As Integer

        For i = 0 To Me.Sections.Controls.Count - 1
            If Me.Sections.Controls(i) Is rAfterSeparator Then
                lngInsertIndex = i
                Exit For
            End If
        Next

        rSectionControl.ResizeToContents()
        Me.Sections.Controls.Add(rSectionControl)
        Me.Sections.Controls.SetChildIndex(rSectionControl, lngInsertIndex + 1)
        rSectionControl.Dock = DockStyle.Bottom
        rSectionControl.FormArea = Me
        mLayoutManager.RegisterControl(rSectionControl) ' Register Section
        Dim ucsSectionTop As uc_SeparatorSection = GetNewSectionSeparator()
        Me.Sections.Controls.Add(ucsSectionTop)
        Me.Sections.Controls.SetChildIndex(ucsSectionTop, lngInsertIndex + 2)

        ' Set the place where it came from to the preferred position
        rSectionControl.Section.PreferredPosition = Me.mArea
        rSectionControl.Section.PositionNegotiation = PositionNegotiationEnum.SaveAsPreferred

        ' See if it needs to negotiate with other sections
        For i = lngInsertIndex + 3 To Me.Sections.Controls.Count - 1
            ' Only controls after the new separator are checked. Any inherited section found there
            ' switches negotiation to the parent's preferred position.
            If TypeOf Me.Sections.Controls(i) Is uc_Section AndAlso CType(Me.Sections.Controls(i), uc_Section).IsInheritedSection Then
                rSectionControl.Section.PositionNegotiation = PositionNegotiationEnum.UsingParentPreferred
                Exit For
            End If
        Next

        ' RemoveSection detached this handler, so it is attached again for the new area.
        AddHandler rSectionControl.HeightChanged, AddressOf Section_HeightChanged

        ResizeToContents()
    End Sub

    Public Sub AddNewSection()
        Dim rSection As FormSection = Nothing
        Dim lngResult As DialogResult

        ' The dialog fills rSection by reference, and the value is only used when the result is
        ' OK.
        lngResult = Form_NewSection.DisplayModal(LayoutManager.FieldsAndFormItems.Sections, rSection)

        If lngResult = DialogResult.OK Then
            mLayoutManager.FieldsAndFormItems.Sections.Add(rSection)
            rSection.PreferredPosition = mArea
            rSection.PositionNegotiation = PositionNegotiationEnum.SaveAsPreferred

            ' No parent section is passed for a section created from the dialog.
            Dim ucsNew As uc_Section = Me.AddSection(Nothing, rSection)
            ucsNew.SetSelected()
            mLayoutManager.EnsureVisible(ucsNew)
            mLayoutManager.ShowProperties(ucsNew)
        End If
    End Sub

    ''' <summary>
    ''' Linear scan by section ID that returns the first match, or Nothing when no section in this
    ''' area has that ID.
    ''' </summary>
    Public Function FindSection(ByVal rstrId As String) As uc_Section
        Dim ctlCurrent As Control
        Dim ucsSection As uc_Section

        For Each ctlCurrent In Me.Sections.Controls
            If TypeOf ctlCurrent Is uc_Section Then
                ucsSection = CType(ctlCurrent, uc_Section)
                If ucsSection.Section.ID = rstrId Then
                    Return ucsSection
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends clones of the sections in the order of the Sections control collection and skips
    ''' separators. The caller's collection is not cleared first.
    ''' </summary>
    Public Sub GetOrderedSections(ByVal rSections As FormSectionCollection)
        For Each c As Control In Me.Sections.Controls
            If TypeOf (c) Is uc_Section Then
                rSections.Add(CType(c, uc_Section).Section.Clone)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each section appends its own items in turn, so the result follows the same section order.
    ''' </summary>
    Public Sub GetOrderedFdis(ByVal rFdis As FormDisplayItemCollection)
        For Each c As Control In Me.Sections.Controls
            If TypeOf (c) Is uc_Section Then
                CType(c, uc_Section).GetOrderedFdis(rFdis)
            End If
        Next
    End Sub

    <System.ComponentModel.Description("Title")> _
    Public Shadows Property Title() As String
        Get
            Return lblArea.Text
        End Get
        Set(ByVal value As String)
            lblArea.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The value set here becomes the PreferredPosition of sections that are added or moved into
    ''' this area.
    ''' </summary>
    <System.ComponentModel.Description("Area")> _
    Public Shadows Property Area() As PreferredPositionEnum
        Get
            Return mArea
        End Get
        Set(ByVal value As PreferredPositionEnum)
            mArea = value
        End Set
    End Property

    ''' <summary>
    ''' Errors are shown through the error display instead of being thrown out of the child's event.
    ''' </summary>
    Private Sub Section_HeightChanged(ByVal sender As Object, ByVal newHeight As Integer)
        Try
            ResizeToContents()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Sums the label height and every child of Sections, separators included. For example, a 20
    ''' pixel label, two 5 pixel separators and one 100 pixel section give 130. Raising
    ''' HeightChanged lets the owner lay out the areas again.
    ''' </summary>
    Public Sub ResizeToContents()
        Dim lngHeight As Integer = lblArea.Height

        For Each c As Control In Me.Sections.Controls
            lngHeight += c.Height
        Next

        Me.Height = lngHeight
        RaiseEvent HeightChanged(Me, Me.Height)
    End Sub

    ''' <summary>
    ''' A click moves focus to the clicked element, and any error goes to the error display. The
    ''' label and Sections handlers below follow the same pattern.
    ''' </summary>
    Private Sub pnlBottomLeft_Click(sender As Object, e As EventArgs) Handles pnlBottomLeft.Click
        Try
            pnlBottomLeft.Select()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub pnlBottomRight_Click(sender As Object, e As EventArgs) Handles pnlBottomRight.Click
        Try
            pnlBottomRight.Select()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub lblArea_Click(sender As Object, e As EventArgs) Handles lblArea.Click
        Try
            lblArea.Select()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Sections_Click(sender As Object, e As EventArgs) Handles Sections.Click
        Try
            Sections.Select()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
