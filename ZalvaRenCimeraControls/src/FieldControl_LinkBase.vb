Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI

''' <summary>
''' Base for link field controls. Subclasses must override SetReadOnly, SetMandatory, UpdateHandler,
''' UpdateHandlerAddedLink, ProcessFinalStateChange, RemoveSelectedLinks and
''' CopyLinkedItemsToCimeraClipboard; the base versions throw.
''' </summary>
Public Class FieldControl_LinkBase
    Inherits System.Windows.Forms.UserControl
    Implements IValidateControl
    Implements IUpdateHandler

#Region "Events"

    Public Event FieldChanged As IValidateControl.FieldChangedEventHandler Implements IValidateControl.FieldChanged          ' Raised each time a field is changed

#End Region

#Region "Declarations"

    Protected mzDisplayItem As FormDisplayItem
    Protected meDisplayMode As Form_DisplayItem.DisplayMode
    Protected mzLinkset As LinkSet ' The LinkSet associated with this form element

    Protected mzCI As CIObject 'The CI that ultimately owns this link

    Protected mblnReadOnly As Boolean 'The link is not permitted to be edited
    Protected mblnMandatory As Boolean

    Protected meFieldControlMode As FieldControl_Base.FieldControlMode

    Protected mblnUserFields As Boolean ' Set to true when the link has user defined fields in the return LiveObject

    Protected mzLink As Link 'The link object that this form element is associated with
    Protected mzLinkBuilt As Link 'The link object associated with the source CIObject's ValidLink

    Protected mzValidLinkKey As ValidLinkKey  ' The validlink this form element supports

    Protected mzValidLink As ValidLink                   ' the valid link this form element supports
    Protected mzSourceValidLinkPart As ValidLinkPart    ' the valid link part that is the source of the valid link
    Protected mzTargetValidLinkPart As ValidLinkPart    ' the valid link part that is the target of the valid link
    Protected mzValidLinkTypeList As ValidLinkTypes     ' this is list of ValidTypeCriteria from the ValidLinkPart for which this control is the display for sorted into alphabetical order

    Protected mstrPluginValidLinkAddItemsListAllowed_ClassName As String
    Protected mzPotentialTargetItems_CIObjects As LiveObjects

    Protected mzTooltip As ToolTip

    Protected mzContextList As ContextList

    Protected mzHostFormSection As FormSection ' The form section in which this LinkAssoc Field is being displayed

    Protected mstrValidationText As String

    ''' <summary>
    ''' Set only through HideItemsInFinalState after initialisation, so the button text and subclass
    ''' refresh stay in step.
    ''' </summary>
    Private mblnHideItemsInFinalState As Boolean
    Protected mblnHaveFinalStateItems As Boolean
#End Region

#Region "Initialisation"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub 'New

    ''' <summary>
    ''' Subclasses must call this before ConfigureMenuButtons, which reads the valid link, linkset
    ''' and display item set here.
    ''' </summary>
    Protected Overridable Sub Initialise(ByVal rzDisplayItem As FormDisplayItem, ByVal reDisplayMode As Form_DisplayItem.DisplayMode, ByVal rzHostFormSection As FormSection, ByVal rzValidLinkKey As ValidLinkKey, ByVal rzCI As CIObject, ByVal reFieldControlMode As FieldControl_Base.FieldControlMode, ByVal rzTooltip As ToolTip, ByVal rzContextList As ContextList)

        mzDisplayItem = rzDisplayItem
        meDisplayMode = reDisplayMode
        mzTooltip = rzTooltip
        mzCI = rzCI

        meFieldControlMode = reFieldControlMode
        mblnReadOnly = (reFieldControlMode = FieldControl_Base.FieldControlMode.Display)

        mzValidLinkKey = rzValidLinkKey
        mzHostFormSection = rzHostFormSection

        ' Wraps the caller's context with this control's link, so forms opened from here know the
        ' CI and valid link they come from.
        mzContextList = New ContextList(rzContextList, New ContextCILink(Me, rzCI, reFieldControlMode, rzValidLinkKey))

        ' Get correcsponding LinkSet from the CI object
        ' If it does not exist then create a new linkset and add to CI
        Dim lzLinkSets As LinkSetCollection = rzCI.LinkSets
        ' A missing linkset is created with view-only access, so the Item lookup below always
        ' succeeds and the control is then read-only.
        If Not lzLinkSets.Exists(rzValidLinkKey.ToString) Then
            Dim lzLinkset As LinkSet = New LinkSet(rzValidLinkKey, ge_AccessLevel.eRead, False)
            lzLinkSets.Add(lzLinkset)
        End If

        mzLinkset = lzLinkSets.Item(rzValidLinkKey.ToString)

        mzValidLink = gzSession.Cache.ValidLinks.Item(mzLinkset.ValidLinkKey.Id)
        mzSourceValidLinkPart = mzValidLink.SourcePart(mzLinkset.ValidLinkKey.Direction)
        mzTargetValidLinkPart = mzValidLink.TargetPart(mzLinkset.ValidLinkKey.Direction)

        ' With no final-state items, hiding is on from the start and the flag records that there
        ' are none to show.
        mblnHaveFinalStateItems = Not mzLinkset.NoItemsInFinalState
        mblnHideItemsInFinalState = mzLinkset.NoItemsInFinalState
        SetFinalStateButtonText()

        ' Access at or below view-only forces read-only even in an edit mode.
        If mzLinkset.AccessLevel <= ge_AccessLevel.eRead Then
            mblnReadOnly = True
        End If

        ' A read-only control writes view-only back to the linkset, so later access checks such as
        ' paste also refuse.
        If mblnReadOnly Then
            mzLinkset.AccessLevel = ge_AccessLevel.eRead
        End If

        ' Only editable controls are mandatory, so a read-only control never blocks saving.
        mblnMandatory = (mzSourceValidLinkPart.MinLinks > 0) AndAlso Not mblnReadOnly

        mzLink = gzSession.Cache.Links.Item(mzValidLink.LinkObjectID)

        mzLinkBuilt = gzSession.Cache.Links.GetInheritedLink(mzValidLink.LinkObjectID)

        ' User fields on the link object enable the edit button and open a form for every new
        ' link.
        If mzLink.Fields.Count > 0 Then mblnUserFields = True


    End Sub   ' new Initialise

#End Region

#Region "Links Button Creation "

    Protected Sub ConfigureMenuButtons(ByVal rblnReadonly As Boolean)

        Try
            ' Show History option?
            HistoryLinkButton.Visible = (meDisplayMode <> Form_DisplayItem.DisplayMode.Create)

            ' Set button visibility
            Me.EditLinkButton.Visible = mblnUserFields AndAlso Not mblnReadOnly
            Me.DeleteLinkButton.Visible = Not mblnReadOnly

            'Set link: button enabled
            Me.DisplayLinkButton.Enabled = False
            Me.EditLinkButton.Enabled = False
            Me.HistoryLinkButton.Enabled = False
            Me.DeleteLinkButton.Enabled = False

            ' Do we have any source item options for LinkedToObject Fields
            If mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.DoNot_Add_Remove_Or_Paste) Then

                Me.DisplayLinkButton.Visible = False
                Me.EditLinkButton.Visible = False
                Me.HistoryLinkButton.Visible = False
                Me.DeleteLinkButton.Visible = False
                Me.AddSeparator.Visible = False
            End If
            ' Stays True when every target criteria is CI_StemOnly, or when there are no criteria
            ' at all. The final-state button is then hidden.
            Dim blnAllTargetIsNotCI As Boolean = True
            If mzValidLink.Type = ValidLink.LinkType.SelfField Then
                blnAllTargetIsNotCI = False
            Else
                For Each rzVtc As ValidTypeCriteria In mzTargetValidLinkPart.ValidLinkTypes
                    If rzVtc.CIObjType <> CIObject.CIObjectType.Stem Then
                        blnAllTargetIsNotCI = False
                        Exit For
                    End If
                Next
            End If
            If blnAllTargetIsNotCI Then
                Me.ButtonFinalItems.Visible = False
                Me.FinalItemsSeparator.Visible = False
            ElseIf Not Me.HideItemsInFinalState Then
                'Have we got any items in final states
                Dim blnFoundItemInFinalState As Boolean = False
                ' Only checked while final-state items are shown. While they are hidden the button
                ' stays, so the user can show them again. Targets with an empty status, or none
                ' in the cache (an item the user may not read), are skipped.
                For Each strObjId As String In mzLinkset.GetTargetIds
                    Dim rzObjectSpec As ObjectSpec = CimeraGlobal.gzSession.Cache.GetObjectSpec(strObjId)
                    If rzObjectSpec IsNot Nothing AndAlso rzObjectSpec.Status <> "" Then
                        If gzSession.Cache.Statuses(rzObjectSpec.Status).IsFinal Then
                            blnFoundItemInFinalState = True
                            Exit For
                        End If
                    End If
                Next
                If Not blnFoundItemInFinalState Then
                    Me.ButtonFinalItems.Visible = False
                    Me.FinalItemsSeparator.Visible = False
                End If

            End If

            ' Add, add-new and paste are only offered when editable and either the link is a self
            ' field or the current CI matches the source part; otherwise the else branch hides
            ' them all.
            If Not rblnReadonly AndAlso (mzValidLink.Type = ValidLink.LinkType.SelfField OrElse mzSourceValidLinkPart.MatchesItem(mzCI.ToObjectSpec, gzSession.Cache.CITypes)) Then

                'Check we have enough valid CI Types to create a New item
                'If not then dont display any add newoptions and disable any notice paste button options that would add new items

                'If we are here then we cant exceed max links without first deleting an item
                Dim rzTargetValidLinkPart As ValidLinkPart = mzValidLink.TargetPart(mzValidLinkKey.Direction)
                ' From the child side of a parent-child link, only creating a new child remains.
                ' Adding existing items and removing links are hidden.
                If mzValidLink.Type = ValidLink.LinkType.Owner AndAlso _
                   mzValidLinkKey.Direction = Common.ValidLink.Direction.Backward Then
                    ' Cant create New Target so rename Add New  to Add New Child Item
                    ' And delete options - as the only thing you can do is remove the link to the parent
                    Me.AddNewButton.ToolTipText = "Create a new child item"
                    Me.AddNewDropDownButton.ToolTipText = "Create a new child item"

                    Me.AddButton.Visible = False
                    Me.AddDropdownButton.Visible = False
                    Me.DeleteLinkButton.Visible = False
                Else
                    ' We can link at all so is our minlinks >1
                    ' Then we remove the add new and add new as an option
                    If rzTargetValidLinkPart.MinLinks > 1 Then
                        Me.AddNewButton.Visible = False
                        Me.AddNewDropDownButton.Visible = False
                    End If
                End If

                ' Paste follows the add button's visibility as it stands before the DoNot_ options
                ' below are applied.
                PasteSeparator.Visible = AddButton.Visible
                PasteButton.Visible = AddButton.Visible

                'This allows to clear old options out in case we have an update
                AddDropdownButton.DropDownItems.Clear()
                AddButton.Tag = Nothing
                AddNewDropDownButton.DropDownItems.Clear()
                AddNewButton.Tag = Nothing

                If mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.DoNot_Add) OrElse _
                   mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.DoNot_Add_Or_Paste_Target) Then
                    AddButton.Visible = False
                    AddDropdownButton.Visible = False
                End If

                If mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.DoNot_Add_New) Then
                    AddNewButton.Visible = False
                    AddNewDropDownButton.Visible = False
                End If

                If mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.DoNot_Paste_Target) OrElse _
                   mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.DoNot_Add_Or_Paste_Target) Then
                    PasteSeparator.Visible = False
                    PasteButton.Visible = False
                End If

                If (AddButton.Visible OrElse AddNewButton.Visible) Then

                    Dim rzAddButtonItems As New List(Of ToolStripMenuItem)
                    Dim rzAddNewButtonItems As New List(Of ToolStripMenuItem)

                    ' add child is complex as you dont have a vtc for the link
                    If mzValidLink.Type = ValidLink.LinkType.SelfField Then
                        ' For a self link any source/target vtcs can link to any other so we take the single ValidTypeCriteria to be the source item type
                        Dim rzVTC_ItemType As ItemType = gzSession.Cache.CITypes.Item(mzCI.CIType)
                        Dim strItemText As String = rzVTC_ItemType.Name
                        If mzValidLink.InterTypeObjType = CIObject.CIObjectType.Version Then
                            strItemText &= " version"
                        End If

                        Dim rzMenuItem As New ToolStripMenuItem(strItemText, Nothing, New EventHandler(AddressOf AddMenuItem_Click))
                        rzAddButtonItems.Add(rzMenuItem)

                        ' CIObject.CIObjectType not valid for link items
                        If mzValidLink.InterTypeObjType <> CIObject.CIObjectType.Version AndAlso mzValidLink.MatchingField = "" Then

                            Dim rzVTC_AddNew As New ValidTypeCriteria(mzValidLink.InterTypeObjType, mzCI.CIType, New KeyList)
                            Dim rzMenuItemAddNew As ToolStripMenuItem = CreateAddNewMenuItem(rzVTC_AddNew, rzVTC_ItemType)
                            If Not rzMenuItemAddNew Is Nothing Then
                                rzAddNewButtonItems.Add(rzMenuItemAddNew)
                            End If
                        End If

                    Else

                        'Build list of item types that we could meet the target link criteria from and add appropriate menu items to Add Items and Add New item menu
                        Dim rzAddedMenuItemIds As New KeyList

                        For Each rzVtc As ValidTypeCriteria In mzTargetValidLinkPart.ValidLinkTypes
                            For Each rzItemTypeId As String In gzSession.Cache.CITypes.GetDescendents(rzVtc.CITypeID)
                                Dim rzItemType As ItemType = gzSession.Cache.CITypes.Item(rzItemTypeId)
                                Dim rzItemTypeKey As New ItemTypeKey(rzItemTypeId, rzVtc.CIObjType)

                                If rzItemType.IsCreatable Then
                                    ' A NonVersionable criteria accepts only non-versionable
                                    ' types; every other object type accepts only versionable
                                    ' types. Types that are not creatable are never offered, even
                                    ' for add existing.
                                    If ((rzVtc.CIObjType = CIObject.CIObjectType.NonVersionable) AndAlso Not rzItemType.IsVersionable) OrElse _
                                        (Not (rzVtc.CIObjType = CIObject.CIObjectType.NonVersionable) And rzItemType.IsVersionable) Then
                                        Dim strItemText As String = rzItemType.Name

                                        Select Case rzVtc.CIObjType
                                            ' CIObject.CIObjectType not valid for link items
                                            Case CIObject.CIObjectType.Version
                                                strItemText &= " version"
                                            Case CIObject.CIObjectType.Stem
                                                strItemText &= " stem"
                                        End Select

                                        ' Descendants of different criteria can overlap. The key
                                        ' is type id plus object type, so the same type appears
                                        ' once for each object type.
                                        If Not rzAddedMenuItemIds.Exists(rzItemTypeKey.ToString) Then

                                            Dim rzVtcMenuItem As New ValidTypeCriteria(rzVtc.CIObjType, rzItemTypeId, rzVtc.ValidStatusList)
                                            Dim rzMenuItem As New ToolStripMenuItem(strItemText, Nothing, New EventHandler(AddressOf AddMenuItem_Click))
                                            rzMenuItem.Tag = rzVtcMenuItem
                                            rzAddButtonItems.Add(rzMenuItem)

                                            ' Add New is never offered for version criteria.
                                            ' Otherwise it is offered only when the lifecycle's
                                            ' initial status passes the criteria's status list; an
                                            ' empty list allows any status.
                                            If rzVtcMenuItem.CIObjType <> CIObject.CIObjectType.Version Then
                                                Dim initialStatus As String = gzSession.Cache.LifeCycles.Item(rzItemType.LifeCycleObjectId).InitialStatusObjectId
                                                If rzVtcMenuItem.ValidStatusList.Count = 0 OrElse rzVtcMenuItem.ValidStatusList.Contains(initialStatus) Then
                                                    Dim rzMenuItemAddNew As ToolStripMenuItem = CreateAddNewMenuItem(rzVtcMenuItem, rzItemType)
                                                    If Not rzMenuItemAddNew Is Nothing Then
                                                        rzAddNewButtonItems.Add(rzMenuItemAddNew)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    End If

                    'Sort both lists of menu options by alphabetic order
                    rzAddButtonItems.Sort(Function(x, y) x.Text.CompareTo(y.Text))
                    rzAddNewButtonItems.Sort(Function(x, y) x.Text.CompareTo(y.Text))

                    If AddButton.Visible Then
                        ' No options hides both buttons. One option keeps the plain button and
                        ' puts the criteria on its Tag for AddMenuItem_Click. Two or more use the
                        ' drop-down only.
                        Select Case rzAddButtonItems.Count
                            Case 0
                                AddButton.Visible = False
                                AddDropdownButton.Visible = False
                            Case 1
                                AddButton.Tag = rzAddButtonItems(0).Tag
                                AddDropdownButton.Visible = False
                            Case Else
                                AddButton.Visible = False

                                For Each rzMenuItem As ToolStripMenuItem In rzAddButtonItems
                                    AddDropdownButton.DropDownItems.Add(rzMenuItem)
                                Next
                        End Select
                    End If

                    If AddNewButton.Visible Then
                        Select Case rzAddNewButtonItems.Count
                            Case 0
                                AddNewButton.Visible = False
                                AddNewDropDownButton.Visible = False
                            Case 1
                                ' A single add-new entry with sub-items means the type lives in
                                ' several buckets, none of them this CI's. The bucket choices then
                                ' go straight into the drop-down instead of nesting one level
                                ' deeper.
                                If rzAddNewButtonItems(0).DropDownItems.Count > 0 Then
                                    ' This means there were 2 or more buckets to add the item to - so we move the drop down items to the new item drop down list
                                    AddNewButton.Visible = False
                                    ' Each item is taken out of its old owner's collection before
                                    ' it is added (Mono's Add does not), so Count falls each pass
                                    ' and the loop always takes item 0.
                                    Do While rzAddNewButtonItems(0).DropDownItems.Count > 0
                                        Dim lzItem As ToolStripItem = rzAddNewButtonItems(0).DropDownItems(0)
                                        rzAddNewButtonItems(0).DropDownItems.RemoveAt(0)
                                        AddNewDropDownButton.DropDownItems.Add(lzItem)
                                    Loop
                                Else
                                    AddNewButton.Tag = rzAddNewButtonItems(0).Tag
                                    AddNewDropDownButton.Visible = False
                                End If

                            Case Else
                                AddNewButton.Visible = False

                                For Each rzMenuItem As ToolStripMenuItem In rzAddNewButtonItems
                                    AddNewDropDownButton.DropDownItems.Add(rzMenuItem)
                                Next
                        End Select
                    End If

                End If

            Else
                AddButton.Visible = False
                AddDropdownButton.Visible = False
                AddNewButton.Visible = False
                AddNewDropDownButton.Visible = False
                AddSeparator.Visible = False
                PasteSeparator.Visible = False
                PasteButton.Visible = False
            End If

            ' The add separator survives only if at least one add or add-new button is still
            ' visible.
            If AddSeparator.Visible Then
                AddSeparator.Visible = AddButton.Visible OrElse AddDropdownButton.Visible OrElse AddNewButton.Visible OrElse AddNewDropDownButton.Visible
            End If

        Finally
            Dim blnAllToolStripItemsNotAvaiable As Boolean = True
            ' Available is tested instead of Visible because Visible reads false for every item
            ' while the strip is not on screen, while Available keeps the value that was set. This
            ' runs in Finally, so the strip is also removed when configuration throws part way, if
            ' no item was left available by then.
            For Each rzStripItem As ToolStripItem In Me.ButtonStrip.Items
                If rzStripItem.Available Then
                    blnAllToolStripItemsNotAvaiable = False
                    Exit For
                End If
            Next
            If blnAllToolStripItemsNotAvaiable Then
                Me.pnlMain.ClientArea.Controls.Remove(Me.ButtonStrip)
            End If
        End Try


    End Sub

    Private Class AddMenuItem
        Inherits ToolStripMenuItem

        Private mzVtc As ValidTypeCriteria

        Public Sub New(ByVal rstrText As String, ByVal rzVtc As ValidTypeCriteria, ByVal onClick As System.EventHandler)
            MyBase.New(rstrText, Nothing, onClick)
            mzVtc = rzVtc
        End Sub

        Public ReadOnly Property ValidTypeCriteria() As ValidTypeCriteria
            Get
                Return mzVtc
            End Get
        End Property

    End Class

    Private Class AddNewMenuItem
        Inherits AddMenuItem

        Private mstrBucketId As String

        Public Sub New(ByVal rstrText As String, ByVal rzVtc As ValidTypeCriteria, ByVal rstrBucketId As String, ByVal onClick As System.EventHandler)
            MyBase.New(rstrText, rzVtc, onClick)
            mstrBucketId = rstrBucketId
        End Sub

        Public ReadOnly Property BucketId() As String
            Get
                Return mstrBucketId
            End Get
        End Property

    End Class

    Private Class BucketAndValidTypeCriteria

        Public BucketId As String
        Public ValidTypeCriteria As ValidTypeCriteria

        Public Sub New(ByVal rstrBucketId As String, ByVal rzVtc As ValidTypeCriteria)
            BucketId = rstrBucketId
            ValidTypeCriteria = rzVtc
        End Sub

    End Class

    Private Function CreateAddNewMenuItem(ByVal rzVtc As ValidTypeCriteria, ByVal rzItemType As ItemType) As ToolStripMenuItem

        Dim rzBuckets As New List(Of Bucket)
        For Each rzBucket As Bucket In gzSession.Cache.Buckets
            If rzBucket.IsTypeInBucket(rzItemType.ObjectID) Then
                rzBuckets.Add(rzBucket)
            End If
        Next

        Dim strItemText As String = rzItemType.Name
        ' Versionable types are labelled " stem" because Add New creates the stem item.
        If rzItemType.IsVersionable Then
            strItemText &= " stem"
        End If

        Dim rzMenuItem_AddNew As ToolStripMenuItem = Nothing

        ' Zero buckets returns Nothing, so callers add no Add New entry for that type. With
        ' several buckets the CI's own bucket is preferred; otherwise each bucket becomes a
        ' sub-item and the parent item has no click handler.
        Select Case rzBuckets.Count
            Case 0
                Return Nothing
            Case 1
                rzMenuItem_AddNew = New ToolStripMenuItem(strItemText, Nothing, New EventHandler(AddressOf AddNewMenuItem_Click))
                rzMenuItem_AddNew.Tag = New BucketAndValidTypeCriteria(rzBuckets(0).ObjectID, rzVtc)
            Case Else
                ' is one of the buckets your CIs bucket ?
                If rzBuckets.Find(Function(x) x.ObjectID = mzCI.CIBucket) IsNot Nothing Then
                    rzMenuItem_AddNew = New ToolStripMenuItem(strItemText, Nothing, New EventHandler(AddressOf AddNewMenuItem_Click))
                    rzMenuItem_AddNew.Tag = New BucketAndValidTypeCriteria(mzCI.CIBucket, rzVtc)
                Else
                    rzMenuItem_AddNew = New ToolStripMenuItem(strItemText)

                    'If not create a sub item for each bucket
                    For Each rzBucket As Bucket In rzBuckets
                        Dim rzMenuItem_AddNew_Bucket As ToolStripMenuItem = New ToolStripMenuItem("In " & rzBucket.Name, Nothing, New EventHandler(AddressOf AddNewMenuItem_Click))
                        rzMenuItem_AddNew_Bucket.Tag = New BucketAndValidTypeCriteria(rzBucket.ObjectID, rzVtc)
                        rzMenuItem_AddNew.DropDownItems.Add(rzMenuItem_AddNew_Bucket)
                    Next
                End If
        End Select

        Return rzMenuItem_AddNew

    End Function

    Private Sub AddMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Try
            ButtonStrip.Focus()
            ' For self-field links the menu item has no Tag, so Nothing is passed and
            ' CreateNewLink takes the type from the current CI instead.
            Dim m As ValidTypeCriteria = CType(sender, ToolStripItem).Tag

            CreateNewLink(m)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub AddNewMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNewButton.Click
        Try
            ButtonStrip.Focus()
            Dim m As BucketAndValidTypeCriteria = CType(sender, ToolStripItem).Tag

            Dim rzDestValidLinkPart As ValidLinkPart = mzValidLink.TargetPart(mzValidLinkKey.Direction)

            If rzDestValidLinkPart.MinLinks = 1 Then
                CreateNewChildItem(m)
            Else
                CreateNewLinkedItem(m)
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteButton.Click
        Try
            ButtonStrip.Focus()
            PasteFromClipboard()

            CheckForChangeAndNotify()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Used to create a CI of a version that relates to an
    ''' existing version stem
    ''' </summary>
    ''' <param name="rzNewLinkedItemCriteria">The type of version to be created</param>
    ''' <remarks>
    ''' All of the responsibility for creating a new CI and link is
    ''' passed out to Session. The result of the logic being if the
    ''' creation was successful, we are left a new CI and CILink pair
    ''' that is then associated and displayed.
    ''' </remarks>
    Private Sub CreateNewLinkedItem(ByVal rzNewLinkedItemCriteria As BucketAndValidTypeCriteria)

        Dim lError As New ErrorInfo()

        'A New CI is about to be created.  Request Session
        'creates a new one for us.  Then prompt the user to
        'collect any required information about that CI
        Dim rzNewCI As CIObject = Nothing
        Dim ret As Integer = gzSession.GetNewCI(rzNewLinkedItemCriteria.ValidTypeCriteria.CITypeID, rzNewLinkedItemCriteria.BucketId, rzNewCI, lError)

        ' A result from 1 to 4 is shown and creation continues. Above 4 the routine ends without
        ' opening the form.
        If ret > 0 Then
            Form_ErrorDisplay.Display(lError)
            If ret > 4 Then GoTo ExitSub          ''''''' exit sub
        End If

        'Perform a DisplayModal for the purposes of collecting 
        'information regarding the new CI.  
        mzValidLinkKey.ToReverseKey()    'This is important!  We are grabbing from
        'the new CI the CILinks for the other direction


        ' Show the CI form without displaying any of the link fields we are creating
        Dim rzCILiveObj As LiveObject = rzNewCI
        If Form_DisplayItem.DisplayModal(rzCILiveObj, Nothing, Form_DisplayItem.DisplayMode.Create, mzContextList) = DialogResult.OK Then

            lError = New ErrorInfo()
            ' False means there is only one item, so ProcessSelectedCI never offers to cancel the
            ' rest.
            ret = ProcessSelectedCI(rzCILiveObj, False, lError)
            If lError.RC > 0 Then
                Form_ErrorDisplay.Display(lError)
            End If

            CheckForChangeAndNotify()
        End If
