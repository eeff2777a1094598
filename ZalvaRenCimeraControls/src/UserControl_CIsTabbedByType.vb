Option Explicit On

Imports System.Collections.ObjectModel
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.CIObject
Imports ZalvaRen.Cimera.Common.CIVersion
Imports ZalvaRen.Cimera.Common.CIRelationship
Imports ZalvaRen.Cimera.Common.Graph
Imports ZalvaRen.Cimera.Common.CacheBase
Imports ZalvaRen.Cimera.Common.Identified
Imports ZalvaRen.Cimera.Common.LiveObjects
Imports ZalvaRen.Cimera.Common.LiveObject
Imports ZalvaRen.Cimera.Common.Cache
Imports ZalvaRen.Cimera.Common.ItemType
Imports Infragistics.Win.UltraWinTabControl
Imports ZalvaRen.Cimera.Common.UIComponent
Imports ZalvaRen.Cimera.Common.Utilities
Imports ZalvaRen.Cimera.UI

Public Class UserControl_CIsTabbedByType

#Region "Private Variables"

    Private mstrTypeObjID As String
    Private mzTypeCategory As CategoryType
    Private meCIObjType As CIObjectType
    Private mzDisplayMode As UserControl_CIsAndVersions.DisplayMode
    Private mzCIObjects As LiveObjects
    Private mzTabLookup As Strings
    Private mblnIsUsingTabs As Boolean = False
    Private mblnWhenDisplayingStemsSuppressVersionList As Boolean

#End Region

#Region "Control Events"

    Public Delegate Sub HeightChangeRequestedEventHandler(ByVal rHeight As Integer)
    Public Event HeightChangeRequested As HeightChangeRequestedEventHandler

    Public Delegate Sub KeyDown_CTRL_VEventHandler()
    Public Event KeyDown_CTRL_V As KeyDown_CTRL_VEventHandler

    Public Delegate Sub KeyDown_CTRL_XEventHandler()
    Public Event KeyDown_CTRL_X As KeyDown_CTRL_XEventHandler

    Public Delegate Sub KeyDown_DELEventHandler()
    Public Event KeyDown_DEL As KeyDown_DELEventHandler

#End Region

#Region "Form Helpers"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Initialise()
    End Sub

#End Region

#Region "Public Interface"

