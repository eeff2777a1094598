' Hosts one area of a form-layout section: a title label above a container, FDIs, that holds form
' display item controls, each followed by a separator control. Initialise must run first, since it
' stores the layout manager and section that later calls use and seeds the container with one
' separator. Each add inserts an item plus a trailing separator, and RemoveFdi takes out an item
' with its following separator, so items and separators keep alternating. AddNewField,
' AddNewCustomAction and Delete also update the layout manager's FieldsAndFormItems collections.
' Every layout change ends in ResizeToContents, which resizes the area and raises HeightChanged.
Imports ZalvaRen.Cimera.Common

Public Class uc_SectionArea

    ''' <summary>
    ''' Raised by ResizeToContents after Initialise and after each add or remove, carrying the
    ''' height the control actually took.
    ''' </summary>
    Public Event HeightChanged(sender As Object, newHeight As Integer)

    ''' <summary>
    ''' Copied into PreferredPosition of every item created or inserted here, tying it to this area.
    ''' </summary>
    Private mArea As PreferredPositionEnum
    ''' <summary>
    ''' Set only by Initialise; GetNewFdiSeparator registers through it, so any add before
    ''' Initialise fails.
    ''' </summary>
    Private mLayoutManager As uc_FormLayout
    ''' <summary>
    ''' Supplies Section.ID, which is stamped as SectionID on items placed in this area.
    ''' </summary>
    Private mSectionControl As uc_Section

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ContextMenuStrip = New FormLayoutContextMenu
    End Sub

    <ComponentModel.Description("Title")>
    Public Property Title As String
        Get
            ' No backing field: the title lives only in the label text.
            Return lblArea.Text
        End Get
        Set(value As String)

            lblArea.Text = value
        End Set
    End Property

    <ComponentModel.Description("Area")>
    Public Property Area As PreferredPositionEnum
        Get
            Return mArea
        End Get
        Set(value As PreferredPositionEnum)
            mArea = value
        End Set
    End Property

    Public ReadOnly Property LayoutManager As uc_FormLayout
        Get
            Return mLayoutManager
        End Get
    End Property

    Public Sub Initialise(ByVal rLayoutManager As uc_FormLayout, ByVal rSectionControl As uc_Section)
        mLayoutManager = rLayoutManager
        mSectionControl = rSectionControl
        ' The layout manager must be assigned above before GetNewFdiSeparator runs, because it
        ' registers the new separator. The single leading separator gives the first item a
        ' separator to follow.
        FDIs.Controls.ClearAndDispose
        FDIs.Controls.Add(GetNewFdiSeparator)
        ResizeToContents()
    End Sub

    Public Function AddFdi(ByVal rFdiControl As uc_FDI) As uc_FDI
        'NOTE: this method does not set the display details on the FDI - nor does it register the FDI control
        rFdiControl.SectionArea = Me
        FDIs.Controls.Add(rFdiControl)
        FDIs.Controls.Add(GetNewFdiSeparator)
        ResizeToContents()
        Return rFdiControl
    End Function

    Public Function GetNewFdiSeparator() As uc_SeparatorFDI
        Dim rSeparator As New uc_SeparatorFDI
        mLayoutManager.RegisterControl(rSeparator)
        rSeparator.Dock = DockStyle.Bottom
        Return rSeparator
    End Function

    Public Function RemoveFdi(ByVal rFdi As uc_FDI) As uc_SeparatorFDI
        Dim rPrecedingSeparator As uc_SeparatorFDI
        ' The item must sit between two separators, which the add methods keep true, so the
        ' neighbours at index - 1 and index + 1 are both separators.
        For curFDIIndex = 0 To rFdi.Parent.Controls.Count - 1
            If rFdi.Parent.Controls(curFDIIndex) Is rFdi Then
                rPrecedingSeparator = rFdi.Parent.Controls.Item(curFDIIndex - 1)
                Dim rFollowingSeparator As Control = rFdi.Parent.Controls.Item(curFDIIndex + 1)
                mLayoutManager.UnRegisterControl(rFollowingSeparator)
                ' The following separator is removed before the item, so curFDIIndex still points
                ' at the item for the next removal.
                rFdi.Parent.Controls.RemoveAt(curFDIIndex + 1)
                rFollowingSeparator.Dispose()
                mLayoutManager.UnRegisterControl(rFdi.Parent.Controls.Item(curFDIIndex))
                rFdi.Parent.Controls.RemoveAt(curFDIIndex)
                rFdi.SectionArea = Nothing
                ResizeToContents()
                ' The preceding separator stays in place and is returned, so a caller can pass it
                ' back to AddFdi to reinsert an item at the same spot.
                Return rPrecedingSeparator
            End If
        Next
        Return Nothing
    End Function

    Public Sub AddFdi(ByVal rFdiControl As uc_FDI, ByVal rAfterSeparator As uc_SeparatorFDI)
        Dim curIndex As Integer

        ' If the separator is not found, curIndex stays 0 and the item goes in at index 1.
        For curFDIIndex = 0 To FDIs.Controls.Count - 1
            If FDIs.Controls(curFDIIndex) Is rAfterSeparator Then
                curIndex = curFDIIndex
                Exit For
            End If
        Next

        FDIs.Controls.Add(rFdiControl)
        ' Add appends at the end, so SetChildIndex moves the item to just after the separator. For
        ' example, a separator at index 2 puts the item at 3 and the new separator at 4.
        FDIs.Controls.SetChildIndex(rFdiControl, curIndex + 1)
        rFdiControl.Dock = System.Windows.Forms.DockStyle.Bottom
        rFdiControl.SectionArea = Me
        mLayoutManager.RegisterControl(rFdiControl)

        Dim rNewSeparator As uc_SeparatorFDI = GetNewFdiSeparator()
        FDIs.Controls.Add(rNewSeparator)
        FDIs.Controls.SetChildIndex(rNewSeparator, curIndex + 2)

        rFdiControl.Fdi.SectionID = mSectionControl.Section.ID
        rFdiControl.Fdi.PreferredPosition = mArea
        ' If the new control has a previous control inherit it's settings this one will as well
        rFdiControl.Fdi.PositionNegotiation = PositionNegotiationEnum.Inherit

        ' The scan starts after the new separator, at index 5 in the example above. If any later
        ' item is an inherited one, negotiation switches from Inherit to Auto.
        For curFdiIndex = curIndex + 3 To FDIs.Controls.Count - 1
            If (TypeOf (FDIs.Controls(curFdiIndex)) Is uc_FDI AndAlso CType(FDIs.Controls(curFdiIndex), uc_FDI).IsInheritedFdi) Then
                ' If we are inheriting from a preceding control in the same section don't override
                rFdiControl.Fdi.PositionNegotiation = PositionNegotiationEnum.Auto
                Exit For
            End If
        Next

        ResizeToContents()
    End Sub

    Public Sub AddNewField()
        Dim rNewFieldDef As FieldDef = Nothing
        ' Nothing is changed unless the dialog returns OK with a new field definition.
        If Form_NewField.DisplayModal(LayoutManager.FieldsAndFormItems.FieldDefs, rNewFieldDef) = Windows.Forms.DialogResult.OK Then
            mLayoutManager.FieldsAndFormItems.FieldDefs.Add(rNewFieldDef)
            ' A field gets a definition, a skeleton rule and a display item, all keyed by the
            ' field ID; Delete removes all three together.
            mLayoutManager.FieldsAndFormItems.FieldRules.Add(FieldRule.NewSkeleton(rNewFieldDef.ID))

            Dim rNewFDI As FormDisplayItem = FormDisplayItem.NewSkeleton(rNewFieldDef.ID)
            rNewFDI.LabelText = rNewFieldDef.Name
            rNewFDI.SectionID = mSectionControl.Section.ID
            rNewFDI.PreferredPosition = mArea
            ' If the new control has a previous control inherit it's settings this one will as well
            rNewFDI.PositionNegotiation = PositionNegotiationEnum.Inherit
            ' The display item goes into the collection before GetFdiControl is asked for a
            ' control with the same ID.
            mLayoutManager.FieldsAndFormItems.Fdis.Add(rNewFDI)

            Dim rNewFDIControl As uc_FDI = mLayoutManager.GetFdiControl(rNewFieldDef.ID)
            ' The new control is appended at the end of the area, then selected, scrolled into
            ' view and shown in the properties panel.
            AddFdi(rNewFDIControl)
            rNewFDIControl.SetSelected()
            mLayoutManager.EnsureVisible(rNewFDIControl)
            mLayoutManager.ShowProperties(rNewFDIControl)
        End If
    End Sub

    Public Sub AddNewCustomAction()
        ' An empty ID means the number request failed and the error has already been shown, so
        ' nothing is added.
        Dim rNewFieldDefId As String = GetNextAvailableIdUsingFLD("@CA:")
        If rNewFieldDefId <> "" Then
            ' Custom actions get only a display item, with no field definition, rule or label
            ' text.
            Dim rNewFDI As FormDisplayItem = FormDisplayItem.NewSkeleton(rNewFieldDefId)
            rNewFDI.SectionID = mSectionControl.Section.ID
            rNewFDI.PreferredPosition = mArea
            ' If the new control has a previous control inherit it's settings this one will as well
            rNewFDI.PositionNegotiation = PositionNegotiationEnum.Inherit
            mLayoutManager.FieldsAndFormItems.Fdis.Add(rNewFDI)

            Dim rNewFDIControl As uc_FDI = mLayoutManager.GetFdiControl(rNewFieldDefId)
            AddFdi(rNewFDIControl)
            rNewFDIControl.SetSelected()
            mLayoutManager.EnsureVisible(rNewFDIControl)
            mLayoutManager.ShowProperties(rNewFDIControl)
        End If
    End Sub

    Private Function GetNextAvailableIdUsingFLD(ByVal rPrefix As String) As String
        Dim rErr As New ErrorInfo
        Dim xNextID As Integer
        Dim rc As Short = gzSession.GetNextAvailableNumber("FLD", xNextID, rErr)
        ' Any return code above RC_OK counts as failure.
        If rc > RC_OK Then
            Form_ErrorDisplay.Display(rErr)
            Return ""
        End If
        ' The prefix is joined to the session's next "FLD" number; a prefix of "@CA:" with number
        ' 12 yields "@CA:12".
        Return rPrefix & xNextID.ToString
    End Function

    Public Sub Delete(ByVal rFdi As uc_FDI)
        ' The control is deselected and taken out of the layout before its model entries are
        ' removed and it is disposed.
        rFdi.Deselect()
        RemoveFdi(rFdi)

        Select Case rFdi.Fdi.GetDisplayItemType
            ' Field items are keyed by their field definition ID across three collections; other
            ' items only by ObjectID in Fdis.
            Case FormDisplayItem.DisplayItemType.Field
                With CType(rFdi, uc_FDI_Field)
                    mLayoutManager.FieldsAndFormItems.FieldDefs.Remove(.FieldDef.ID)
                    mLayoutManager.FieldsAndFormItems.FieldRules.Remove(.FieldDef.ID)
                    mLayoutManager.FieldsAndFormItems.Fdis.Remove(.FieldDef.ID)
                End With
            Case Else
                mLayoutManager.FieldsAndFormItems.Fdis.Remove(rFdi.Fdi.ObjectID)
        End Select
        rFdi.Dispose()
    End Sub

    Public Sub ResizeToContents()
        Dim rControl As Control
        ' The height is the label plus every child, separators included. For example, a 20 label,
        ' two 5 separators and a 30 item give 60.
        Dim newHeight As Integer = lblArea.Height

        For Each rControl In FDIs.Controls
            newHeight += rControl.Height
        Next
        Height = newHeight
        RaiseEvent HeightChanged(Me, Height)
    End Sub

    Public Sub GetOrderedFdis(ByVal rFdis As FormDisplayItemCollection)
        ' Items come out in the container's index order, which the separator-relative insert
        ' keeps, and separators are skipped.
        For Each cControl As Control In Me.FDIs.Controls
            If TypeOf cControl Is uc_FDI Then
                With CType(cControl, uc_FDI)
                    rFdis.Add(.Fdi.Clone)
                End With
            End If
        Next
    End Sub

    Private Sub pnlBottomLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBottomLeft.Click
        Try
            ' Clicks on empty parts of the area take focus; any exception is reported in the error
            ' dialog instead of leaving the handler.
            pnlBottomLeft.Select()
        Catch rErr As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(rErr))
        End Try
    End Sub

    Private Sub pnlBottomRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBottomRight.Click
        Try
            pnlBottomRight.Select()
        Catch rErr As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(rErr))
        End Try
    End Sub

    Private Sub lblArea_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblArea.Click
        Try
            lblArea.Select()
        Catch rErr As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(rErr))
        End Try
    End Sub

    Private Sub FDIs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FDIs.Click
        Try
            FDIs.Select()
        Catch rErr As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(rErr))
        End Try
    End Sub
End Class