ExitSub:
    End Sub

    ''' <summary>
    ''' Handles the creation of a new child CI via the ValidLink that
    ''' represents the other direction of the link (the parent relationship).  
    ''' </summary>
    ''' <param name="rzNewLinkedItemCriteria">The type of child to be created</param>
    ''' <remarks>
    ''' This process is complicated by not having an identifiable parent stem for
    ''' the link. Parent Stems are not used as a criteria because they are not 
    ''' denoted directly by a ValidTypeCriteria.  Therefore, a style
    ''' of "develop then display" is used with subsequent display and collection
    ''' of information for new children and their links happening within a 
    ''' DisplayModal.
    ''' 
    ''' All created CI, links and displays of children happen within this routine.
    ''' </remarks>
    Private Sub CreateNewChildItem(ByVal rzNewLinkedItemCriteria As BucketAndValidTypeCriteria)

        'If the current CI is needed by creating a child item, then
        'inform the user that they need to apply the initial CI before
        'they create the child.
        If mzCI.ObjectID = "" Then
            MsgBox("You must create (save/apply) this new item before you may create child items", 0, "Cannot create child item")
            Exit Sub
        End If


        Dim lError As New ErrorInfo()

        'A New CI is about to be created.  Request Session
        'creates a new one for us.  Then prompt the user to
        'collect any required information about that CI
        Dim rzNewCI As CIObject = Nothing
        Dim ret As Integer = gzSession.GetNewCI(rzNewLinkedItemCriteria.ValidTypeCriteria.CITypeID, rzNewLinkedItemCriteria.BucketId, rzNewCI, lError)

        ' Results above 0 are shown to the user; only results above 4 stop the creation.
        If ret > 0 Then
            Form_ErrorDisplay.Display(lError)
        End If

        If ret > 4 Then
            Exit Sub
        End If


        ' Perform a DisplayModal for the purposes of 
        ' 1) collecting information regarding the new CI.  
        ' 2) information regarding any links TO the new CI from its parent stem
        ' 3) information regarding any child creations and child links (to be
        '   performed within a new DisplayModal during the lifetime of the first!)

        ' To gather reqd info from user about the new child link
        ' 
        ' Remember LinkBase makes labels reversing the ValidLink's directional 
        ' link info.  So the creating of a link FROM the Parent to the New CI 
        ' must manifest as a create of a link FROM the New CI's reverse link 
        ' object.  We don't have to create the paired CILink being the Parent 
        ' linking TO the child.  Once the new CI and linkFROM item are integrated, 
        ' Session.InflateCi will create its paired CILink.


        Dim rzReverseValidLinkKey As ValidLinkKey = mzValidLinkKey.ToReverseKey

        Dim lzCILink As CILink = Nothing
        lError = New ErrorInfo()
        'This creates a link BETWEEN the new child and this CI and the direction marks the new link as a Target Link 
        ret = gzSession.GetNewCILink(rzReverseValidLinkKey, "", mzCI.ObjectID, lzCILink, lError)

        If ret > 0 Then
            Form_ErrorDisplay.Display(lError)
        End If

        If ret > 4 Then
            Exit Sub
        End If

        rzNewCI.LinkSets(mzValidLinkKey.ToReverseKey).CILinks.Add(lzCILink)

        'Launch the CI Editor for the new item, now in the context of
        'operating with a link to the new CI's parent.  Don't
        'present a UI element for the link.

        ' When the new item is submitted by the user then there is only one link field to save 
        ' so when we call form_displayitem then alter the formatting to not display any links to be creates ie linked_to items (ie child links as we have just one item here and are specifying no links to other childen)

        Dim rzCILiveObj As LiveObject = rzNewCI

        Form_DisplayItem.DisplayModal(rzCILiveObj, Nothing, Form_DisplayItem.DisplayMode.Create, mzContextList)



    End Sub


#End Region

#Region "Create a LiveObject"

    Protected Sub CreateNewLink(ByVal rzVtc As ValidTypeCriteria)

        ' Note - if user selects paste to add all cimera clipboard items to the link and you have both CI defined and pluginvalidlink defined and reeturned some non CI objects they are not filtered out as are not the correct object type
        Dim reDisplayMode As Form_CISelect.DisplayMode

        Dim rzCI_CriteriaRestriction As QueryBlock = Nothing
        Dim rzVersion_CriteriaRestriction As QueryBlock = Nothing

        Dim reObjectType As CIObject.CIObjectType
        Dim strCItype As String = ""
        Dim strVersionOf As String = ""

        If mzValidLink.Type = ValidLink.LinkType.SelfField Then
            reObjectType = mzValidLink.InterTypeObjType
            strCItype = mzCI.CIType
        Else
            reObjectType = rzVtc.CIObjType
            strCItype = rzVtc.CITypeID

        End If
        ' This must be set before GetCISelectListType runs, which reads it. A non-empty class name
        ' always selects the plugin-supplied list.
        mstrPluginValidLinkAddItemsListAllowed_ClassName = mzDisplayItem.ControlFormatSettings_GetValue(FormDisplayItem.eControlFormatSettings_GetValue.Add_Items_List_Allowed)
        Dim reListType As Form_CISelect.eListType = GetCISelectListType(strCItype)

        If mzValidLink.Type = ValidLink.LinkType.SelfField Then
            Dim zQueryCiTypes As New QueryCondition("FLD:O$CITYPE", QueryCondition.QueryOperator.Equals, strCItype)
            Dim zAnd_CiTypeAndFields As New QueryAND(zQueryCiTypes)

            If mzValidLink.MatchingField <> "" Then

                Dim zAnd_Fields As New QueryAND
                ' MatchingField is a comma-separated list of field ids. Each field the current CI
                ' has adds an equality on its value; fields it lacks are skipped. Example: two
                ' listed fields, both present, give CITYPE = type AND (field1 = v1 AND field2 =
                ' v2).
                For Each strField As String In mzValidLink.MatchingField.Split(","c)

                    If mzCI.Fields.Exists(strField) Then
                        Dim zFieldCriteria As New QueryCondition(strField, QueryCondition.QueryOperator.Equals, mzCI.Fields(strField).Value)
                        zAnd_Fields.QueryBlocks.Add(zFieldCriteria)
                    End If

                Next
                If zAnd_Fields.QueryBlocks.Count > 0 Then
                    zAnd_CiTypeAndFields.QueryBlocks.Add(zAnd_Fields)
                End If
            End If


            If reObjectType = CIObject.CIObjectType.Version Then
                rzVersion_CriteriaRestriction = zAnd_CiTypeAndFields
                reDisplayMode = Form_CISelect.DisplayMode.Version
                ' For this valid link the version list is restricted to versions of the item named
                ' in that field of the current CI.
                If mzValidLink.ObjectID = "VLK:$HISTORY" Then
                    strVersionOf = mzCI.Fields.Item("FLD:A$CIVCIID").Value
                End If
            Else
                rzCI_CriteriaRestriction = zAnd_CiTypeAndFields
                reDisplayMode = Form_CISelect.DisplayMode.CI

            End If

        Else

            ' Plugin results map to list types: NotComplete_Exit ends the add because the error
            ' was already shown, NotComplete_UseList lists all items, and the rest fall back to a
            ' simple query. Completed_OK keeps the plugin list held in
            ' mzPotentialTargetItems_CIObjects.
            If reListType = Form_CISelect.eListType.ListAllItems_TargetCIsSupplied Then
                ' try and get potential target CIs from a plugin
                Select Case GetTargetItemsFromAPlugIn(mstrPluginValidLinkAddItemsListAllowed_ClassName, rzVtc, mzLinkset.GetTargetIds, mzPotentialTargetItems_CIObjects)
                    Case CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NotComplete_Exit
                        ' We have displayed an error so exit this function
                        Exit Sub
                    Case CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NotComplete_UseList
                        ' something wrong with plugin so use list all CIs this type
                        reListType = Form_CISelect.eListType.ListAllItems
                    Case CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NotComplete_UseSimpleQuery
                        reListType = Form_CISelect.eListType.SimpleQuery
                    Case CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NoPlugIn
                        ' no plugin so use a simple query
                        reListType = Form_CISelect.eListType.SimpleQuery
                End Select

            End If

            'Disabled buttons already tell the user that they cannot add
            'more than the maximum link count.
            Select Case rzVtc.CIObjType
                Case CIObject.CIObjectType.NonVersionable, CIObject.CIObjectType.Stem
                    reDisplayMode = Form_CISelect.DisplayMode.CI
                Case CIObject.CIObjectType.Version
                    reDisplayMode = Form_CISelect.DisplayMode.Version
            End Select

            If reListType = Form_CISelect.eListType.SimpleQuery Then

                Dim rzQueryCiType As New QueryCondition("FLD:O$CITYPE", QueryCondition.QueryOperator.IsAnyOf, strCItype)
                Dim rzQueryStatus As QueryCondition = Nothing

                If rzVtc.ValidStatusList.Count > 0 Then
                    rzQueryStatus = New QueryCondition("FLD:O$CISTATUS", QueryCondition.QueryOperator.IsAnyOf, rzVtc.ValidStatusList)
                End If


                ' For versions the type condition limits the stem list and the status condition
                ' limits the versions; both are shown in CIAndVersion mode.
                If reObjectType = CIObject.CIObjectType.Version Then
                    rzCI_CriteriaRestriction = rzQueryCiType
                    If Not rzQueryStatus Is Nothing Then
                        rzVersion_CriteriaRestriction = rzQueryStatus
                    End If
                    reDisplayMode = Form_CISelect.DisplayMode.CIAndVersion
                Else
                    If rzQueryStatus Is Nothing Then
                        rzCI_CriteriaRestriction = rzQueryCiType
                    Else
                        rzCI_CriteriaRestriction = New QueryAND(rzQueryCiType, rzQueryStatus)
                    End If

                    reDisplayMode = Form_CISelect.DisplayMode.CI

                End If

            End If

        End If

        ' Get items already linked to 
        Dim zAnd_LinkedItems As QueryBlock = Nothing

        ' A CI with no ObjectID has no saved links, so the saved-link exclusion is only built once
        ' the CI exists.
        If Me.mzCI.ObjectID <> "" Then
            zAnd_LinkedItems = New QueryLinkedItems(Me.mzCI.ObjectID, mzValidLinkKey)
            zAnd_LinkedItems.NOT = True
        End If

        ' Leave out any CIsl we have alreay created links to within the linkset but have not yet been saved
        ' Do not do this for changed links as they are just a revision of the saved link which could be kept being shown
        Dim rz_NEWIds_NOT As KeyList = mzLinkset.CILinks.GetChangedLinks(CILinkData.LinkChange.NoChange).GetTargetObjectIds
        If mzCI.ObjectID <> "" Then rz_NEWIds_NOT.Add(mzCI.ObjectID)

        ' If any exist then add a part to our query which is ANDed with the already linked query if that exists to restrict the list further

        If rz_NEWIds_NOT.Count > 0 Then

            Dim z_NEWIds_NOT As New QueryCondition("FLD:A$CIOBJID", QueryCondition.QueryOperator.IsAnyOf, rz_NEWIds_NOT)
            z_NEWIds_NOT.NOT = True
            If zAnd_LinkedItems Is Nothing Then
                zAnd_LinkedItems = z_NEWIds_NOT
            Else
                zAnd_LinkedItems = New QueryAND(zAnd_LinkedItems, z_NEWIds_NOT)
            End If
        End If

        ' Get any link additions we have not yet saved and then
        ' If any exist then we still want to show any items not yet added (but do not need to show do not show them if they have already been linked to)

        Dim rz_CHANGENEW_IDs_IN As KeyList = mzLinkset.CILinks.GetChangedLinks(CILinkData.LinkChange.Added).GetTargetObjectIds
        ' Targets of links added but not yet saved are ORed back in, so they are still offered
        ' even when the saved-link or id exclusion above would drop them. The result is (NOT
        ' saved-linked AND NOT listed ids) OR added ids.
        If rz_CHANGENEW_IDs_IN.Count > 0 Then
            Dim z_NEWIds_IN As New QueryCondition("FLD:A$CIOBJID", QueryCondition.QueryOperator.IsAnyOf, rz_CHANGENEW_IDs_IN)
            If zAnd_LinkedItems Is Nothing Then
                zAnd_LinkedItems = z_NEWIds_IN
            Else
                zAnd_LinkedItems = New QueryOR(zAnd_LinkedItems, z_NEWIds_IN)
            End If
        End If


        If Not zAnd_LinkedItems Is Nothing Then
            If reObjectType = CIObject.CIObjectType.Version Then
                If rzVersion_CriteriaRestriction Is Nothing Then
                    rzVersion_CriteriaRestriction = zAnd_LinkedItems
                Else
                    rzVersion_CriteriaRestriction = New QueryAND(rzVersion_CriteriaRestriction, zAnd_LinkedItems)
                End If
            Else
                rzCI_CriteriaRestriction = New QueryAND(rzCI_CriteriaRestriction, zAnd_LinkedItems)
            End If

        End If

        Dim rzSelectedCIs As LiveObjects = Nothing

        Dim strTitle As String = "Select " & gzSession.Cache.CITypes.Item(strCItype).Name & "(s)"
        Dim blnHideFinalState As Boolean = GetHideFinalState()

        ' The last key differs per target type, so each type keeps its own dialog settings.
        Form_CISelect.DisplayModal(reDisplayMode, Form_CISelect.eSelectType.Multi, reListType, rzCI_CriteriaRestriction, rzVersion_CriteriaRestriction, strCItype, mzPotentialTargetItems_CIObjects, strVersionOf, strTitle, "", "FieldControlLink_" & strCItype, blnHideFinalState, rzSelectedCIs, mzContextList)

        'If we have not had a cancel then process each selected item and add to the link
        If Not rzSelectedCIs Is Nothing Then
            Dim rzErr As New ErrorInfo
            For i As Integer = 1 To rzSelectedCIs.Count
                ' The second argument is True for every item but the last. That lets
                ' ProcessSelectedCI offer to cancel the rest of the batch. Example: with 3 items
                ' it is True, True, False.
                Dim ret As Integer = ProcessSelectedCI(rzSelectedCIs.GetCIObject(i), i < rzSelectedCIs.Count, rzErr)
                If ret > 0 Then
                    ' the process selected link returns an error for something it has already displayed and we do not want to show any more
                    Exit For
                End If
            Next

            If rzErr.RC > 0 Then
                Form_ErrorDisplay.Display(rzErr)
            End If

            CheckForChangeAndNotify()
        End If

    End Sub

#Region "Plugin code"

    Private Function GetTargetItemsFromAPlugIn(ByRef rstrPluginValidLinkAddItemsListAllowed_ClassName As String, ByVal rzTargetRequiredValidTypeCriteria As ValidTypeCriteria, ByVal rzExclusionList As KeyList, ByRef rzTargetCIs As LiveObjects) As CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus


        Try
            If rstrPluginValidLinkAddItemsListAllowed_ClassName = "" Then
                Return CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NoPlugIn 'not complete
            End If
            If Not gzPlugInManager.PlugIns.Exists(rstrPluginValidLinkAddItemsListAllowed_ClassName) Then
                Form_ErrorDisplay.Display(CimeraGUIError.CIG069("Form Display Item > Add_Items_List_Allowed '" & mzDisplayItem.ObjectID & "'", rstrPluginValidLinkAddItemsListAllowed_ClassName, mzDisplayItem.ControlFormat))
                Return CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NotComplete_UseSimpleQuery 'not complete 
            End If
            ' found plugin
            Dim rzPlugIn As CimeraPlugIn = gzPlugInManager.PlugIns.Item(rstrPluginValidLinkAddItemsListAllowed_ClassName)
            ' The ByRef name is replaced by the plugin's full class name, so the caller's later
            ' error messages show it.
            rstrPluginValidLinkAddItemsListAllowed_ClassName = rzPlugIn.Classname   ' return full path and name of plugin to be used to show error if returns bad CI
            If Not TypeOf rzPlugIn Is CimeraPlugInValidLinkAddItemsListAllowed Then
                Form_ErrorDisplay.Display(CimeraGUIError.CIG070("Form Display Item > Add_Items_List_Allowed '" & mzDisplayItem.ObjectID & "'", rstrPluginValidLinkAddItemsListAllowed_ClassName, rzPlugIn.PlugInType, GetType(CimeraPlugInValidLinkAddItemsListAllowed).ToString))
                Return CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NotComplete_UseSimpleQuery
            End If
            ' found right type of plugin so call plugin
            rzTargetCIs = New LiveObjects
            Dim rePlugintStatus As CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus = gzPlugInManager.CallPlugIn(CType(rzPlugIn, CimeraPlugInValidLinkAddItemsListAllowed), mzCI, rzTargetRequiredValidTypeCriteria, rzTargetCIs)
            ' Any status other than Completed_OK is returned as is, and the caller picks the
            ' fallback list.
            If rePlugintStatus <> CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.Completed_OK Then Return rePlugintStatus
            ' Check returned CIs meet criteria in plugin
            Dim rzBadReturnedSystemIds As New KeyList  ' Not a valid CI id
            Dim rzBadReturnedCIs As New KeyList ' Not that type of CI or status
            For Each rzLiveObject As LiveObject In rzTargetCIs
                ' Is a CIObject ?
                If Not TypeOf rzLiveObject Is CIObject Then
                    ' Objects that are not CIs are removed and always reported.
                    rzBadReturnedSystemIds.AddIfNotPresent(CType(rzLiveObject, CimeraObject).ObjectID)
                Else
                    Dim rzCIObject As CIObject = CType(rzLiveObject, CIObject)
                    If rzCIObject.CIType <> rzTargetRequiredValidTypeCriteria.CITypeID OrElse rzCIObject.ObjType <> rzTargetRequiredValidTypeCriteria.CIObjType Then
                        rzBadReturnedCIs.AddIfNotPresent(CType(rzLiveObject, CimeraObject).ObjectID)
                    Else
                        ' A status is only read for NonVersionable and CI_Version objects. Other
                        ' object types, and objects with an empty status, pass the status check.
                        If rzTargetRequiredValidTypeCriteria.ValidStatusList.Count > 0 Then
                            ' we have to check status valid
                            Dim strCIStatus As String = ""
                            Select Case rzCIObject.ObjType
                                Case CIObject.CIObjectType.NonVersionable
                                    strCIStatus = CType(rzCIObject, NonVersionableCI).CIStatus
                                Case CIObject.CIObjectType.Version
                                    strCIStatus = CType(rzCIObject, CIVersion).CIStatus
                            End Select
                            If strCIStatus <> "" AndAlso Not rzTargetRequiredValidTypeCriteria.ValidStatusList.Contains(strCIStatus) Then
                                rzBadReturnedCIs.AddIfNotPresent(CType(rzLiveObject, CimeraObject).ObjectID)
                            End If
                        End If
                    End If
                End If
            Next

            If rzBadReturnedSystemIds.Count > 0 Then
                ' never found in system raise an error
                rzTargetCIs.RemoveIfExists(rzBadReturnedSystemIds)
                Form_ErrorDisplay.Display(CimeraGUIError.CIG073(rstrPluginValidLinkAddItemsListAllowed_ClassName, rzBadReturnedSystemIds))
            End If
            ' Items of the wrong type or status are always removed but only listed to the user in
            ' elevated admin mode.
            If rzBadReturnedCIs.Count > 0 Then
                ' Exists but not of the correct object/status
                If gzSession.IsElevatedAdminMode Then Form_CIList.Display(rzTargetCIs.GetSubset(rzBadReturnedCIs), "The following Items were returned by the plugin but are the Valid Link criteria does not permit them to be linked to")
                rzTargetCIs.RemoveIfExists(rzBadReturnedCIs)
            End If

            ' remove any already allocated CIs from our selected list
            rzTargetCIs.RemoveIfExists(rzExclusionList)
            Return CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.Completed_OK

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG071(ex, rstrPluginValidLinkAddItemsListAllowed_ClassName, mzDisplayItem.ControlFormat))
            ' After the error is shown, NoPlugIn makes the caller fall back to a simple query.
            Return CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NoPlugIn
        End Try


    End Function

#End Region

    Private Function GetHideFinalState() As Boolean
        ' The Show override wins over the Hide override; with neither set the global setting
        ' decides.
        If mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.OVERRIDE_ItemsInFinalsDisplay_Show) Then
            Return False
        ElseIf mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.OVERRIDE_ItemsInFinalsDisplay_Hide) Then
            Return True
        Else
            Return CimeraGlobal.IsHideItemsInFinalState
        End If
    End Function

    Private Function GetCISelectListType(ByVal rstrTargetItemTypeID As String) As Form_CISelect.eListType
        'Returns if you want to list all items of this type might not use
        ' This decides whether we show All and you can tick to hide final states or go straight to a Type only Query 
        If mstrPluginValidLinkAddItemsListAllowed_ClassName <> "" Then Return Form_CISelect.eListType.ListAllItems_TargetCIsSupplied
        ' Do_Not_List_All_Items is checked before List_All_Available_Items, so it wins when both
        ' are set.
        Dim blnAlwaysQuery As Boolean = mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.Do_Not_List_All_Items)
        Dim blnShowAllAvailable As Boolean = mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.List_All_Available_Items)
        If blnAlwaysQuery Then Return Form_CISelect.eListType.SimpleQuery
        If blnShowAllAvailable Then Return Form_CISelect.eListType.ListAllItems
        If Not gzSession.Cache.CITypes.Item(rstrTargetItemTypeID).IsListAllowed Then
            Return Form_CISelect.eListType.SimpleQuery
        Else
            Return Form_CISelect.eListType.ListAllItems
        End If

    End Function

    Protected Sub PasteFromClipboard()


        ' Pasting needs create, update and delete access on the linkset as well as an editable
        ' control.
        If mblnReadOnly OrElse mzLinkset.AccessLevel < ge_AccessLevel.eDelete Then Exit Sub

        ' If user is not allowed pasting then exit
        If mzDisplayItem.ControlFormatSettings_IsOptionSet(FormDisplayItem.ControlFormatSettings_ValidLink.DoNot_Paste_Target) Then Exit Sub

        ' Only paste if we have a cimera clipboard with items on it
        If gzSession.CimeraClipboard.Count = 0 Then
            MsgBox("No items have been copied to the Cimera Clipboard", 0, Nothing)
            Exit Sub
        End If
        Dim strAdditionalString As String = "Create a relationship with the following " & gzSession.CimeraClipboard.Count & " Items:" & vbCrLf & vbCrLf
        Dim int_ErrorFlag As Integer
        Dim intCount As Integer
        Dim ErrParam As New ErrorInfo
        For Each rzObject As LiveObject In gzSession.CimeraClipboard.GetCIObjects
            ' Every clipboard item is checked before any link is made. Results from 1 to 4 are
            ' shown and checking continues; above 4 nothing is pasted.
            int_ErrorFlag = ValidLink.ValidateTargetCI_ValidTypeCriteria(gzSession.Cache, mzCI, rzObject, mzValidLink, mzLinkset.ValidLinkKey.Direction, ErrParam)
            If int_ErrorFlag > 0 Then
                'display error
                Form_ErrorDisplay.Display(ErrParam)


                If int_ErrorFlag > 4 Then Exit Sub
            End If

        Next

        ' Lists at most the first 10 clipboard items. Example: 3 items leave intCount at 4 with no
        ' ellipsis; 15 items list 10 and add "...".
        Do
            intCount += 1
            If intCount > 10 OrElse intCount > gzSession.CimeraClipboard.GetCIObjects.Count Then Exit Do
            Dim rstrObjectID As String = gzSession.CimeraClipboard.GetCIObject(intCount).ToString
            strAdditionalString &= gzSession.Cache.ResolveObjectReferences(rstrObjectID) & vbCrLf
        Loop
        If intCount < gzSession.CimeraClipboard.Count Then strAdditionalString &= "..." & vbCrLf
        Dim intCICount As Integer = 0
        ErrParam = New ErrorInfo
        For Each rzCI As CIObject In gzSession.CimeraClipboard.GetCIObjects
            intCICount += 1
            ' Passing intCICount < Count lets ProcessSelectedCI offer to cancel the rest on every
            ' item but the last.
            int_ErrorFlag = ProcessSelectedCI(rzCI, intCICount < gzSession.CimeraClipboard.Count, ErrParam)
            If int_ErrorFlag > 0 Then Exit For
        Next
        If ErrParam.RC > 0 Then
            Form_ErrorDisplay.Display(ErrParam)
        End If

    End Sub

    Protected Function ProcessSelectedCI(ByVal rzSelectedCI As CIObject, ByVal rblnMoreToProcess As Boolean, ByRef rzErr As ErrorInfo) As Integer
        'Update the link to the displayed CI
        Dim rzCILink As CILink = Nothing


        ' Does linking object = the CI we are currently editing if the valid link is for a CIs link to another CI
        If mzCI.ObjectID = rzSelectedCI.ObjectID Then
            rzErr.AddError(CimeraGUIError.CIG063(gzSession.Cache.ResolveObjectReferences(rzSelectedCI.ToString)))
            ' Linking a CI to itself is recorded in rzErr but returns 0, so a multi-item loop goes
            ' on to the next item.
            Return 0

        End If
        'Return 8 if invalid
        If gzSession.GetNewCILink(mzLinkset.ValidLinkKey, mzCI.ObjectID, rzSelectedCI.ObjectID, rzCILink, rzErr) > 4 Then Return 8

        ' See if validlink contains any user fields and if so call up a modal display else 
        ' So get user to specify any fields in the link
        Dim blnOK As Boolean = True
        If mblnUserFields Then
            ' delete link if user selects it however user may do nothing 
            Dim rzDialresult As System.Windows.Forms.DialogResult = Form_DisplayItem.DisplayModal(rzCILink, Nothing, Form_DisplayItem.DisplayMode.Create, mzContextList)
            Select Case rzDialresult
                Case DialogResult.OK
                Case DialogResult.Cancel
                    ' A cancel only asks about the rest when more items follow. Yes stops the
                    ' batch; No, or a cancel on the last item, skips just this link.
                    If rblnMoreToProcess Then
                        ' if this is not the last CI to be processed then ask if they want to cancel whole array
                        If MsgBox("Do you wish to cancel the remainder of the link operations?", MsgBoxStyle.YesNo, "Confirm Cancellation") = MsgBoxResult.Yes Then
                            Return 8
                        End If
                    End If
                    blnOK = False ' Note user has not cancelled everything so carryon to the next link
                ' Any dialog result other than OK or Cancel stops the whole batch.
                Case Else
                    ' dud link so dont process
                    Return 8
            End Select
        End If

        If blnOK Then

            ' MultipleLinks is passed to the duplicate check, so links that differ only in their
            ' own fields may count as allowed duplicates for some valid links.
            If mzLinkset.CILinks.DoesDuplicateExist(rzCILink, mzValidLink.MultipleLinks) Then
                'throw error warning user of duplication
                rzErr.AddError(CimeraGUIError.CIG062(gzSession.Cache.ResolveObjectReferences(rzSelectedCI.ToString)))
            Else
                mzLinkset.CILinks.Add(rzCILink)
                ' Subclasses must override this; the base version throws after the link has
                ' already been added to the linkset.
                Me.UpdateHandlerAddedLink(ObjectAction.create, rzSelectedCI.ObjectID, rzSelectedCI)
            End If
        End If
        Return 0

    End Function

#End Region

#Region "Indicator"
    Protected Sub NotifyFieldChanged()
        RaiseEvent FieldChanged(Me, Nothing)
    End Sub

#Region "IValidateControl Interface"

    ''' <summary>
    ''' Always returns False after reapplying the read-only and mandatory formatting.
    ''' </summary>
    Public Function DoCrossFieldChecks() As Boolean Implements IValidateControl.DoCrossFieldChecks
        SetReadOnly()
        SetMandatory()

        Return False

    End Function

    Public ReadOnly Property IsChanged() As Boolean Implements IValidateControl.IsChanged
        Get
            ' Read-only controls never report a change, even when the linkset holds changed links.
            If mblnReadOnly Then Return False
            If mzLinkset Is Nothing Then Return False

            If mzLinkset.CILinks.LinksCount_Changed > 0 Then
                Return True
            End If

            Return False
        End Get
    End Property

    Public ReadOnly Property IsMandatoryFieldCompleted() As Boolean Implements IValidateControl.IsMandatoryFieldCompleted
        Get
            If Not mblnMandatory Then Return True
            ' Also treats MinLinks 0 as complete; otherwise one link not marked deleted is enough,
            ' whatever MinLinks is.
            If mzSourceValidLinkPart.MinLinks = 0 Then
                Return True
            End If
            Return (mzLinkset.CILinks.LinksCount_NotDeleted > 0)
        End Get
    End Property

    Public ReadOnly Property ValidationText() As String Implements IValidateControl.ValidationText
        Get
            Return mstrValidationText
        End Get
    End Property