#Region "Initialise"

    Private Sub Initialise()
        ' --------------------------------
        ' Initialises the control.
        ' --------------------------------

        ShowNoItems()
        mzCIObjects = New LiveObjects
    End Sub

    Public Sub Initialise(ByVal rzCIandVersionIDs As KeyList)
        If rzCIandVersionIDs Is Nothing OrElse rzCIandVersionIDs.Count = 0 Then
            ' No list has been supplied, just closing any event logs etc
            Me.Initialise()
        Else
            ' Initialise with the items specified.
            Dim lzLiveObjects As LiveObjects = Nothing
            Dim lzError As New ErrorInfo
            Dim lintRC As Integer
            lintRC = gzSession.GetItems(rzCIandVersionIDs, ge_CIDetail.Editable, ge_CIDetail.Editable, ge_CIDetail.AllFields, lzLiveObjects, Nothing, lzError)
            If lzError.RC > 0 Then
                Form_ErrorDisplay.Display(lzError)
            End If
            ' Return codes up to 4 still give a usable result list. Above that, only the error is
            ' shown and the control is left unchanged.
            If lintRC <= 4 Then
                If lzLiveObjects.Count = 0 Then
                    ' An empty result leaves the current display as it was rather than clearing
                    ' it.
                    MsgBox("No matching items found")
                Else
                    Me.Initialise(lzLiveObjects)
                End If
            End If
        End If
    End Sub

    Public Sub Initialise(ByVal rzCIQuery As CIQuery)
        Dim lzCIs As LiveObjects = Nothing
        Dim lzError As New ErrorInfo
        Dim lintRC As Integer

        ' Initialise with the query results
        lintRC = gzSession.Query(rzCIQuery, lzCIs, lzError)
        ' Unlike the ID overload, this shows the error based on the query's return code, not on
        ' lzError.RC.
        If lintRC > 0 Then
            Form_ErrorDisplay.Display(lzError)
        End If
        If lintRC <= 4 Then
            If lzCIs.Count = 0 Then
                MsgBox("No matching items found")
            Else
                Me.Initialise(lzCIs)
            End If
        End If
    End Sub

    Public Sub Initialise(ByVal rzCIObjects As LiveObjects)
        Me.Initialise(rzCIObjects, False)
    End Sub

    Public Sub Initialise(ByVal rzCIObjects As LiveObjects, ByVal rblnWhenDisplayingStemsSuppressVersionList As Boolean)
        ' Nothing or an empty list resets the control to the no-items label with a fresh empty
        ' collection, so later update calls still have a collection to use.
        If rzCIObjects Is Nothing OrElse rzCIObjects.Count = 0 Then
            ' No list has been supplied, just closing any event logs etc
            Me.Initialise()
        Else
            ' Get the desired collection data
            Dim leCIObjType As CIObjectType = rzCIObjects.GetCIObjectTypes
            Dim lobjTypeObjIDs As KeyList = rzCIObjects.GetItemTypes
            ' The common root ancestor of all the item types supplies the category that decides
            ' whether tabs are used.
            Dim lstrObjID As String = gzSession.Cache.CITypes.GetAncestorID_Common_RootInheritor(lobjTypeObjIDs)
            Me.Initialise(lstrObjID, leCIObjType, rzCIObjects, rblnWhenDisplayingStemsSuppressVersionList)
        End If
    End Sub

    Public Sub Initialise(ByVal rstrTypeObjID As String, _
                             ByVal reCIObjType As CIObjectType, _
                             ByRef rzCIObjects As LiveObjects, _
                             ByVal rblnWhenDisplayingStemsSuppressVersionList As Boolean)
        Try
            ' This removes whichever of the label, tab strip or list was showing; each branch
            ' below adds back only what it uses.
            Me.Controls.Clear()

            mblnWhenDisplayingStemsSuppressVersionList = rblnWhenDisplayingStemsSuppressVersionList
            mstrTypeObjID = rstrTypeObjID
            meCIObjType = reCIObjType
            mzCIObjects = rzCIObjects
            mzDisplayMode = GetDisplayModeFromObjectType(meCIObjType)

            ' If displaying stems and versions and instructed to do so, do not show versions
            If meCIObjType = CIObjectType.StemAndVersion AndAlso rblnWhenDisplayingStemsSuppressVersionList Then
                ' The mode is forced to CIs here rather than derived from the new object type, so
                ' the version list stays hidden.
                meCIObjType = CIObjectType.Stem Or CIObjectType.StemAndVersion
                mzDisplayMode = UserControl_CIsAndVersions.DisplayMode.CIs
            End If

            mzTypeCategory = gzSession.Cache.CITypes(rstrTypeObjID).Category
            ' Tabs are used for any category other than Common, and for a mixed set of object
            ' types even when the category is Common.
            mblnIsUsingTabs = mzTypeCategory <> CategoryType.Common OrElse _
                              mzDisplayMode = UserControl_CIsAndVersions.DisplayMode.Mixed
            If IsUsingTabs Then
                ' Add the tab control
                Me.Controls.Add(Me.TypesTab)
                Me.TypesTab.Dock = DockStyle.Fill

                ' Add the shared custom control to the tab control
                Me.TypesTab.SharedControls.Add(Me.CIsAndVersionsList)
                Me.CIsAndVersionsList.Dock = DockStyle.Fill

                ' The tabs and mzTabLookup are rebuilt together. AddNewTabIfNeeded checks only the
                ' lookup, so a stale key would stop a tab from being recreated.
                Me.TypesTab.Tabs.Clear()

                ' Set up the tab lookup
                mzTabLookup = New Strings

                ' An empty collection only arrives here when this overload is called directly,
                ' because the other overloads route empty input to Initialise().
                If mzCIObjects.Count = 0 Then
                    ' Display none
                    ShowNoItems()
                Else
                    For Each lzCIObject As CIObject In mzCIObjects
                        Dim lzNewKey As New TabKey(lzCIObject.ObjType, lzCIObject.CIType)
                        AddNewTabIfNeeded(lzNewKey)
                    Next
                    ' Once two or more type tabs exist, index 0 is the Summary tab; otherwise it
                    ' is the only type tab. The list is bound only in SelectedTabChanged, never
                    ' directly in this branch.
                    Dim lzFirstTab As Infragistics.Win.UltraWinTabControl.UltraTab = Me.TypesTab.Tabs(0)
                    lzFirstTab.Selected = True
                End If
            Else
                ' Add the shared custom control
                Me.Controls.Add(Me.CIsAndVersionsList)
                Me.CIsAndVersionsList.Dock = DockStyle.Fill

                Me.CIsAndVersionsList.Initialise(mzDisplayMode, UserControl_CIsAndVersions.ActionMode.Display, _
                                                       rstrTypeObjID, mzCIObjects)
            End If
        Catch ex As Exception
            ' Setup failures are reported here rather than passed to the caller, so the control
            ' may be left partly set up.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG072(ex))
        End Try
    End Sub

    Public Sub Clear()
        ' --------------------------------
        ' The user has requested init with nothing.
        ' Nothing will be shown.
        ' --------------------------------
        Me.Controls.Clear()
        ShowNoItems()
    End Sub

    Public Sub ClearFilter()
        Me.CIsAndVersionsList.ClearFilter()
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Any value not listed, including combined flags, maps to Mixed.
    ''' </summary>
    Private Function GetDisplayModeFromObjectType(ByVal reObjType As CIObjectType) As UserControl_CIsAndVersions.DisplayMode
        ' --------------------------------
        ' Return the correct DisplayMode for this ObjectType.
        ' --------------------------------

        Select Case reObjType
            Case CIObjectType.Stem
                Return UserControl_CIsAndVersions.DisplayMode.CIs
            Case CIObjectType.StemAndVersion
                Return UserControl_CIsAndVersions.DisplayMode.CIsAndVersions
            Case CIObjectType.Version
                Return UserControl_CIsAndVersions.DisplayMode.Versions
            Case Else
                Return UserControl_CIsAndVersions.DisplayMode.Mixed
        End Select
    End Function

#Region "Tabbing"

    Private Sub TypesTab_SelectedTabChanged(sender As System.Object, e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles TypesTab.SelectedTabChanged
        If e.Tab IsNot Nothing Then
            Dim lzTab As Infragistics.Win.UltraWinTabControl.UltraTab = e.Tab

            Try
                ' The list is hidden while it rebinds; Finally makes it visible again even when
                ' binding fails.
                Me.CIsAndVersionsList.Visible = False
                SetCursorBusy()
                ' Bind the control for this tab
                If lzTab.Tag Is Nothing Then
                    ' Show all items
                    Dim lzCIObjects As New LiveObjects
                    ' The list is given a new collection holding the same objects rather than
                    ' mzCIObjects itself.
                    For Each lzCIObject As CIObject In mzCIObjects
                        lzCIObjects.Add(lzCIObject)
                    Next
                    Me.CIsAndVersionsList.Initialise(mzDisplayMode, UserControl_CIsAndVersions.ActionMode.Display, mstrTypeObjID, lzCIObjects)
                Else
                    ' Show filtered items
                    Dim lzKey As TabKey = CType(lzTab.Tag, TabKey)
                    Dim lzTabCIs As New LiveObjects

                    For Each lzCIObject As CIObject In mzCIObjects
                        If lzCIObject.CIType = lzKey.ItemTypeObjectID AndAlso lzCIObject.ObjType = lzKey.CIObjType Then
                            lzTabCIs.Add(lzCIObject)
                        End If
                    Next
                    ' If the type has no members, remove the tab
                    If lzTabCIs.Count = 0 Then
                        ' The tab is removed without rebinding the list, so the list keeps
                        ' whatever it showed before.
                        Me.TypesTab.Tabs.Remove(lzTab)
                    Else
                        Me.CIsAndVersionsList.Initialise(GetDisplayModeFromObjectType(lzKey.CIObjType), UserControl_CIsAndVersions.ActionMode.Display, _
                                                                lzKey.ItemTypeObjectID, lzTabCIs)
                    End If
                End If
            Catch exError As Exception
                ' The cursor is restored before the error dialog opens; Finally restores it again.
                SetCursorNotBusy()
                Form_ErrorDisplay.Display(CimeraError.CIM001(exError))
            Finally
                Me.CIsAndVersionsList.Visible = True
                SetCursorNotBusy()
            End Try
        End If
    End Sub

#End Region

#End Region

#Region "Updates"

    Public Sub ScreenedUpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByRef rzAffectedCI As CIObject)
        ' --------------------------------
        ' Add/update/remove the relevant screen items based on the screened
        ' action on this CIObject. A Screened action is one that is of 
        ' relevance to this control.
        ' --------------------------------

        ' An edit to an object that isn't in the list is treated as an add,
        ' unless the object is a version whose stem is in the list.
        If reAction = ObjectAction.Update AndAlso Not mzCIObjects.Exists(rstrObjID) Then
            If Not TypeOf rzAffectedCI Is CIVersion OrElse _
                Not mzCIObjects.Exists(CType(rzAffectedCI, CIVersion).CIStem) Then
                reAction = ObjectAction.Create
            End If
        End If

        Select Case reAction
            Case ObjectAction.Delete
                ' Get the item
                CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Delete, rstrObjID, rzAffectedCI)
                If mzCIObjects.Exists(rstrObjID) Then
                    Dim lzCIObject As CIObject = mzCIObjects.GetCIObject(rstrObjID)
                    mzCIObjects.Remove(rstrObjID)
                    If IsUsingTabs Then
                        ' The object was fetched before removal because its type fields are needed
                        ' to find its tab.
                        Me.DeleteTabIfNoLongerNeeded(New TabKey(lzCIObject.ObjType, lzCIObject.CIType))
                    End If
                End If
            Case ObjectAction.Create
                ' First check that this is a version and the first version of a stem that we previously only had the stem of
                If TypeOf rzAffectedCI Is CIVersion AndAlso Not mzCIObjects.Exists(rstrObjID) _
                    AndAlso mzCIObjects.Exists(CType(rzAffectedCI, CIVersion).CIStem) Then
                    CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Create, rstrObjID, rzAffectedCI)
                    Exit Sub
                Else
                    ' Add the item to the list
                    mzCIObjects.Add(rzAffectedCI)

                    If IsUsingTabs Then
                        ' Find which tab it is for. 
                        ' Assumption is that if the tab exists then the object should be shown in that tab
                        If Me.TypesTab.Tabs.Count = 0 Then
                            ' Need to insert the initial tabs
                            Me.AddNewTabIfNeeded(New TabKey(rzAffectedCI.ObjType, rzAffectedCI.CIType))
                            Me.TypesTab.Tabs(0).Selected = True
                        Else
                            Me.AddNewTabIfNeeded(New TabKey(rzAffectedCI.ObjType, rzAffectedCI.CIType))
                            ' The item was already added to the tab strip above; it reaches the
                            ' list only if the selected tab is Summary or matches its key.
                            Dim lzTab As Infragistics.Win.UltraWinTabControl.UltraTab = Me.TypesTab.SelectedTab
                            If lzTab.Tag Is Nothing Then
                                ' showing everything, so update this display
                                CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Create, rstrObjID, rzAffectedCI)
                            Else
                                ' if found this tab's key,
                                Dim lzKey As TabKey = CType(lzTab.Tag, TabKey)
                                If rzAffectedCI.CIType = lzKey.ItemTypeObjectID AndAlso rzAffectedCI.ObjType = lzKey.CIObjType Then
                                    CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Create, rstrObjID, rzAffectedCI)
                                End If
                            End If
                        End If
                    Else
                        ' Update the display if control is showing all items
                        CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Create, rstrObjID, rzAffectedCI)
                    End If
                End If
            Case ObjectAction.Update
                ' First check that this is a version and the first version of a stem that we previously only had the stem of
                If TypeOf rzAffectedCI Is CIVersion AndAlso Not mzCIObjects.Exists(rstrObjID) _
                    AndAlso mzCIObjects.Exists(CType(rzAffectedCI, CIVersion).CIStem) Then
                    CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Update, rstrObjID, rzAffectedCI)
                    Exit Sub
                Else
                    ' Update the item
                    mzCIObjects.Remove(rstrObjID)
                    mzCIObjects.Add(rzAffectedCI)

                    ' This branches on the category, not on IsUsingTabs, so a Common-category list
                    ' forwards every edit unfiltered.
                    If mzTypeCategory = CategoryType.Common Then
                        CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Update, rstrObjID, rzAffectedCI)
                    Else
                        ' Find the selected tab
                        Dim lzTab As Infragistics.Win.UltraWinTabControl.UltraTab = Me.TypesTab.SelectedTab
                        If lzTab.Tag Is Nothing Then
                            ' showing everything, so update this display
                            CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Update, rstrObjID, rzAffectedCI)
                        Else
                            ' if found this tab's key, 
                            Dim lzKey As TabKey = CType(lzTab.Tag, TabKey)
                            If rzAffectedCI.CIType = lzKey.ItemTypeObjectID AndAlso rzAffectedCI.ObjType = lzKey.CIObjType Then
                                CIsAndVersionsList.ScreenedUpdateHandler(ObjectAction.Update, rstrObjID, rzAffectedCI)
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

#Region "Tab Management"

    ''' <summary>
    ''' This identifies a tab by object type and item type. Every filter here (tab binding, adds,
    ''' edits, tab deletion) requires both fields to match.
    ''' </summary>
    Private Structure TabKey
        Public CIObjType As CIObjectType
        Public ItemTypeObjectID As String
        Public Sub New(ByVal reCIObjType As CIObjectType, ByVal rstrItemTypeObjID As String)
            Me.CIObjType = reCIObjType
            Me.ItemTypeObjectID = rstrItemTypeObjID
        End Sub
        Public Overrides Function ToString() As String
            ' This builds the string key used in mzTabLookup. For example, item type ID "abc" with
            ' an enum value of 4 gives "abc4".
            Return ItemTypeObjectID & CInt(CIObjType)
        End Function

    End Structure

    Private Sub AddNewTabIfNeeded(ByVal rzTabKey As TabKey)
        ' --------------------------------
        ' Checks if this tab exists - if not, the tab is added.
        ' The Summary pseudo tab is also created if required (this is
        ' done last when adding the second tab).
        ' --------------------------------

        ShowTabs()

        ' Check for existence
        If Not mzTabLookup.Contains(rzTabKey.ToString) Then
            Dim lzNewTab As New Infragistics.Win.UltraWinTabControl.UltraTab
            Dim lzType As ZalvaRen.Cimera.Common.ItemType = gzSession.Cache.CITypes(rzTabKey.ItemTypeObjectID)
            lzNewTab.Text = lzType.Name
            If rzTabKey.CIObjType = CIObjectType.Version Then
                lzNewTab.Text &= " Version"
            End If
            lzNewTab.Tag = rzTabKey
            Me.TypesTab.Tabs.Add(lzNewTab)
            mzTabLookup.Add(rzTabKey.ToString())
        End If

        ' Check if the Summary tab needs to be added
        If Me.TypesTab.Tabs.Count = 2 Then
            Me.TypesTab.Tabs.Insert(0, "", "Summary")
        End If
    End Sub

    Private Sub DeleteTabIfNoLongerNeeded(ByVal rzTabKey As TabKey)
        ' --------------------------------
        ' If the type no longer has any members, the tab is removed.
        ' --------------------------------

        ' Check if an object of this type still exists
        Dim lblnExistsCheck As Boolean = False
        For Each lzCIObject As CIObject In mzCIObjects
            If lzCIObject.ObjType = rzTabKey.CIObjType AndAlso _
                lzCIObject.CIType = rzTabKey.ItemTypeObjectID Then
                lblnExistsCheck = True
                Exit For
            End If
        Next

        ' Remove the tab
        If lblnExistsCheck = False Then
            For Each lzTab As Infragistics.Win.UltraWinTabControl.UltraTab In Me.TypesTab.Tabs
                If lzTab.Tag IsNot Nothing Then
                    Dim lzKey As TabKey = CType(lzTab.Tag, TabKey)
                    If lzKey.CIObjType = rzTabKey.CIObjType AndAlso _
                        lzKey.ItemTypeObjectID = rzTabKey.ItemTypeObjectID Then
                        ' Found it, delete it
                        Me.TypesTab.Tabs.Remove(lzTab)
                        ' Remove the key from the lookup
                        mzTabLookup.Remove(lzKey.ToString)
                        ' The Summary tab exists only while there are at least two type tabs. With
                        ' one type tab left it is removed, leaving that tab at index 0.
                        If Me.TypesTab.Tabs.Count = 2 Then
                            ' Only summary and this one left, so remove summary
                            Me.TypesTab.Tabs.RemoveAt(0)
                        End If
                        Exit For
                    End If
                End If
            Next
        End If

        ' If there are no tabs left, the NoItem must be shown
        If Me.TypesTab.Tabs.Count = 0 Then
            Me.ShowNoItems()
        End If

    End Sub

#End Region

#End Region

#Region "Formatting"

    Public ReadOnly Property IsUsingTabs() As Boolean
        Get
            Return mblnIsUsingTabs
        End Get
    End Property

    Private Sub ShowTabs()
        ' The tab control is only re-added if it is missing, so the current tabs and selection are
        ' kept otherwise.
        If Not Me.Controls.Contains(Me.TypesTab) Then
            Me.Controls.Clear()
            ' Add the tab control
            Me.Controls.Add(Me.TypesTab)
            Me.TypesTab.Dock = DockStyle.Fill
        End If
    End Sub

    ''' <summary>
    ''' This clears every child control, so the tab strip or list has to be re-added before either
    ''' is shown again.
    ''' </summary>
    Private Sub ShowNoItems()
        Me.Controls.Clear()
        Me.Controls.Add(Me.lblNoItems)
        Me.lblNoItems.Dock = DockStyle.Fill
    End Sub

    Public Property Sorting() As SortOrder
        Get
            Return CIsAndVersionsList.Sorting
        End Get
        Set(ByVal value As SortOrder)
            ' Update this list
            CIsAndVersionsList.Sorting = value
        End Set
    End Property

#End Region

#Region "Drag Drop"

#Region "Properties"

    Public ReadOnly Property LiveObjects() As LiveObjects
        Get
            ' This returns the stored collection itself, which the update handler adds to and
            ' removes from.
            Return mzCIObjects
        End Get
    End Property

#End Region

#Region "Events"

    Private Sub CIsAndVersionsList_KeyDown_CTRL_V() Handles CIsAndVersionsList.KeyDown_CTRL_V
        RaiseEvent KeyDown_CTRL_V()
    End Sub

    Private Sub CIsAndVersionsList_KeyDown_CTRL_X() Handles CIsAndVersionsList.KeyDown_CTRL_X
        RaiseEvent KeyDown_CTRL_X()
    End Sub

    Private Sub CIsAndVersionsList_KeyDown_DEL() Handles CIsAndVersionsList.KeyDown_DEL
        RaiseEvent KeyDown_DEL()
    End Sub

#End Region

#Region "Display Members"

#End Region

#End Region

#Region "Selection"

    Public Delegate Sub CIObjectsSelectedEventHandler(ByRef rzCIObjects As LiveObjects)
    Public Event CIObjectsSelected As CIObjectsSelectedEventHandler

    Public Delegate Sub NoCIObjectsSelectedEventHandler()
    Public Event NoCIObjectsSelected As NoCIObjectsSelectedEventHandler

    ''' <summary>
    ''' Property for reading the LO representing the currently selected item(s).
    ''' </summary>
    ''' <remarks>
    ''' This property is designed to handle selection on both the CI and version list
    ''' For both lists it returns either all selected LO's or all the LO's in the list.
    ''' </remarks>
    Public ReadOnly Property SelectedItems() As LiveObjects
        Get
            ' The list control decides whether this is the selection or every item.
            Return CIsAndVersionsList.SelectedItems
        End Get
    End Property

    Private Sub CIsAndVersionsList_CIObjectsSelected(ByRef rzCIObjects As LiveObjects) Handles CIsAndVersionsList.CIObjectsSelected
        RaiseEvent CIObjectsSelected(rzCIObjects)
    End Sub

    Private Sub CIsAndVersionsList_NoCIObjectsSelected() Handles CIsAndVersionsList.NoCIObjectsSelected
        RaiseEvent NoCIObjectsSelected()
    End Sub

