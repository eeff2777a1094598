' Builds the shared display context for item-display panels and supplies the change detection,
' validation and refresh that all of them use. Initialise turns the mode, the object and session
' data into an ItemDisplayInfo, which derived panels reach through the protected ItemDisplayInfo
' property. IsChanged and ValidateFields walk the validatable controls that ItemDisplayInfo lists,
' and UpdateObject swaps the object and reruns the derived Populate. Initialise must run first,
' because those members use mItemDisplayInfo.
Imports ZalvaRen.Cimera.Common

Public MustInherit Class UserControl_ItemDisplayBase
    Implements IUpdateHandler

    Private mItemDisplayInfo As ItemDisplayInfo

    Public Sub Initialise(rMode As Form_DisplayItem.DisplayMode, rObject As LiveObject, rFieldDefs As FieldDefCollection, rFieldRules As FieldRuleCollection, rSections As FormSectionCollection, rDisplayItems As FormDisplayItemCollection, rObjectDesc As String, rContextList As ContextList)
        Dim zAttributes As New StringCollection

        ' Each of the three listed modes adds one "$MODE$" attribute; any other mode adds none.
        Select Case rMode
            Case Form_DisplayItem.DisplayMode.Create : zAttributes.Add("CREATE", "$MODE$")
            Case Form_DisplayItem.DisplayMode.Update : zAttributes.Add("UPDATE", "$MODE$")
            Case Form_DisplayItem.DisplayMode.Display : zAttributes.Add("DISPLAY", "$MODE$")
        End Select

        If TypeOf rObject Is CIObject Then
            '' Add an attribute to indicate whether the item type of this object has a valid parent
            '' These attributes can be used to determine whether the check-in/check-out definition is visible / mandatory etc
            Dim bParentExists As Boolean = CimeraGlobal.gzSession.Cache.ValidLinks.FindOwningParentValidLinkForItemType(CType(rObject, CIObject).CIType, CimeraGlobal.gzSession.Cache) IsNot Nothing
            ' Boolean.ToString stores the flag as the text "True" or "False".
            zAttributes.Add(bParentExists.ToString, "$ITEM-TYPE-HAS-PARENT$")
        End If

        Dim rGroupMembers As GroupMemberListCollection = Nothing

        ' Group members are fetched only in Create and Update modes; in Display mode rGroupMembers
        ' stays Nothing when it is passed on. A positive return counts as failure, so the error is
        ' shown and initialisation still carries on.
        If rMode = Form_DisplayItem.DisplayMode.Create OrElse rMode = Form_DisplayItem.DisplayMode.Update Then
            Dim rErr As New ErrorInfo
            If CimeraGlobal.gzSession.GetGroupsAndUserMembers(rGroupMembers, rErr) > 0 Then
                Form_ErrorDisplay.Display(rErr)
            End If
        End If

        SpellChecker.UserDictionary = CimeraGlobal.GetSpellCheckerUserDictionaryPath()

        ' The evaluator is disposed when the Using block ends, right after ItemDisplayInfo is
        ' constructed.
        Using zEvaluator As New ExpressionEvaluator(CimeraGlobal.gzSession.CimeraDb.WorkingCalendar, CimeraGlobal.gzSession.User, zAttributes)
            mItemDisplayInfo = New ItemDisplayInfo(rMode, rDisplayItems, rFieldDefs, rFieldRules, rSections, rObject, rObjectDesc, ToolTip1, ErrorProvider1, rContextList, SpellChecker, zEvaluator, rGroupMembers)
        End Using
    End Sub

    ''' <summary>
    ''' What each derived panel provides to Form_DisplayItem: it fills itself, states its preferred
    ''' size and whether it may widen, focuses its first field and passes updates to its fields.
    ''' </summary>
    Public MustOverride Function Populate(ByVal rzLinkedItems As LiveObjects, ByVal rzErr As ErrorInfo) As Integer
    Public MustOverride Shadows ReadOnly Property PreferredSize() As System.Drawing.Size
    Public MustOverride ReadOnly Property IsExpandableWidth() As Boolean
    Public MustOverride Sub SetInitialFocus()
    Public MustOverride Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler

    Public Function IsChanged() As Boolean
        ' Returns True at the first changed control; an empty list gives False.
        For Each zControl In Me.ItemDisplayInfo.GetValidatableControlList()
            If zControl.IsChanged Then Return True
        Next
        Return False
    End Function

    Protected ReadOnly Property ItemDisplayInfo() As ItemDisplayInfo
        Get
            Return mItemDisplayInfo
        End Get
    End Property

    Public Overridable Function ValidateFields(ByRef rstrMessage As String) As Boolean
        Dim bMandatoryOK As Boolean = True, bFormatOK As Boolean = True
        ' Each control gets at most one error, because the format text is checked only once the
        ' mandatory check passes. With one empty mandatory field and one badly formatted field,
        ' both controls are flagged, but the mandatory message wins.
        For Each zControl In mItemDisplayInfo.GetValidatableControlList()
            If zControl.IsMandatoryFieldCompleted = False Then
                ErrorProvider1.SetError(zControl, "Mandatory field must be completed")
                bMandatoryOK = False
            Else
                If zControl.ValidationText <> "" Then
                    ErrorProvider1.SetError(zControl, zControl.ValidationText)
                    bFormatOK = False
                End If
            End If
        Next

        If bMandatoryOK = False Then
            rstrMessage = "One or more mandatory fields have not been completed"
            Return False
        ElseIf bFormatOK = False Then
            rstrMessage = "One or more fields has an invalid value"
            Return False
        Else
            Return True
        End If
    End Function

    Public Function UpdateObject(rzUpdatedObject As LiveObject, rzErr As ErrorInfo) As Integer
        '' update the item display infos member object for subsequent heirachical updates
        mItemDisplayInfo.Object = rzUpdatedObject

        Dim nAns As Integer
        ' Nothing is passed as the linked items, and Populate's return code is returned unchanged.
        nAns = Me.Populate(Nothing, rzErr)
        Return nAns
    End Function
End Class