#End Region

    Private Sub FieldControl_LinkBase_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        Try
            Me.CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
        End Try
    End Sub

    Protected Sub CheckForChangeAndNotify()

        If Not mblnReadOnly Then

            Select Case meDisplayMode
                Case Form_DisplayItem.DisplayMode.Display

                Case Else
                    ' See if the text has changed from when we first displayed it
                    If meDisplayMode = Form_DisplayItem.DisplayMode.Update AndAlso mzLinkset.CILinks.LinksCount_Changed = 0 Then
                        If mstrValidationText <> "" Then
                            mstrValidationText = ""
                            NotifyFieldChanged()
                        End If
                    Else
                        ' It's changed, so let's check it
                        mstrValidationText = ""

                        Dim intNonDeletedCount As Integer = mzLinkset.CILinks.LinksCount_NotDeleted

                        ' Example: MinLinks 2 with one remaining link gives "There is only 1 link.
                        ' The minimum number of links permitted for Valid Link '...' is 2."
                        If mzSourceValidLinkPart.MinLinks > 0 Then
                            If intNonDeletedCount < mzSourceValidLinkPart.MinLinks Then
                                If intNonDeletedCount = 1 Then
                                    mstrValidationText = "There is only " & intNonDeletedCount & " link. "
                                Else
                                    mstrValidationText = "There are only " & intNonDeletedCount & " links. "
                                End If
                                mstrValidationText &= "The minimum number of links permitted for Valid Link '" & mzValidLink.ToString_NameAndObjectID & "' is " & mzSourceValidLinkPart.MinLinks & "."
                            End If
                        End If

                        ' MaxLinks 0 means no upper limit. A count over the maximum replaces any
                        ' minimum message, but both cannot apply together.
                        If mzSourceValidLinkPart.MaxLinks > 0 Then
                            If intNonDeletedCount > mzSourceValidLinkPart.MaxLinks Then
                                mstrValidationText = "There are " & intNonDeletedCount & " links which is more than the maximum number of links permitted for Valid Link '" & mzValidLink.ToString_NameAndObjectID & "' which is " & mzSourceValidLinkPart.MaxLinks
                            End If
                        End If

                        'Raise event to tell CIEdit that the field has changed
                        'CIEdit will perform a cross-field check on demand.
                        NotifyFieldChanged()
                    End If
            End Select

        End If

    End Sub
