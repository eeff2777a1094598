' Holds the shared state that the field and section controls draw on to show one item: display
' mode, definitions, rules, the live object and helpers such as the tooltip, spell checker and
' evaluator. FieldControl reads these fields and GetFields while it builds each control. Section
' controls are registered through AddSectionControl. Cross-field checks then run over all
' registered sections in repeated passes until none asks for another. ClearAllControls clears and
' disposes the registered sections.
Imports ZalvaRen.Cimera.Common

Public Class ItemDisplayInfo

    ''' <summary>
    ''' Upper bound on passes in CrossFieldCheckAllControls: passes 1 to 25 run, and on the 26th an
    ''' error is shown and checking stops, so values that keep changing each other cannot loop
    ''' forever.
    ''' </summary>
    Public Const MAX_CALCULATION_ITERATIONS As Integer = 25

    Public Mode As Form_DisplayItem.DisplayMode
    Public DisplayItems As FormDisplayItemCollection
    Public FieldDefs As FieldDefCollection
    Public FieldRules As FieldRuleCollection
    Public Sections As FormSectionCollection
    Public [Object] As LiveObject
    Public ObjectDescription As String
    Public TooltipControl As ToolTip
    Public ContextList As ContextList
    Public SpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker
    Public Evaluator As ExpressionEvaluator
    Public ErrorProvider As System.Windows.Forms.ErrorProvider
    Public GroupsAndUserMembers As GroupMemberListCollection
    Public LinkedItems As LiveObjects

    Private mzSectionControls As New List(Of UserControl_ItemDisplaySection)

    Public Sub New(ByVal rMode As Form_DisplayItem.DisplayMode,
                   ByVal rDisplayItems As FormDisplayItemCollection,
                   ByVal rFieldDefs As FieldDefCollection,
                   ByVal rFieldRules As FieldRuleCollection,
                   ByVal rSections As FormSectionCollection,
                   ByVal rObject As LiveObject,
                   ByVal rObjectDescription As String,
                   ByVal rTooltipControl As ToolTip,
                   ByVal rErrorProvider As ErrorProvider,
                   ByVal rContextList As ContextList,
                   ByVal rSpellChecker As Infragistics.Win.UltraWinSpellChecker.UltraSpellChecker,
                   ByVal rEvaluator As ExpressionEvaluator,
                   ByVal rGroupsAndUserMembers As Common.GroupMemberListCollection)

        Mode = rMode
        DisplayItems = rDisplayItems
        FieldDefs = rFieldDefs
        FieldRules = rFieldRules
        Sections = rSections
        [Object] = rObject
        ObjectDescription = rObjectDescription
        TooltipControl = rTooltipControl
        ErrorProvider = rErrorProvider
        ContextList = rContextList
        SpellChecker = rSpellChecker
        Evaluator = rEvaluator
        GroupsAndUserMembers = rGroupsAndUserMembers
    End Sub

    ''' <summary>
    ''' With no object loaded, each call returns a new empty collection, so anything added to it, as
    ''' InitialiseField does with skeleton field data, is gone on the next call; otherwise the
    ''' object's own Fields are returned.
    ''' </summary>
    Public Function GetFields() As FieldDataCollection

        If [Object] Is Nothing Then
            Return New FieldDataCollection
        End If

        Return [Object].Fields

    End Function

    ''' <summary>
    ''' Same rule as GetFields: a fresh empty collection when there is no object, otherwise the
    ''' object's LinkSets.
    ''' </summary>
    Public Function GetLinkSets() As LinkSetCollection

        If [Object] Is Nothing Then
            Return New LinkSetCollection
        End If

        Return [Object].LinkSets

    End Function

    Public ReadOnly Property FieldControlMode As FieldControl_Base.FieldControlMode
        Get
            ' The display mode is handed back as a field control mode by its underlying value.
            Return Mode
        End Get
    End Property

    ''' <summary>
    ''' Read-only, so callers can enumerate the sections but must register new ones through
    ''' AddSectionControl.
    ''' </summary>
    Public ReadOnly Property SectionControlList As IReadOnlyList(Of UserControl_ItemDisplaySection)
        Get
            Return mzSectionControls
        End Get
    End Property

    Public Sub AddSectionControl(ByVal rControl As UserControl_ItemDisplaySection)

        mzSectionControls.Add(rControl)
    End Sub

    ''' <summary>
    ''' Each section clears its own controls before it is disposed, and the list is emptied
    ''' afterwards so it holds no disposed sections.
    ''' </summary>
    Public Sub ClearAllControls()
        For Each lSectionControl As UserControl_ItemDisplaySection In mzSectionControls
            lSectionControl.ClearAllControls()
            lSectionControl.Dispose()
        Next

        mzSectionControls.Clear()
    End Sub

    Public Sub CrossFieldCheckAllControls()

        Try

            ' Failures are ignored here, for example when no section is registered and index 0
            ' throws, so the checks still run.
            mzSectionControls(0).ParentForm.TurnOffRedraw()

        Catch ex As Exception

        End Try


        Dim lCount As Integer = 0

        Try

            Dim lAnotherPassNeeded As Boolean = True

            While lAnotherPassNeeded

                lCount += 1

                If lCount > MAX_CALCULATION_ITERATIONS Then

                    ' Too many calculation iterations
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG093(MAX_CALCULATION_ITERATIONS))

                    Exit Sub
                End If

                ' Reset at the start of each pass; Or rather than OrElse means every section is
                ' checked in every pass, even after an earlier one has asked for another pass.
                lAnotherPassNeeded = False

                For Each lSectionControl As UserControl_ItemDisplaySection In mzSectionControls
                    lAnotherPassNeeded = lAnotherPassNeeded Or lSectionControl.CrossFieldCheckAllControls
                Next

            End While

        Finally

            ' In Finally, so redraw is restored even after an exception or the exit at the
            ' iteration limit.
            Try

                mzSectionControls(0).ParentForm.TurnOnRedraw()

            Catch ex As Exception

            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Any reported value change re-runs the cross-field checks across the whole item, not just the
    ''' changed control's section.
    ''' </summary>
    Public Sub ControlValueUpdated(sender As IValidateControl, e As FieldEventArgs)
        Me.CrossFieldCheckAllControls()
    End Sub

    ''' <summary>
    ''' Controls come out grouped by section, in the order the sections were registered.
    ''' </summary>
    Public Function GetValidatableControlList() As IReadOnlyList(Of IValidateControl)

        Dim lReturn As New List(Of IValidateControl)

        For Each lSectionControl As UserControl_ItemDisplaySection In mzSectionControls
            lReturn.AddRange(lSectionControl.GetValidatableControlList)
        Next

        Return lReturn
    End Function

End Class
