Imports ZalvaRen.Cimera.Common

Public Class Form_Admin_Main
    Implements IUpdateHandler

#Region " Sub-procedures "

#Region " Form opening and initialisation "

    ''' <summary>
    ''' Shows a single instance of the form and returns Nothing on failure. reTabSelected only takes
    ''' effect when a new instance is created; an open instance keeps its current tab.
    ''' </summary>
    Public Shared Function Display(ByVal reTabSelected As TabParameters.eTabKey) As Form_Admin_Main
        '----------------------------------------------------------------------------------------------------
        ' Display one instance of this form, retail box systems view..
        '----------------------------------------------------------------------------------------------------

        Dim frmThis As Form_Admin_Main

        Try
            ' The busy cursor is cleared on both the success and error paths, so any new exit from
            ' this Try must clear it too.
            Call CimeraGlobal.SetCursorBusy()

            'Synchronize the cache prior to displaying.
            Call CheckForCacheUpdates()

            'Look for an existing instance...
            frmThis = CType(CimeraGlobal.GetFormIfAlreadyOpen(GetType(Form_Admin_Main)), Form_Admin_Main)

            If (frmThis Is Nothing) Then
                'Not already open; open one now.
                frmThis = New Form_Admin_Main
                ' Initialize runs before Show so the status labels and tabs are filled before the
                ' form first paints.
                Call frmThis.Initialize(reTabSelected)
                frmThis.Show()

            Else
                'Yes open; move to top...
                If (frmThis.WindowState = FormWindowState.Minimized) Then
                    ' Only a minimized window is restored; a normal or maximized one keeps its
                    ' state and is just activated.
                    frmThis.Restore()
                End If
            End If

            'Bring to the top...
            frmThis.Activate()

            CimeraGlobal.SetCursorNotBusy()

            Return frmThis

        Catch oEx As Exception
            CimeraGlobal.SetCursorNotBusy()
            Call Form_ErrorDisplay.Display(CimeraGUIError.CIG048(oEx))
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Shows a new instance modally, for callers that are modal dialogs themselves and would
    ''' otherwise block the form.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal reTabSelected As TabParameters.eTabKey) As DialogResult
        Dim frmThis As Form_Admin_Main = Nothing
        Try
            Call CheckForCacheUpdates()
            frmThis = New Form_Admin_Main
            Call frmThis.Initialize(reTabSelected)
            Return frmThis.ShowDialog()
        Catch oEx As Exception
            Call Form_ErrorDisplay.Display(CimeraGUIError.CIG048(oEx))
            Return DialogResult.Abort
        Finally
            If frmThis IsNot Nothing Then frmThis.Dispose()
        End Try
    End Function

    Private Sub Initialize(ByVal reTabSelected As TabParameters.eTabKey)
        '----------------------------------------------------------------------------------------------------
        'Initialize form - description, tabs etc etc etc

        LoadLocationAndSize()

        lblDbid.Text = "Database: " & CimeraGlobal.gzSession.CimeraDb.DBID

        ' Enabled is also the flag UpdateLicensedUserCount checks, so for non-administrators the
        ' count is never computed and the label stays hidden.
        lblUserLicences.Enabled = CimeraGlobal.gzSession.User.IsAdministrator
        lblUserLicences.Visible = lblUserLicences.Enabled

        ' This must follow the Enabled assignment above, or the count would be skipped or shown
        ' for the wrong user.
        UpdateLicensedUserCount()

        cmdImportMetadata.Visible = CimeraGlobal.gzSession.User.IsAdministrator
        cmdValidateAll.Visible = CimeraGlobal.gzSession.User.IsAdministrator

        ' Height zero hides the header while keeping it docked at the top.
        pnlHeader.Height = 0    'Not currently required, so hiding severely to save space.

        With UserControl_Admin_MetadataTabbed1.TabParameters
            .Tabs_HeaderText = "Cimera Process Modeller, used to manage the Users, Groups and other Metadata that configures Cimera."
            .Tabs_FooterText = ""

            .Users_List = CimeraGlobal.gzSession.Cache.Users
            .Users_Text = CacheBase.UserDescription
            .Users_TextHeight = 40
            .Users_SummaryControl = New UserControl_Admin_MemberGroupRole

            .Groups_List = CimeraGlobal.gzSession.Cache.Groups
            .Groups_Text = CacheBase.GroupDescription
            .Groups_TextHeight = 40
            .Groups_SummaryControl = New UserControl_Admin_Group_Summary

            .Roles_List = CimeraGlobal.gzSession.Cache.Roles
            .Roles_Text = CacheBase.RoleDescription
            .Roles_TextHeight = 50
            .Roles_SummaryControl = New UserControl_Admin_Role_Summary

            .Buckets_List = CimeraGlobal.gzSession.Cache.Buckets
            .Buckets_Text = CacheBase.BucketDescription
            .Buckets_TextHeight = 50
            .Buckets_SummaryControl = New UserControl_Admin_Bucket_Summary

            ' No TextHeight is set for Statuses, so that tab keeps the control's default height.
            .Statuses_List = CimeraGlobal.gzSession.Cache.Statuses
            .Statuses_Text = CacheBase.StatusDescription
            .Statuses_SummaryControl = New UserControl_Admin_Status_Summary

            .Lifecycles_List = CimeraGlobal.gzSession.Cache.LifeCycles
            .Lifecycles_Text = CacheBase.LifeCycleDescription
            .Lifecycles_TextHeight = 40
            .Lifecycles_SummaryControl = New UserControl_Admin_LifeCycle_Summary

            .Links_List = CimeraGlobal.gzSession.Cache.Links
            .Links_Text = CacheBase.LinkDescription
            .Links_TextHeight = 40
            .Links_SummaryControl = New UserControl_Admin_Link_Summary

            .ValidLinks_List = CimeraGlobal.gzSession.Cache.ValidLinks
            .ValidLinks_Text = CacheBase.ValidLinkDescription
            .ValidLinks_TextHeight = 50
            .ValidLinks_SummaryControl = New UserControl_Admin_ValidLink_Summary

            .ItemTypes_List = CimeraGlobal.gzSession.Cache.CITypes
            .ItemTypes_Text = CacheBase.CITypeDescription
            .ItemTypes_TextHeight = 50
            .ItemTypes_SummaryControl = New UserControl_Admin_ItemType_Summary
        End With

        'Populate the Tab contents...
        Call UserControl_Admin_MetadataTabbed1.InitializeAndPopulate(reTabSelected)

        ' As we use classes that implement Interface IUpdateHandler, we need to add ourselves to the Update Handlers...
        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub

#End Region 'Form opening and initialisation

#Region "Main Toolstrip button handlers"
    ''' <summary>
    ''' Every validation call adds to the same rzErr and none stops on failure, so one run reports
    ''' all errors across every collection.
    ''' </summary>
    Private Sub cmdValidateAll_Click(sender As Object, e As EventArgs) Handles cmdValidateAll.Click
        Dim rzErr As New ErrorInfo

        Try
            SetCursorBusy()

            'Validate each of our List of values
            For Each zUser As User In gzSession.Cache.Users
                DirectCast(zUser, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next
            For Each zGroup As Group In gzSession.Cache.Groups
                DirectCast(zGroup, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next
            For Each zRole As Role In gzSession.Cache.Roles
                DirectCast(zRole, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next

            For Each zBucket As Bucket In gzSession.Cache.Buckets
                DirectCast(zBucket, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next

            For Each zStatus As Status In gzSession.Cache.Statuses
                DirectCast(zStatus, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next

            For Each zLifeCycle As LifeCycle In gzSession.Cache.LifeCycles
                DirectCast(zLifeCycle, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next

            For Each zLink As Link In gzSession.Cache.Links
                DirectCast(zLink, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next
            For Each zValidLink As ValidLink In gzSession.Cache.ValidLinks
                DirectCast(zValidLink, CacheObject).CacheValidation(gzSession.Cache, gzSession.User, rzErr)
            Next

            'Validate Itemtypes and all that entails includes...
            ' Forms, fields and form display items, validations and actions.
            ' Plugins...
            ' Crossfields, calculations and validations etc etc etc.
            ItemTypes.CacheValidation(gzSession.Cache, gzSession.User, gzSession.Cache.CITypes, gzSession.Cache.CITypes.KeyList, rzErr)

            'And plugins not handled above...
            ValidatePluginsItemTypes(rzErr)


            SetCursorNotBusy()
            ' Only an RC above zero counts as failure; the success message appears only when no
            ' call added an error.
            If rzErr.RC > 0 Then
                Form_ErrorDisplay.Display(rzErr)
            Else
                MsgBox("Cache validation successfully completed with zero errors.")
            End If

        Catch ex As Exception
            SetCursorNotBusy()
            Call Form_ErrorDisplay.Display(CimeraGUIError.CIG038(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Only BuiltItemTypes are checked, and both display item collections of each type are checked.
    ''' </summary>
    Private Sub ValidatePluginsItemTypes(ByRef rzErr As ErrorInfo)
        'Cycle through all Custom Itemtypes validating any plugins...
        For Each zItemType As ItemType In gzSession.Cache.CITypes.BuiltItemTypes
            ValidatePluginsDisplayItems(zItemType, zItemType.CIDisplayItems, rzErr)
            ValidatePluginsDisplayItems(zItemType, zItemType.CIVDisplayItems, rzErr)

        Next
    End Sub

    Private Sub ValidatePluginsDisplayItems(rzItemType As ItemType, rzDisplayItems As FormDisplayItemCollection, ByRef rzErr As ErrorInfo)
        'Pick up each display item that could have a plugin behind it 
        '  Validating any plugins defined...
        For Each zDisplayItem As FormDisplayItem In rzDisplayItems

            ' ValidLink - ValidLinksAllowed
            ValidatePluginsControlFormat(rzItemType, zDisplayItem, GetType(CimeraPlugInValidLinkAddItemsListAllowed), FormDisplayItem.eControlFormatSettings_GetValue.ValidLinksAllowed, rzErr)

            ' Custom Action - PropertyGridClick
            ValidatePluginsControlFormat(rzItemType, zDisplayItem, GetType(CimeraPlugInCustomAction), FormDisplayItem.eControlFormatSettings_GetValue.PropertyGridClick, rzErr)

        Next
    End Sub

    Private Sub ValidatePluginsControlFormat(rzItemType As ItemType, rzDisplayItem As FormDisplayItem, rzPluginClassType As Type, rzFDIValue As FormDisplayItem.eControlFormatSettings_GetValue, ByRef rzErr As ErrorInfo)
        '----------------------------------------------------------------------------------------------------
        'with the display item and value required, validate the plugins defined as the Control Format
        'If the Plugin is found, we check if making sure its type if the type expected.
        '(this routine would be generic for allowing a plugin to be used as a button like cancel/add/edit/delete etc)
        ' (this is currently only use for a few custom action buttons and [list of] validlinks)
        'In the rzPluginClass type, send in a CimeraPlugin child, for the type of class being checked for eg:
        ' GetType(CimeraPlugInValidLinkAddItemsListAllowed)
        '----------------------------------------------------------------------------------------------------
        Dim sClassname As String

        sClassname = rzDisplayItem.ControlFormatSettings_GetValue(rzFDIValue)

        ' An empty setting means no plugin is configured for this display item, so it is skipped
        ' without error.
        If sClassname <> "" Then
            'Check the plugin is found
            If CimeraGlobal.gzPlugInManager.PlugIns.Exists(sClassname) = False Then
                rzErr.AddError(CimeraGUIError.CIG069(rzItemType.Name & " > Form Display Item > '" & rzDisplayItem.ObjectID & "'", sClassname, rzDisplayItem.ControlFormat))
            Else
                'Make sure its the expected class...
                Dim gzPlugIn As CimeraPlugIn = CimeraGlobal.gzPlugInManager.PlugIns.Item(sClassname)
                ' The plugin's registered class name replaces the configured one, so the type
                ' mismatch error shows the name the manager holds.
                sClassname = gzPlugIn.Classname
                ' This compares the short type name only, so the match is exact: a plugin whose
                ' PlugInType names a subclass or a differently named type is reported as a
                ' mismatch.
                If gzPlugIn.PlugInType <> rzPluginClassType.Name Then
                    'eg Itemtype 102/frm/FDI(objid) expecting 'Count:as a button as xyz' instead of classname found 'Count:XXS:BLAH' of type '<>'
                    rzErr.AddError(CimeraGUIError.CIG070(rzItemType.Name & " > Form Display Item > '" & rzDisplayItem.ObjectID & "'", sClassname, gzPlugIn.PlugInType, rzPluginClassType.Name))
                End If
            End If
        End If
    End Sub


    Private Sub cmdImportMetadata_Click(sender As Object, e As EventArgs) Handles cmdImportMetadata.Click
        Try
            ' Errors while opening the import window are shown here and do not leave this form.
            Call Form_admin_ImportMetadata.Display()

        Catch oEx As Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(oEx))
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs)
        Try
            Call Me.Close()
            Call Me.Dispose()

        Catch oEx As Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(oEx))
        End Try
    End Sub