#End Region

#Region "Formatting Overridables"

    Protected Overridable Sub SetReadOnly()
        Throw New NotImplementedException("SetReadOnly must be overridden")

    End Sub

    Protected Sub SetMandatoryIndicator(ByVal rblnMandatory As Boolean)
        'Make the mandatory indicator red if TRUE

        If rblnMandatory Then
            ' The left strip turns red to mark a mandatory link field.
            Me.pnlIndicator.BackColor = Color.Red
        Else
            'Default background color
            Me.pnlIndicator.BackColor = Color.Transparent
        End If
    End Sub

    Protected Overridable Sub SetMandatory()
        Throw New NotImplementedException("SetMandatory must be overridden")
    End Sub

#End Region

#Region "UpdateHandler"

    Protected Overridable Sub UpdateHandlerAddedLink(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCI As CIObject)
        Throw New NotImplementedException("UpdateHandlerAddedLink must be overridden")
    End Sub

    Public Overridable Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        Throw New NotImplementedException("UpdateHandler must be overridden")
    End Sub

#End Region

#Region "Final State Button"
    Protected Overridable Sub ProcessFinalStateChange()
        Throw New NotImplementedException("ProcessFinalStateChange must be overridden")
    End Sub

    Protected ReadOnly Property UpdateableBackColour() As Color
        Get
            Return Color.White
        End Get
    End Property

    Protected ReadOnly Property ReadOnlyBackColour() As Color
        Get
            Return Color.FromKnownColor(KnownColor.Control)
        End Get
    End Property