#End Region

#Region "Appearance"

    Public Property NoItemsText() As String
        Get
            Return Me.lblNoItems.Text
        End Get
        Set(ByVal Value As String)
            Me.lblNoItems.Text = Value
        End Set
    End Property

    Public Overrides Property BackColor As System.Drawing.Color
        Get
            Return Me.CIsAndVersionsList.CIListControl.CimeraListControlBackColor
        End Get
        Set(value As System.Drawing.Color)
            ' The setter colours both inner lists, while the getter reads only the CI list.
            Me.CIsAndVersionsList.CIListControl.CimeraListControlBackColor = value
            Me.CIsAndVersionsList.VersionListControl.CimeraListControlBackColor = value
        End Set
    End Property

    Private Sub CIsAndVersionsList_HeightChangeRequested(ByVal rHeight As Integer) Handles CIsAndVersionsList.HeightChangeRequested
        ' Raise the event - need to allow for the height of the tab control
        RaiseEvent HeightChangeRequested(CalculateRequiredHeight(rHeight))
    End Sub

    Private Function CalculateRequiredHeight(ByVal rCisAndVersionsHeight As Integer) As Integer
        Dim lintReqHeight As Integer = rCisAndVersionsHeight
        If mblnIsUsingTabs Then
            ' This adds the tab strip's height beyond its content page. With the designer sizes,
            ' 100 − 73 adds 27.
            lintReqHeight += Me.TypesTab.Height - Me.UltraTabSharedControlsPage1.Height
        End If
        Return lintReqHeight
    End Function

    ''' <summary>
    ''' Returns the current required height
    ''' </summary>
    ''' <returns></returns>
    Public Function GetRequiredHeight() As Integer
        Return Me.CalculateRequiredHeight(Me.CIsAndVersionsList.GetRequiredHeight)
    End Function

#End Region

#End Region

End Class