#End Region 'Main Toolstrip button handlers

#Region " Primary form handlers "

    ''' <summary>
    ''' Every change is passed on to the tab control, but the licence count is recounted only when
    ''' the object id is a user's.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        ' Cache updated.
        If StringExtensions.GetCimeraObjectTypeFromObjectId(rstrObjID) = CimeraObjectType.User Then
            ' This does nothing for non-administrators, because the method checks
            ' lblUserLicences.Enabled.
            UpdateLicensedUserCount()
        End If

        ' Force update handler on all user controls.
        UserControl_Admin_MetadataTabbed1.UpdateHandler(reAction, rstrObjID, rzAffectedObject)

    End Sub

#End Region 'Primary form handlers

#Region " Common internal methods "

    Private Sub cmdCheckForUpdates_Click(sender As System.Object, e As System.EventArgs) Handles cmdCheckForChanges.Click
        Call CheckForCacheUpdates()
    End Sub

    Private Shared Sub CheckForCacheUpdates()
        ' The rows this query returns are never read. It runs for the call's effect, which the
        ' comment in Display describes as synchronizing the cache, and only its error count is
        ' used.
        Dim rzQuery As CIQuery = New CIQuery(CIObject.CIObjectType.NonVersionable, ge_CIDetail.ID, ge_CIDetail.None, ge_CIDetail.None, New QueryCondition("FLD:A$CIOBJID", QueryCondition.QueryOperator.Equals, "dummy"), False, False, Nothing, False)
        Dim rzErr As New ErrorInfo

        ' A return above zero is treated as a failure, and the collected errors are shown instead
        ' of being thrown.
        If (gzSession.Query(rzQuery, Nothing, rzErr) > 0) Then
            Form_ErrorDisplay.Display(rzErr)
        End If

    End Sub

    Private Sub UpdateLicensedUserCount()
        '----------------------------------------------------------------------------------------------------
        'Update the statusbar with the number of licensed users.
        '----------------------------------------------------------------------------------------------------
        If (lblUserLicences.Enabled) Then
            Dim iUserCount As Integer = 0

            For Each oUser As User In CimeraGlobal.gzSession.Cache.Users
                ' A user needs a licence only if they are not a system or admin user, are enabled,
                ' and have some access. For example, 10 users with 1 system user, 1 admin user and
                ' 2 disabled users give 6.
                If Not oUser.IsSystemUser _
                        AndAlso Not oUser.IsAdminUser _
                        AndAlso oUser.IsEnabled _
                        AndAlso (oUser.AccessLevel <> User.eAccessLevel.NoAccess) Then
                    iUserCount += 1
                End If
            Next

            ' The label is rewritten in full each time, so repeated updates never add to an old
            ' total.
            lblUserLicences.Text = String.Format("User licences required: {0}", iUserCount)
        End If

    End Sub
#End Region 'Common internal methods

#End Region 'Sub-procedures

End Class