#End Region

#Region "Context Menu Processing"

    Protected Sub ProcessPaste()

        ' Paste through the context menu is only allowed when the paste button is visible, so the
        ' same DoNot_ options apply.
        If PasteButton.Visible Then
            PasteFromClipboard()
            CheckForChangeAndNotify()
        End If

    End Sub

    Protected Sub ProcessCut()

        'Remove all selected links
        'but copy the selected CIs to the Cimera Clipboard
        If mblnReadOnly Then Exit Sub

        ' These buttons' Visible and Enabled states are kept by the subclass's selection handling;
        ' when they are off, cut and delete do nothing.
        If DeleteLinkButton.Visible AndAlso DeleteLinkButton.Enabled Then
            ' The selected items are copied to the clipboard first; a result above 4 leaves the
            ' links in place.
            If CopyLinkedItemsToCimeraClipboard() > 4 Then Exit Sub
            RemoveSelectedLinks()
            CheckForChangeAndNotify()
        End If

    End Sub

    Protected Sub ProcessDelete()

        'Remove all selected links
        If mblnReadOnly Then Exit Sub

        If DeleteLinkButton.Visible AndAlso DeleteLinkButton.Enabled Then
            RemoveSelectedLinks()
            CheckForChangeAndNotify()
        End If

    End Sub

    Protected Overridable Sub RemoveSelectedLinks()
         Throw New NotImplementedException
    End Sub

    Protected Overridable Function CopyLinkedItemsToCimeraClipboard() As Integer
        Throw New NotImplementedException
    End Function

#End Region

#Region "BottomPanel"
    Private Sub ButtonFinalItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFinalItems.Click
        Try

            ButtonStrip.Focus()
            Me.HideItemsInFinalState = Not Me.HideItemsInFinalState

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Public Property HideItemsInFinalState() As Boolean
        Get
            Return mblnHideItemsInFinalState
        End Get
        Set(ByVal value As Boolean)
            ' Acts only on a real change. Initialise sets the field directly, so
            ' ProcessFinalStateChange is not called during initialisation.
            If mblnHideItemsInFinalState <> value Then
                mblnHideItemsInFinalState = value
                SetFinalStateButtonText()
                ProcessFinalStateChange()
            End If
        End Set
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements IValidateControl.IsReadOnly
        Get
            Return mblnReadOnly
        End Get
    End Property

    Private Sub SetFinalStateButtonText()
        If mblnHideItemsInFinalState Then
            ButtonFinalItems.Text = "Show items in final state"
        Else
            ButtonFinalItems.Text = "Hide items in final state"
        End If

    End Sub

    Private Sub LinkActionsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ButtonStrip.Focus()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

#End Region

End Class
