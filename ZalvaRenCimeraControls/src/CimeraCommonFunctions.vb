Imports System.IO
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The jobs that menus, lists and forms of the client share: opening items and the other screens,
''' creating, updating, promoting and deleting items through the session (with the plug-in hooks
''' around them), the "find use" queries, files in the temp folders and the user's settings.
''' </summary>
Public Module CimeraCommonFunctions

#Region " Enums "

    ''' <summary>What a field, section or display item of the admin screens belongs to.</summary>
    Public Enum eItemVersionLink
        Item = 0
        Version = 1
        Link = 2
    End Enum

    ''' <summary>Whether an admin list shows what a type inherits or what it holds itself.</summary>
    Public Enum eInheritedOrLocal
        Inherited = 0
        Local = 1
    End Enum

    ''' <summary>The modes of the admin forms that create, clone, display and update one object.</summary>
    Public Enum eAdminFormMode
        eDisplay = 0
        eAdd = 1
        eClone = 2
        eUpdate = 3
    End Enum

    ''' <summary>How date columns are grouped when a chart counts items.</summary>
    Public Enum eDateGroupingPeriod
        eDay = 0
        eWeek = 1
        eMonth = 2
        eYear = 3
    End Enum

#End Region

#Region " Settings "

    ''' <summary>
    ''' Once logged on, a setting belongs to the database: its key is "DBID/KEY" in capitals, the
    ''' form the older private queries were kept under. Before logon the key is used as given.
    ''' </summary>
    Private Function SettingsKey(ByVal rstrKey As String) As String
        If gzSession Is Nothing OrElse Not gzSession.IsLoggedIn Then Return rstrKey
        Return (gzSession.CimeraDb.DBID & "/" & rstrKey).ToUpper
    End Function

    Public Function Settings_GetString(ByVal rstrKey As String, ByVal rstrDefault As String) As String
        Return gzSettings.GetString(SettingsKey(rstrKey), rstrDefault)
    End Function

    Public Function Settings_GetInteger(ByVal rstrKey As String, ByVal rintDefault As Integer) As Integer
        Return gzSettings.GetInteger(SettingsKey(rstrKey), rintDefault)
    End Function

    Public Function Settings_GetBoolean(ByVal rstrKey As String, ByVal rblnDefault As Boolean) As Boolean
        Return gzSettings.GetBoolean(SettingsKey(rstrKey), rblnDefault)
    End Function

    Public Sub Settings_SetString(ByVal rstrKey As String, ByVal rstrValue As String)
        gzSettings.SetString(SettingsKey(rstrKey), rstrValue)
    End Sub

    Public Sub Settings_SetInteger(ByVal rstrKey As String, ByVal rintValue As Integer)
        gzSettings.SetInteger(SettingsKey(rstrKey), rintValue)
    End Sub

    Public Sub Settings_SetBoolean(ByVal rstrKey As String, ByVal rblnValue As Boolean)
        gzSettings.SetBoolean(SettingsKey(rstrKey), rblnValue)
    End Sub

#End Region

#Region " Temp files "

    ''' <summary>
    ''' The folder "Cimera\&lt;rstrSubDir&gt;" under the user's temp folder, created if missing;
    ''' the path has no trailing separator.
    ''' </summary>
    Public Function CreateCimeraTempDirectoryAndSubDir(ByVal rstrSubDir As String) As String
        Dim lstrDir As String = Path.Combine(Path.GetTempPath(), "Cimera", rstrSubDir.Replace("\"c, Path.DirectorySeparatorChar))
        Directory.CreateDirectory(lstrDir)
        Return lstrDir.TrimEnd(Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' A new file name in the temp sub folder: the base name, the time to the millisecond and, if
    ''' that name is taken, a counter, so each call gets a file of its own.
    ''' </summary>
    Public Function GetCimeraTempFileName(ByVal rstrSubDir As String, ByVal rstrBaseName As String, ByVal rstrExtension As String) As String
        Dim lstrDir As String = CreateCimeraTempDirectoryAndSubDir(rstrSubDir)
        Dim lstrStem As String = rstrBaseName & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff")
        Dim lstrFile As String = Path.Combine(lstrDir, lstrStem & "." & rstrExtension)
        Dim lintCount As Integer = 1
        While File.Exists(lstrFile)
            lintCount += 1
            lstrFile = Path.Combine(lstrDir, lstrStem & "_" & lintCount & "." & rstrExtension)
        End While
        Return lstrFile
    End Function

    ''' <summary>
    ''' Opens a file or folder with the program the desktop associates with it; a failure is shown.
    ''' </summary>
    Public Sub CimeraOpenFile(ByVal rstrFilePath As String)
        Try
            ZalvaRen.Utilities.FileOperations.OpenFile(rstrFilePath)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG024(rstrFilePath, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Fetches an attachment from its item library into a temp folder of its own, under the name
    ''' it was attached with, and opens it. Returns the session's code; the error is shown here.
    ''' </summary>
    Public Function DisplayAttachment(ByVal rstrFileName As String, ByVal rstrItemLibraryID As String) As Integer
        ' An entry not uploaded yet holds the local file's path as its ID (as SaveFiles copies it).
        If Not rstrItemLibraryID.StartsWith("FIL:") Then
            If File.Exists(rstrItemLibraryID) Then
                CimeraOpenFile(rstrItemLibraryID)
                Return RC_OK
            End If
            Form_ErrorDisplay.Display(CimeraGUIError.CIG024(rstrItemLibraryID, New FileNotFoundException(Nothing, rstrItemLibraryID).Message))
            Return RC_ERROR
        End If
        Dim lstrDir As String = CreateCimeraTempDirectoryAndSubDir(Path.Combine("Attachments", rstrItemLibraryID.Replace(":"c, "_"c)))
        Dim lstrLocalPath As String = Path.Combine(lstrDir, Path.GetFileName(rstrFileName))
        Dim lintRC As Integer = RC_OK
        If Not File.Exists(lstrLocalPath) Then
            Dim lzErr As New ErrorInfo
            lintRC = gzSession.GetItemLibraryMember(rstrFileName, rstrItemLibraryID, lstrLocalPath, lzErr)
            If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
            If lintRC > RC_WARNING Then Return lintRC
        End If
        CimeraOpenFile(lstrLocalPath)
        Return lintRC
    End Function

#End Region

#Region " Displaying objects "

    ''' <summary>
    ''' "Open Item": asks for an object ID and shows that object.
    ''' </summary>
    Public Sub DisplayCimeraObject(ByVal rzContextList As ContextList)
        Dim lstrObjID As String = InputBox("Enter the ID of the object to open (for example CI:123):", "Open Item").Trim
        If lstrObjID = "" Then Exit Sub
        DisplayCimeraObject(lstrObjID.ToUpper, rzContextList)
    End Sub

    ''' <summary>
    ''' Shows any object by its ID prefix: items and links in the item form, queries and dashboards
    ''' as published items, activities and users in their own forms, other cache objects as XML.
    ''' </summary>
    Public Sub DisplayCimeraObject(ByVal rstrObjID As String, ByVal rzContextList As ContextList)
        Select Case rstrObjID.Split(":"c)(0)
            Case "CI", "CIS", "CIV", "OLK"
                Form_DisplayItem.Display(rstrObjID, Form_DisplayItem.DisplayMode.Display, rzContextList)
            Case "QRY", "DSH"
                DisplayPublishableItem(rstrObjID, PublishableItemDisplayMode.Run)
            Case "ACV"
                DisplayActivity(rstrObjID)
            Case "USR"
                Form_Admin_User.Display(rstrObjID, Form_Admin_User.Mode.Display)
            Case Else
                If gzSession.Cache.Exists(rstrObjID) Then
                    Form_UpdateXML.Display(rstrObjID, DisplayMode.Display)
                Else
                    MsgBox("There is no object with the ID '" & rstrObjID & "'.", MsgBoxStyle.Exclamation, "Open Item")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' rzContext is the caller's context list, or the control that asks (which then becomes the
    ''' context), or Nothing.
    ''' </summary>
    Public Sub DisplayCI(ByVal rstrObjID As String, ByVal rzContext As Object)
        Form_DisplayItem.Display(rstrObjID, Form_DisplayItem.DisplayMode.Display, ToContextList(rzContext))
    End Sub

    Public Sub DisplayLink(ByVal rstrLinkObjID As String, ByVal rzContextList As ContextList)
        Form_DisplayItem.Display(rstrLinkObjID, Form_DisplayItem.DisplayMode.Display, rzContextList)
    End Sub

    Public Sub UpdateCI(ByVal rstrObjID As String, ByVal rzContextList As ContextList)
        Form_DisplayItem.Display(rstrObjID, Form_DisplayItem.DisplayMode.Update, rzContextList)
    End Sub

    Public Sub DisplayActionHistory(ByVal rstrObjID As String, ByVal rzContextList As ContextList)
        Form_DisplayHistory.Display(rstrObjID, rzContextList)
    End Sub

    Public Sub DisplayActivity(ByVal rstrActivityID As String)
        Form_Activity.Display(rstrActivityID)
    End Sub

    Public Sub ExploreCI(ByVal rstrObjID As String)
        Form_ConfigExplorer.Display(rstrObjID)
    End Sub

    ''' <summary>
    ''' With only a version the pedigree finds the stem itself.
    ''' </summary>
    Public Sub DisplayVersionPedigree(ByVal rstrCIStemID As String, ByVal rstrSelectedVersionID As String)
        If rstrCIStemID = "" Then
            Form_Pedigree.Display(rstrSelectedVersionID)
        Else
            Form_Pedigree.Display(rstrCIStemID, rstrSelectedVersionID)
        End If
    End Sub

    ''' <summary>
    ''' Queries (QRY:) open in the query screen, dashboards (DSH:) run in the dashboard screen or
    ''' open in the dashboard editor.
    ''' </summary>
    Public Sub DisplayPublishableItem(ByVal rstrObjectId As String, ByVal reMode As PublishableItemDisplayMode)
        If rstrObjectId.StartsWith("DSH:") Then
            If reMode = PublishableItemDisplayMode.Run Then
                Dim lzErr As New ErrorInfo
                Dim lzDashboard As Dashboard = Nothing
                Dim lintRC As Integer = gzSession.GetDashboard(rstrObjectId, lzDashboard, lzErr)
                If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
                If lintRC > RC_WARNING Then Exit Sub
                Form_Dashboard.Display(lzDashboard)
            Else
                Form_DashboardEditor.Display(rstrObjectId)
            End If
        Else
            Form_Query.Display(rstrObjectId, reMode)
        End If
    End Sub

    Private Function ToContextList(ByVal rzContext As Object) As ContextList
        If rzContext Is Nothing OrElse TypeOf rzContext Is ContextList Then Return DirectCast(rzContext, ContextList)
        Return New ContextList(New Context(rzContext))
    End Function

#End Region

#Region " Creating and updating items "

    ''' <summary>
    ''' A new item of the type in the bucket, opened in the item form to be filled in and created.
    ''' </summary>
    Public Sub CreateCI(ByVal rstrBucketObjID As String, ByVal rstrTypeObjID As String, ByVal rzContextList As ContextList)
        Dim lzErr As New ErrorInfo
        Dim lzNewCI As CIObject = Nothing
        Dim lintRC As Integer = gzSession.GetNewCI(rstrTypeObjID, rstrBucketObjID, lzNewCI, lzErr)
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > RC_WARNING Then Exit Sub
        Form_DisplayItem.Display(lzNewCI, Nothing, Form_DisplayItem.DisplayMode.Create, rzContextList)
    End Sub

    ''' <summary>
    ''' A new item already linked to rstrRelatedCIObjID through the valid link key (seen from the
    ''' new item), opened in the item form to be created.
    ''' </summary>
    Public Sub CreateRelatedCI(ByVal rstrBucketObjID As String, ByVal rstrTypeObjID As String, ByVal rzValidLinkKey As ValidLinkKey,
                               ByVal rstrRelatedCIObjID As String, ByVal rzContextList As ContextList)
        Dim lzErr As New ErrorInfo
        Dim lzNewCI As CIObject = Nothing
        Dim lintRC As Integer = gzSession.GetNewCI(rstrTypeObjID, rstrBucketObjID, lzNewCI, lzErr)
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > RC_WARNING Then Exit Sub

        lzErr = New ErrorInfo
        Dim lzCILink As CILink = Nothing
        lintRC = gzSession.GetNewCILink(rzValidLinkKey, "", rstrRelatedCIObjID, lzCILink, lzErr)
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > RC_WARNING Then Exit Sub

        If Not lzNewCI.LinkSets.Exists(rzValidLinkKey) Then
            lzNewCI.LinkSets.Add(New LinkSet(rzValidLinkKey, ge_AccessLevel.eCreate, False))
        End If
        lzNewCI.LinkSets(rzValidLinkKey).CILinks.Add(lzCILink)
        Form_DisplayItem.Display(lzNewCI, Nothing, Form_DisplayItem.DisplayMode.Create, rzContextList)
    End Sub

    ''' <summary>A copy of the item, opened in the item form to be created.</summary>
    Public Sub CreateCopiedCI(ByVal rstrObjID As String, ByVal rzContextList As ContextList)
        Dim lzErr As New ErrorInfo
        Dim lzCopiedCI As CIObject = Nothing
        Dim lzLinkedItems As LiveObjects = Nothing
        Dim lintRC As Integer = gzSession.GetNewCopiedCI(rstrObjID, lzCopiedCI, True, lzLinkedItems, lzErr)
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > RC_WARNING Then Exit Sub
        Form_DisplayItem.Display(lzCopiedCI, lzLinkedItems, Form_DisplayItem.DisplayMode.Create, rzContextList)
    End Sub

    ''' <summary>A new version made from the stem or version, opened in the item form to be created.</summary>
    Public Sub CreateCIVersion(ByVal rstrFromCIObjID As String, ByVal rzContextList As ContextList)
        Dim lzErr As New ErrorInfo
        Dim lzNewVersion As CIVersion = Nothing
        Dim lzLinkedItems As LiveObjects = Nothing
        Dim lintRC As Integer = gzSession.GetNewCIVersion(rstrFromCIObjID, lzNewVersion, True, lzLinkedItems, lzErr)
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > RC_WARNING Then Exit Sub
        Form_DisplayItem.Display(lzNewVersion, lzLinkedItems, Form_DisplayItem.DisplayMode.Create, rzContextList)
    End Sub

    ''' <summary>
    ''' Creates the item unless a PreCreate plug-in refuses it (code 8 or more); PostCreate plug-ins
    ''' see the created item. rzCI comes back as the server created it, and heads the recent items.
    ''' </summary>
    Public Function CreateItem(ByRef rzCI As CIObject, ByVal rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        If gzPlugInManager IsNot Nothing Then
            Dim lintPlugInRC As Integer = gzPlugInManager.CallPluginPreCreate(rzCI, rzReason)
            If lintPlugInRC >= RC_ERROR Then
                Return rzErr.AddError(CimeraPlugInError.CIP001("A plug-in stopped the item from being created", "", lintPlugInRC, 0))
            End If
        End If
        Dim lintRC As Integer = gzSession.CreateCI(rzCI, rzReason, rzErr)
        If lintRC <= RC_WARNING AndAlso gzPlugInManager IsNot Nothing Then gzPlugInManager.CallPluginPostCreate(rzCI)
        If lintRC <= RC_WARNING Then gzSession.RecentItemsList.Add(rzCI.ObjectID)
        Return lintRC
    End Function

    ''' <summary>
    ''' Updates the item unless a PreUpdate plug-in refuses it (code 8 or more); PostUpdate plug-ins
    ''' see the updated item.
    ''' </summary>
    Public Function UpdateItem(ByRef rzCI As CIObject, ByVal rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        If gzPlugInManager IsNot Nothing Then
            Dim lintPlugInRC As Integer = gzPlugInManager.CallPluginPreUpdate(rzCI, rzReason)
            If lintPlugInRC >= RC_ERROR Then
                Return rzErr.AddError(CimeraPlugInError.CIP001("A plug-in stopped the item from being updated", "", lintPlugInRC, 0))
            End If
        End If
        Dim lintRC As Integer = gzSession.UpdateCI(rzCI, rzReason, rzErr)
        If lintRC <= RC_WARNING AndAlso gzPlugInManager IsNot Nothing Then gzPlugInManager.CallPluginPostUpdate(rzCI)
        Return lintRC
    End Function

    Public Sub BulkUpdateCIs(ByVal reMode As Form_BulkUpdater.Mode, ByVal rzCIs As LiveObjects)
        Form_BulkUpdater.Display(reMode, rzCIs)
    End Sub

#End Region

#Region " Promoting "

    ''' <summary>
    ''' Fills the Promote submenu with one entry per status the item may move to.
    ''' </summary>
    Public Sub LoadPromoteSubmenu(ByVal rzPromoteMenu As ToolStripMenuItem, ByVal rzObjectSpec As ObjectSpec)
        rzPromoteMenu.DropDownItems.Clear()
        Dim lzTransitions As LifeCycleTransitionCollection = gzSession.Cache.GetValidTransitions(rzObjectSpec.CIType, rzObjectSpec.Status, gzSession.IsElevatedAdminMode)
        For Each lzTransition As LifeCycleTransition In lzTransitions
            rzPromoteMenu.DropDownItems.Add(New MenuItem_PromoteCI(gzSession.Cache.Statuses(lzTransition.ToStatusObjectID).Name, lzTransition.ToStatusObjectID))
        Next
        rzPromoteMenu.Enabled = rzPromoteMenu.DropDownItems.Count > 0
    End Sub

    Public Function PromoteCI(ByVal rstrObjID As String, ByRef rzPromotedCI As CIObject, ByVal rzContextList As ContextList, ByRef rblnCancelled As Boolean) As Integer
        Return PromoteCI(rstrObjID, "", rzPromotedCI, rzContextList, rblnCancelled)
    End Function

    ''' <summary>
    ''' The promote dialog (which saves the new status), with rstrToStatusObjID chosen when given.
    ''' Returns RC_ERROR when the dialog could not open.
    ''' </summary>
    Public Function PromoteCI(ByVal rstrObjID As String, ByVal rstrToStatusObjID As String, ByRef rzPromotedCI As CIObject,
                              ByVal rzContextList As ContextList, ByRef rblnCancelled As Boolean) As Integer
        Dim lzTransition As LifeCycleTransition = Nothing
        Dim leResult As DialogResult = Form_Promote.DisplayModal(rstrObjID, rstrToStatusObjID, rzPromotedCI, lzTransition, rzContextList)
        rblnCancelled = (leResult = DialogResult.Cancel)
        If leResult = DialogResult.Abort Then Return RC_ERROR
        Return RC_OK
    End Function

    ''' <summary>
    ''' Promotes the items one after the other; the status chosen for one is offered for the next.
    ''' Cancelling stops the rest.
    ''' </summary>
    Public Sub PromoteMultipleCIs(ByVal rzObjectIDs As KeyList, ByVal rzContextList As ContextList, ByRef rblnCancelled As Boolean)
        Dim lstrToStatus As String = ""
        For Each lstrObjID As String In rzObjectIDs
            Dim lzPromoted As CIObject = Nothing
            Dim lzTransition As LifeCycleTransition = Nothing
            Dim leResult As DialogResult = Form_Promote.DisplayModal(lstrObjID, lstrToStatus, lzPromoted, lzTransition, rzContextList)
            If leResult = DialogResult.Cancel Then
                rblnCancelled = True
                Exit Sub
            End If
            If lzTransition IsNot Nothing Then lstrToStatus = lzTransition.ToStatusObjectID
        Next
    End Sub

#End Region

#Region " Deleting "

    ''' <summary>
    ''' The delete dialog for one item; on OK the item is deleted with the reason given.
    ''' </summary>
    Public Sub DeleteCI_Prompt(ByVal rstrObjID As String, ByRef rzReason As ReasonInfo, ByVal rzContextList As ContextList)
        If Form_Delete.DisplayModal(rstrObjID, rzReason, rzContextList) <> DialogResult.OK Then Exit Sub
        Dim lzErr As New ErrorInfo
        If DeleteItem(rstrObjID, rzReason, lzErr) > RC_OK Then Form_ErrorDisplay.Display(lzErr)
    End Sub

    ''' <summary>
    ''' The delete dialog for the items; on OK each is deleted with the one reason given.
    ''' </summary>
    Public Sub DeleteCIs_Prompt(ByVal rzObjects As CimeraObjects, ByVal rzContextList As ContextList, ByRef rblnCancelled As Boolean)
        Dim lzReason As ReasonInfo = Nothing
        If Form_Delete.DisplayModal(rzObjects, lzReason, rzContextList) <> DialogResult.OK Then
            rblnCancelled = True
            Exit Sub
        End If
        Dim lzErr As New ErrorInfo
        For Each lzObject As CimeraObject In rzObjects
            DeleteItem(lzObject.ObjectID, lzReason, lzErr)
        Next
        If lzErr.RC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
    End Sub

    ''' <summary>
    ''' Deletes the item unless a PreDelete plug-in refuses it (code 8 or more); PostDelete plug-ins
    ''' are told of the deletion.
    ''' </summary>
    Private Function DeleteItem(ByVal rstrObjID As String, ByVal rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        If gzPlugInManager IsNot Nothing Then
            Dim lintPlugInRC As Integer = gzPlugInManager.CallPluginPreDelete(rstrObjID, rzReason)
            If lintPlugInRC >= RC_ERROR Then
                Return rzErr.AddError(CimeraPlugInError.CIP001("A plug-in stopped '" & rstrObjID & "' from being deleted", "", lintPlugInRC, 0))
            End If
        End If
        ' A stem goes with its versions, but only the stem's delete is notified, so the open
        ' windows are told of each of its versions too.
        Dim lzVersions As LiveObjects = Nothing
        If rstrObjID.StartsWith("CIS:") Then Get_VersionsObjectSpecs_ForStem(rstrObjID, False, lzVersions, New ErrorInfo)
        Dim lintRC As Integer = gzSession.DeleteCI(rstrObjID, rzReason, rzErr)
        If lintRC <= RC_WARNING AndAlso lzVersions IsNot Nothing Then
            For Each lzVersion As LiveObject In lzVersions
                CascadeObjectUpdate(ObjectAction.Delete, lzVersion.ObjectID, Nothing)
            Next
        End If
        If lintRC <= RC_WARNING AndAlso gzPlugInManager IsNot Nothing Then gzPlugInManager.CallPluginPostDelete(rstrObjID)
        Return lintRC
    End Function

    ''' <summary>
    ''' Asks once, then deletes each admin object the way its kind is deleted: users, groups and
    ''' roles as security objects, jobs, data sources and profiles through their own calls, the
    ''' rest as cache objects.
    ''' </summary>
    Public Sub DeleteObjects(ByVal rzObjects As CimeraObjects, ByVal rzContextList As ContextList)
        If rzObjects.Count = 0 Then Exit Sub
        Dim lzNames As New Strings
        For Each lzObject As CimeraObject In rzObjects
            lzNames.Add(lzObject.ToString)
        Next
        If MsgBox("Are you sure that you want to delete:" & vbCrLf & lzNames.ToStringCRLF, MsgBoxStyle.YesNo, "Confirm Delete") <> MsgBoxResult.Yes Then Exit Sub

        Dim lzErr As New ErrorInfo
        For Each lzObject As CimeraObject In rzObjects
            Dim lstrObjID As String = lzObject.ObjectID
            Select Case True
                Case TypeOf lzObject Is ScheduledJob
                    gzSession.DeleteScheduledJob(lstrObjID, Nothing, lzErr)
                Case TypeOf lzObject Is ExternalDataSource
                    gzSession.DeleteExternalDataSource(lstrObjID, Nothing, lzErr)
                Case TypeOf lzObject Is ResourceAccessProfile
                    gzSession.DeleteSecurityProfile(lstrObjID, Nothing, lzErr)
                Case TypeOf lzObject Is User, TypeOf lzObject Is Group, TypeOf lzObject Is Role
                    gzSession.DeleteSecurityCacheObject(lstrObjID, Nothing, lzErr)
                Case Else
                    gzSession.DeleteCacheObject(lstrObjID, Nothing, lzErr)
            End Select
        Next
        If lzErr.RC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
    End Sub

    ''' <summary>Deletes a saved query or dashboard (the callers have asked already).</summary>
    Public Sub DeletePublishableItem(ByVal rstrObjectId As String)
        Dim lzErr As New ErrorInfo
        If gzSession.DeletePublishableItem(rstrObjectId, Nothing, lzErr) > RC_OK Then Form_ErrorDisplay.Display(lzErr)
    End Sub

#End Region

#Region " Stems and versions "

    ''' <summary>The object spec of the stem a version belongs to.</summary>
    Public Function Get_StemObjectSpec_ForVersion(ByVal rstrVersionObjID As String, ByRef rzStem As ObjectSpec, ByRef rzErr As ErrorInfo) As Integer
        Dim lzVersion As CIObject = Nothing
        Dim lintRC As Integer = gzSession.GetCI(rstrVersionObjID, lzVersion, rzErr, ge_CIDetail.Summary)
        If lintRC > RC_WARNING Then Return lintRC
        Return Math.Max(lintRC, gzSession.GetObjectSpec(DirectCast(lzVersion, CIVersion).CIStem, rzStem, rzErr))
    End Function

    ''' <summary>The versions of a stem (object specs), leaving out final ones when asked.</summary>
    Public Function Get_VersionsObjectSpecs_ForStem(ByVal rstrStemObjID As String, ByVal rblnIgnoreItemsInFinalState As Boolean,
                                                    ByRef rzVersions As LiveObjects, ByRef rzErr As ErrorInfo) As Integer
        Return gzSession.Query(VersionsOfStemsQuery(New KeyList(rstrStemObjID), rblnIgnoreItemsInFinalState), rzVersions, rzErr)
    End Function

    ''' <summary>Opens the stem of each version, each stem once.</summary>
    Public Sub DisplayStemsOfVersions(ByVal rzVersionObjIDs As KeyList, ByVal rzContextList As ContextList)
        Dim lzShownStems As New KeyList
        For Each lstrVersionID As String In rzVersionObjIDs
            Dim lzErr As New ErrorInfo
            Dim lzStem As ObjectSpec = Nothing
            Dim lintRC As Integer = Get_StemObjectSpec_ForVersion(lstrVersionID, lzStem, lzErr)
            If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
            If lintRC <= RC_WARNING AndAlso Not lzShownStems.Contains(lzStem.ObjectID) Then
                lzShownStems.Add(lzStem.ObjectID)
                DisplayCI(lzStem.ObjectID, rzContextList)
            End If
        Next
    End Sub

    ''' <summary>Lists the versions of the stems, leaving out final ones when asked.</summary>
    Public Sub ListVersionsOfStem(ByVal rzStemObjIDs As KeyList, ByVal rstrDescription As String, ByVal rblnIgnoreItemsInFinalState As Boolean)
        Form_CIList.Display(VersionsOfStemsQuery(rzStemObjIDs, rblnIgnoreItemsInFinalState), "Versions of " & rstrDescription)
    End Sub

    Private Function VersionsOfStemsQuery(ByVal rzStemObjIDs As KeyList, ByVal rblnIgnoreItemsInFinalState As Boolean) As CIQuery
        Return New CIQuery(CIObject.CIObjectType.Version, ge_CIDetail.Summary, ge_CIDetail.Summary, ge_CIDetail.Summary,
                           New QueryCondition(CIObject.FLD_STEMID, QueryCondition.QueryOperator.IsAnyOf, rzStemObjIDs), rblnIgnoreItemsInFinalState)
    End Function

#End Region

#Region " Links and the clipboard "

    ''' <summary>
    ''' Links one item to another through the valid link key and saves the source item. When
    ''' rblnPreventDuplicate is set and such a link is already there, nothing is saved and
    ''' rblnContains comes back True.
    ''' </summary>
    Public Function CreateLink(ByVal rstrSourceObjID As String, ByVal rstrTargetObjID As String, ByVal rzValidLinkKey As ValidLinkKey,
                               ByVal rblnPreventDuplicate As Boolean, ByRef rblnContains As Boolean, ByRef rzErr As ErrorInfo) As Integer
        rblnContains = False
        Dim lzSource As CIObject = Nothing
        Dim lintRC As Integer = gzSession.GetCIForUpdate(rstrSourceObjID, lzSource, rzErr, ge_CIDetail.FullForUpdate)
        If lintRC > RC_WARNING Then Return lintRC

        Dim lzCILink As CILink = Nothing
        lintRC = Math.Max(lintRC, gzSession.GetNewCILink(rzValidLinkKey, rstrSourceObjID, rstrTargetObjID, lzCILink, rzErr))
        If lintRC > RC_WARNING Then Return lintRC

        If Not lzSource.LinkSets.Exists(rzValidLinkKey) Then
            lzSource.LinkSets.Add(New LinkSet(rzValidLinkKey, ge_AccessLevel.eUpdate, False))
        End If
        Dim lzLinks As CILinkDataCollection = lzSource.LinkSets(rzValidLinkKey).CILinks
        If rblnPreventDuplicate AndAlso lzLinks.DoesDuplicateExist(lzCILink, gzSession.Cache.ValidLinks(rzValidLinkKey.Id).MultipleLinks) Then
            rblnContains = True
            Return lintRC
        End If
        lzLinks.Add(lzCILink)
        Return Math.Max(lintRC, UpdateItem(lzSource, Nothing, rzErr))
    End Function

    ''' <summary>
    ''' The links of the item through the valid link key, read from the server. With
    ''' rblnIgnoreItemsInFinalState only links to items the server lists as not final are kept.
    ''' </summary>
    Public Function Get_CILinksForObjectIDAndValidLink(ByVal rstrObjID As String, ByVal rzValidLinkKey As ValidLinkKey, ByVal rblnIgnoreItemsInFinalState As Boolean,
                                                       ByRef rzCILinks As CILinkDataCollection, ByRef rzErr As ErrorInfo) As Integer
        Dim lzCI As CIObject = Nothing
        Dim lzLinkedItems As LiveObjects = Nothing
        Dim lintRC As Integer = gzSession.GetCI(rstrObjID, lzCI, rzErr, ge_CIDetail.WithLinks, rblnIgnoreItemsInFinalState, rblnIgnoreItemsInFinalState, lzLinkedItems)
        If lintRC > RC_WARNING Then Return lintRC
        rzCILinks = New CILinkDataCollection
        If Not lzCI.LinkSets.Exists(rzValidLinkKey) Then Return lintRC
        For Each lzData As CILinkData In lzCI.LinkSets(rzValidLinkKey).CILinks
            If Not rblnIgnoreItemsInFinalState OrElse lzLinkedItems.Exists(lzData.CILink.TargetObjectID) Then rzCILinks.AddOriginal(lzData.CILink)
        Next
        Return lintRC
    End Function

    ''' <summary>
    ''' The links ordered by the resolved name of the item each one leads to; each keeps its change.
    ''' </summary>
    Public Function SortCILinkDataCollection(ByVal rzCILinks As CILinkDataCollection) As CILinkDataCollection
        Dim lzSorted As New CILinkDataCollection
        For Each lzData As CILinkData In rzCILinks.OrderBy(Function(lzLink) TargetName(lzLink.CILink), StringComparer.CurrentCultureIgnoreCase)
            lzSorted.AddOriginal(lzData.CILink)
            lzSorted(lzSorted.Count).ChangeType = lzData.ChangeType
        Next
        Return lzSorted
    End Function

    Private Function TargetName(ByVal rzCILink As CILink) As String
        Dim lzSpec As ObjectSpec = gzSession.Cache.GetObjectSpec(rzCILink.TargetObjectID)
        Return gzSession.Cache.ResolveObjectReferences(If(lzSpec Is Nothing, rzCILink.TargetObjectID, lzSpec.ToString))
    End Function

    ''' <summary>
    ''' Puts the objects on the Cimera clipboard (and their names on the system clipboard) and
    ''' into the recent items.
    ''' </summary>
    Public Function CopyItemsToCimeraClipboard(ByVal rzObjects As LiveObjects) As Integer
        Dim lzIDs As New KeyList
        Dim lzNames As New Strings
        For Each lzObject As LiveObject In rzObjects
            lzIDs.Add(lzObject.ObjectID)
            lzNames.Add(gzSession.Cache.ResolveObjectReferences(lzObject.ToString))
        Next
        If lzNames.Count > 0 Then Clipboard.SetText(lzNames.ToStringCRLF)
        gzSession.CimeraClipboard.EmptyClipboard()
        gzSession.RecentItemsList.Add(lzIDs)
        Dim lzErr As New ErrorInfo
        Dim lintRC As Integer = gzSession.CimeraClipboard.Add(lzIDs, lzErr)
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        Return lintRC
    End Function

    ''' <summary>Fills a Word template with the objects; a failure is shown.</summary>
    Public Function FillTemplate(ByVal rzTemplate As CimeraTemplate, ByVal rzObjects As CimeraObjects) As Integer
        Dim lzErr As New ErrorInfo
        Dim lintRC As Integer
        Try
            lintRC = rzTemplate.Execute(rzObjects, lzErr)
        Catch ex As Exception
            lintRC = lzErr.AddError(CimeraGUIError.CIG066(rzTemplate, ex))
        End Try
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        Return lintRC
    End Function

#End Region

#Region " Lists and queries "

    ''' <summary>
    ''' Lists every item linked to the given items, whatever the link.
    ''' </summary>
    Public Sub ListItemsRelatedTo(ByVal rzObjIDs As KeyList, ByVal rstrDescription As String)
        Dim lzRelated As New KeyList
        Dim lzErr As New ErrorInfo
        For Each lstrObjID As String In rzObjIDs
            Dim lzCI As CIObject = Nothing
            If gzSession.GetCI(lstrObjID, lzCI, lzErr, ge_CIDetail.WithLinks, False, IsHideItemsInFinalState, Nothing) > RC_WARNING Then Continue For
            For Each lzLinkSet As LinkSet In lzCI.LinkSets
                For Each lstrTargetID As String In lzLinkSet.GetTargetIds
                    lzRelated.AddIfNotPresent(lstrTargetID)
                Next
            Next
        Next
        If lzErr.RC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        Form_CIList.Display(lzRelated, "Items related to " & rstrDescription)
    End Sub

    ''' <summary>The simple query screen for a type in a bucket.</summary>
    Public Sub QueryType(ByVal rstrBucketObjID As String, ByVal rstrTypeObjID As String)
        Form_QueryType.Display(rstrBucketObjID, rstrTypeObjID)
    End Sub

    ''' <summary>The full text search screen, searching within the given text.</summary>
    Public Sub FullTextQueryType(ByVal rstrSearchWithin As String)
        Form_FullTextQuery.Display(rstrSearchWithin)
    End Sub

    Public Sub QueryItems_Buckets(ByVal rzBuckets As BucketCollection, ByVal rzContextList As ContextList)
        ListItemsWithFieldAnyOf(CIObject.FLD_BUCKET, rzBuckets, "Items in bucket ")
    End Sub

    ''' <summary>The items of the types and of the types inheriting them (a container type has none of its own).</summary>
    Public Sub QueryItems_ItemType(ByVal rzItemTypes As ItemTypeCollection, ByVal rzContextList As ContextList)
        Dim lzNames As New Strings
        For Each lzItemType As ItemType In rzItemTypes
            lzNames.Add(lzItemType.Name)
        Next
        ListQueryResults(New QueryCondition(CIObject.FLD_TYPE, QueryCondition.QueryOperator.IsAnyOf, gzSession.Cache.CITypes.GetDescendents(rzItemTypes.KeyList)), "Items of type " & lzNames.ToString(", "))
    End Sub

    Public Sub QueryItems_StatusesItems(ByVal rzStatuses As StatusCollection, ByVal rzContextList As ContextList)
        ListItemsWithFieldAnyOf(CIObject.FLD_STATUS, rzStatuses, "Items at status ")
    End Sub

    ''' <summary>The items whose field holds any of the objects, titled with the objects' names.</summary>
    Private Sub ListItemsWithFieldAnyOf(ByVal rstrFieldID As String, ByVal rzObjects As IEnumerable, ByVal rstrTitle As String)
        Dim lzCondition As New QueryCondition(rstrFieldID, QueryCondition.QueryOperator.IsAnyOf)
        Dim lzNames As New Strings
        For Each lzObject As CacheObject In rzObjects
            lzCondition.AddValue(lzObject.ObjectID)
            lzNames.Add(lzObject.Name)
        Next
        ListQueryResults(lzCondition, rstrTitle & lzNames.ToString(", "))
    End Sub

    ''' <summary>Items owned by or assigned to the groups (any member).</summary>
    Public Sub QueryItems_GroupsOwnedOrAssigned(ByVal rzGroups As GroupCollection, ByVal rzContextList As ContextList)
        Dim lzPatterns As New Strings
        Dim lzNames As New Strings
        For Each lzGroup As Group In rzGroups
            lzPatterns.Add(lzGroup.ObjectID & "/%")
            lzNames.Add(lzGroup.Name)
        Next
        ListQueryResults(OwnerOrAssignee(lzPatterns), "Items owned by or assigned to " & lzNames.ToString(", "))
    End Sub

    ''' <summary>Items with the group in any of their user or group fields.</summary>
    Public Sub QueryItems_GroupsAnyUserField(ByVal rzGroups As GroupCollection, ByVal rzContextList As ContextList)
        Dim lzFieldIDs As New KeyList
        For Each lzItemType As ItemType In gzSession.Cache.CITypes
            For Each lzFieldDef As FieldDef In lzItemType.CIFields.Cast(Of FieldDef).Concat(lzItemType.CIVFields.Cast(Of FieldDef))
                Select Case lzFieldDef.Type
                    Case FieldDef.FieldType.User, FieldDef.FieldType.Group, FieldDef.FieldType.LinkTypeUser, FieldDef.FieldType.LinkTypeGroup
                        lzFieldIDs.AddIfNotPresent(lzFieldDef.ID)
                End Select
            Next
        Next
        Dim lzOR As New QueryOR
        Dim lzNames As New Strings
        For Each lzGroup As Group In rzGroups
            lzNames.Add(lzGroup.Name)
            For Each lstrFieldID As String In lzFieldIDs
                lzOR.QueryBlocks.Add(New QueryCondition(lstrFieldID, QueryCondition.QueryOperator.IsAnyLike, New KeyList() From {lzGroup.ObjectID, lzGroup.ObjectID & "/%"}))
            Next
        Next
        ListQueryResults(lzOR, "Items that reference " & lzNames.ToString(", "))
    End Sub

    ''' <summary>Active items owned by or assigned to the user in any group.</summary>
    Public Sub QueryItems_UserOwnedOrAssigned(ByVal rzUser As User, ByVal rzContextList As ContextList)
        ListQueryResults(OwnerOrAssignee(New Strings() From {"%/" & rzUser.ObjectID}), "Items owned by or assigned to " & rzUser.FullName, True)
    End Sub

    ''' <summary>
    ''' The item types that use any of the valid links, as a grid.
    ''' </summary>
    Public Sub QueryItems_ValidLinks(ByVal rzValidLinks As ValidLinkCollection, ByVal rzContextList As ContextList)
        Dim ldtTypes As New DataTable("ItemTypes")
        ldtTypes.Columns.Add("Valid Link")
        ldtTypes.Columns.Add("Item Type")
        ldtTypes.Columns.Add("Item Type ID")
        For Each lzValidLink As ValidLink In rzValidLinks
            For Each lstrTypeID As String In lzValidLink.GetAllTypeIDsParts1and2
                Dim lzItemType As ItemType = gzSession.Cache.CITypes(lstrTypeID)
                If lzItemType IsNot Nothing Then ldtTypes.Rows.Add(lzValidLink.Name, lzItemType.Name, lstrTypeID)
            Next
        Next
        Form_Grid.Display(ldtTypes, "Item Types using Valid Links", "ValidLinkUse")
    End Sub

    ''' <summary>
    ''' The users and groups that hold the role on a group, as a grid. Returns the number found, or
    ''' the error code when the query failed.
    ''' </summary>
    Public Function QueryItems_Roles(ByVal rzRole As Role, ByVal rzContextList As ContextList) As Integer
        Dim lzErr As New ErrorInfo
        Dim lzPairs As MemberGroupPairCollection = Nothing
        Dim lintRC As Integer = gzSession.GetMembersUsingARole(rzRole.ObjectID, lzPairs, lzErr)
        If lintRC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
        If lintRC > RC_WARNING Then Return lintRC

        Dim ldtMembers As New DataTable("RoleMembers")
        ldtMembers.Columns.Add("Member")
        ldtMembers.Columns.Add("Role")
        ldtMembers.Columns.Add("Group")
        For Each lzPair As MemberGroupPair In lzPairs
            ldtMembers.Rows.Add(gzSession.Cache.GetCachedObject(lzPair.MemberID).CacheObjectName, rzRole.Name, gzSession.Cache.Groups(lzPair.GroupID).Name)
        Next
        Form_Grid.Display(ldtMembers, "Groups/Users that have Role '" & rzRole.Name & "'", "RoleUse")
        Return ldtMembers.Rows.Count
    End Function

    Private Function OwnerOrAssignee(ByVal rzPatterns As Strings) As QueryBlock
        Return New QueryOR(New QueryCondition("FLD:O$CIOWNER", QueryCondition.QueryOperator.IsAnyLike, rzPatterns),
                           New QueryCondition("FLD:O$CIASSIGNEE", QueryCondition.QueryOperator.IsAnyLike, rzPatterns))
    End Function

    ''' <summary>
    ''' The items (stems and versions included) that match, in an item list; rblnActiveOnly or the
    ''' "hide final state" setting leaves out items in a final state.
    ''' </summary>
    Private Sub ListQueryResults(ByVal rzCondition As QueryBlock, ByVal rstrTitle As String, Optional ByVal rblnActiveOnly As Boolean = False)
        Dim lzQuery As New CIQuery(CIObject.CIObjectType.All, ge_CIDetail.Standard, ge_CIDetail.Standard, ge_CIDetail.Standard,
                                   rzCondition, rblnActiveOnly OrElse IsHideItemsInFinalState)
        Form_CIList.Display(lzQuery, rstrTitle)
    End Sub

#End Region

#Region " Charts "

    ''' <summary>
    ''' One row per object, with the object ID in the first column and one column per field the
    ''' objects hold (named by the field ID, which rzColumnDesc holds under the field's name as key).
    ''' Values are shown by name when rblnResolveValues; dates are cut down to the day, week
    ''' (yyyy-Www), month or year they fall in, so equal periods group together.
    ''' </summary>
    Public Function LiveObjectsToDataTable(ByVal rzLiveObjects As LiveObjects, ByVal rzCache As ZalvaRen.Cimera.UI.LocalCache, ByRef rdtTable As DataTable,
                                           ByRef rzColumnsInfo As KeyedCollection, ByRef rzColumnDesc As KeyedCollection,
                                           ByVal rblnResolveValues As Boolean, ByVal rePeriod As eDateGroupingPeriod) As Integer
        rdtTable = New DataTable("LiveObjects")
        rdtTable.Columns.Add(CIObject.FLD_OBJID, GetType(String))
        rzColumnDesc.AddReplace(CIObject.FLD_OBJID, "ID")
        rzColumnsInfo.AddReplace(CIObject.FLD_OBJID, CIObject.FLD_OBJID)
        If rzLiveObjects Is Nothing Then Return RC_OK

        For Each lzObject As LiveObject In rzLiveObjects
            Dim lzRow As DataRow = rdtTable.NewRow
            lzRow(CIObject.FLD_OBJID) = lzObject.ObjectID
            For Each lzField As FieldData In lzObject.Fields
                Dim lstrFieldID As String = lzField.FieldObjectID
                If lstrFieldID = CIObject.FLD_OBJID Then Continue For
                If Not rdtTable.Columns.Contains(lstrFieldID) Then
                    rdtTable.Columns.Add(lstrFieldID, GetType(String))
                    Dim lstrDesc As String = rzCache.ToString(lstrFieldID)
                    If rzColumnDesc.Exists(lstrDesc) Then lstrDesc &= " [" & lstrFieldID & "]"
                    rzColumnDesc.AddReplace(lstrFieldID, lstrDesc)
                    rzColumnsInfo.AddReplace(lstrFieldID, lstrFieldID)
                End If
                Dim lstrPeriod As String = DatePeriod(lzField.Value, rePeriod)
                If lstrPeriod IsNot Nothing Then
                    lzRow(lstrFieldID) = lstrPeriod
                ElseIf rblnResolveValues Then
                    lzRow(lstrFieldID) = lzObject.GetValue(LiveObject.Format.Display, rzCache, rzCache.GetGeneralObjectCache, lstrFieldID)
                Else
                    lzRow(lstrFieldID) = lzField.Value
                End If
            Next
            rdtTable.Rows.Add(lzRow)
        Next
        Return RC_OK
    End Function

    ''' <summary>The period a stored date (yyyy-MM-dd, with a UTC time or not) falls in; Nothing for other text.</summary>
    Private Function DatePeriod(ByVal rstrValue As String, ByVal rePeriod As eDateGroupingPeriod) As String
        Dim ldtmValue As DateTime
        If rstrValue Is Nothing OrElse Not DateTime.TryParseExact(rstrValue, {"yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss'Z'"},
                                                                  Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, ldtmValue) Then Return Nothing
        If rstrValue.Length > 10 Then ldtmValue = DateTime.SpecifyKind(ldtmValue, DateTimeKind.Utc).ToLocalTime
        Select Case rePeriod
            Case eDateGroupingPeriod.eDay
                Return ldtmValue.ToString("yyyy-MM-dd")
            Case eDateGroupingPeriod.eWeek
                Dim lintWeek As Integer = Globalization.CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(ldtmValue, Globalization.CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
                ' Early January days can belong to the last week of the year before, late December days to week 1.
                Dim lintYear As Integer = ldtmValue.Year
                If lintWeek >= 52 AndAlso ldtmValue.Month = 1 Then lintYear -= 1
                If lintWeek = 1 AndAlso ldtmValue.Month = 12 Then lintYear += 1
                Return lintYear & "-W" & lintWeek.ToString("00")
            Case eDateGroupingPeriod.eMonth
                Return ldtmValue.ToString("yyyy-MM")
            Case Else
                Return ldtmValue.ToString("yyyy")
        End Select
    End Function

#End Region

#Region " Admin forms "

    ''' <summary>
    ''' Sets up an admin form for its mode: the title ("Create New Bucket", "Update Bucket ..."), the
    ''' text lengths, the buttons (in display mode Close, update mode for an administrator, on a
    ''' system object only for the system user, and the XML view; otherwise Create or Update and
    ''' Cancel) and what may be typed (the ID only by an administrator adding or cloning).
    ''' rzObject may be Nothing only in eAdd mode.
    ''' </summary>
    Public Sub ShowAdminFormMode(ByVal rzForm As Form, ByVal reMode As eAdminFormMode, ByVal rstrWhat As String, ByVal rzObject As CimeraObject,
                                 ByVal rzObjID As TextBox, ByVal rzName As TextBox, ByVal rzDescription As TextBox,
                                 ByVal rzOK As Control, ByVal rzCancel As Control, ByVal rzUpdateMode As Control, ByVal rzXML As Control)
        rzObjID.MaxLength = CimeraObject.MaxObjectIdLength
        rzName.MaxLength = CacheObject.MaxNameLength
        rzDescription.MaxLength = CacheObject.MaxDescriptionLength

        Select Case reMode
            Case eAdminFormMode.eAdd
                rzForm.Text = "Create New " & rstrWhat
            Case eAdminFormMode.eClone
                rzForm.Text = "Clone " & rstrWhat & " " & rzObject.ToString
            Case eAdminFormMode.eDisplay
                rzForm.Text = "Display " & rstrWhat & " " & rzObject.ToString
            Case eAdminFormMode.eUpdate
                rzForm.Text = "Update " & rstrWhat & " " & rzObject.ToString
        End Select

        If reMode = eAdminFormMode.eDisplay Then
            rzOK.Visible = False
            rzCancel.Text = "&Close"
            rzName.ReadOnly = True
            rzDescription.ReadOnly = True
            rzUpdateMode.Visible = gzSession.User.IsAdministrator AndAlso
                                   (Not CimeraObject.IsCimeraSystemObjectId(rzObject.ObjectID) OrElse gzSession.User.IsSystemUser)
            rzXML.Visible = gzSession.User.IsAdministrator
        Else
            rzOK.Visible = True
            rzOK.Text = If(reMode = eAdminFormMode.eUpdate, "&Update", "Cre&ate")
            rzCancel.Text = "&Cancel"
            rzUpdateMode.Visible = False
        End If

        rzObjID.ReadOnly = Not ((reMode = eAdminFormMode.eAdd OrElse reMode = eAdminFormMode.eClone) AndAlso gzSession.User.IsAdministrator)
    End Sub

    ''' <summary>
    ''' The ID typed on an admin form: " sales " with "BKT:" becomes "BKT:SALES"; blank stays blank
    ''' and the server gives the ID.
    ''' </summary>
    Public Function AdminFormObjectID(ByVal rzObjID As TextBox, ByVal rstrPrefix As String) As String
        Dim lstrObjID As String = rzObjID.Text.Trim(" "c).ToUpper
        If lstrObjID = "" OrElse lstrObjID.StartsWith(rstrPrefix) Then Return lstrObjID
        Return rstrPrefix & lstrObjID
    End Function

    ''' <summary>
    ''' Clears the form's errors; a name the server would refuse is shown on rzName and gives False.
    ''' </summary>
    Public Function ValidateNameOnScreen(ByVal rzErrorProvider As ErrorProvider, ByVal rzName As Control, ByVal rstrName As String) As Boolean
        rzErrorProvider.Clear()
        Dim lstrMsg As String = CacheObject.ValidateName(rstrName)
        If lstrMsg <> "" Then rzErrorProvider.SetError(rzName, lstrMsg)
        Return lstrMsg = ""
    End Function

    ''' <summary>
    ''' Creates or updates the object on the server and reports it as ShowSaveResult does.
    ''' </summary>
    Public Function SaveCacheObject(ByVal rzObject As CacheObject, ByVal rblnUpdate As Boolean, ByVal rstrWhat As String) As Integer
        Dim lzError As New ErrorInfo
        Dim lintRC As Integer
        If rblnUpdate Then
            lintRC = gzSession.UpdateCacheObject(rzObject, Nothing, lzError)
        Else
            lintRC = gzSession.CreateCacheObject(rzObject, Nothing, lzError)
        End If
        Return ShowSaveResult(lintRC, lzError, "Process Modeller", rstrWhat, rzObject.Name, rblnUpdate, rzObject.ObjectID)
    End Function

    ''' <summary>
    ''' After a create or update: shows results 1 to 4 and gives 0 with the notice
    ''' "Bucket 'name' created" (or updated); shows and gives a result above 4.
    ''' </summary>
    Public Function ShowSaveResult(ByVal rintRC As Integer, ByVal rzError As ErrorInfo, ByVal rstrTitle As String, ByVal rstrWhat As String,
                                   ByVal rstrName As String, ByVal rblnUpdate As Boolean, ByVal rstrObjID As String) As Integer
        If rintRC > RC_OK Then Form_ErrorDisplay.Display(rzError)
        If rintRC > RC_WARNING Then Return rintRC
        gzMainForm.DisplayNotification(rstrTitle, rstrWhat & " '" & rstrName & If(rblnUpdate, "' updated", "' created"), rstrObjID)
        Return RC_OK
    End Function

    ''' <summary>
    ''' The OK button of an admin form: closes it once its changes are saved (0 to 4).
    ''' </summary>
    Public Sub SaveChangesAndClose(ByVal rzForm As Form, ByVal rzSaveChanges As Func(Of Integer))
        RunShowingError(Sub() If rzSaveChanges() <= RC_WARNING Then rzForm.Close())
    End Sub

    ''' <summary>
    ''' A button's work: an exception it throws is shown (CIM001) and the form stays as it is.
    ''' </summary>
    Public Sub RunShowingError(ByVal rzWork As System.Action)
        Try
            rzWork()
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

    ''' <summary>Closes a dialog with the result given.</summary>
    Public Sub CloseDialog(ByVal rzForm As Form, ByVal reResult As DialogResult)
        RunShowingError(Sub()
                            rzForm.DialogResult = reResult
                            rzForm.Close()
                        End Sub)
    End Sub

    ''' <summary>
    ''' True when the password and its confirmation are the same; otherwise the message is shown
    ''' and the confirmation cleared to be typed again.
    ''' </summary>
    Public Function IsPasswordConfirmed(ByVal rzPassword As TextBox, ByVal rzConfirmation As TextBox, ByVal rstrMessage As String, ByVal rstrTitle As String) As Boolean
        If rzPassword.Text = rzConfirmation.Text Then Return True
        MsgBox(rstrMessage, MsgBoxStyle.OkOnly, rstrTitle)
        rzConfirmation.Text = ""
        rzConfirmation.Focus()
        Return False
    End Function

    ''' <summary>
    ''' On closing an admin form: with nothing left to save it closes (OK); with unsaved changes it
    ''' asks first: Yes saves (a result above 4 keeps the form open), No closes without saving,
    ''' Cancel keeps the form open.
    ''' </summary>
    Public Sub AskSaveChangesOnClosing(ByVal rzForm As Form, ByVal rblnNothingToSave As Boolean, ByVal rzIsChanged As Func(Of Boolean),
                                       ByVal rzSaveChanges As Func(Of Integer), ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            If rblnNothingToSave Then
                rzForm.DialogResult = DialogResult.OK
                Return
            End If
            If Not rzIsChanged() Then Return

            rzForm.Activate()
            Select Case MsgBox("Do you want to save the changes before closing?", MsgBoxStyle.YesNoCancel, "Unsaved changes")
                Case MsgBoxResult.Yes
                    If rzSaveChanges() > RC_WARNING Then
                        e.Cancel = True
                    Else
                        rzForm.DialogResult = DialogResult.OK
                    End If
                Case MsgBoxResult.No
                    rzForm.DialogResult = DialogResult.Cancel
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        Catch zE As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(zE))
        End Try
    End Sub

#End Region

#Region " Users and jobs "

    Public Sub EnableUser(ByVal rstrUserObjID As String)
        Dim lzErr As New ErrorInfo
        If gzSession.EnableUser(rstrUserObjID, Nothing, lzErr) > RC_OK Then Form_ErrorDisplay.Display(lzErr)
    End Sub

    Public Sub DisableUser(ByVal rstrUserObjID As String)
        Dim lzErr As New ErrorInfo
        If gzSession.DisableUser(rstrUserObjID, Nothing, lzErr) > RC_OK Then Form_ErrorDisplay.Display(lzErr)
    End Sub

    Public Function SECURITY_Get_Profile(ByVal rstrProfileObjID As String, ByRef rzProfile As ResourceAccessProfile, ByRef rzErr As ErrorInfo) As Integer
        Return gzSession.GetSecurityProfile(rstrProfileObjID, rzProfile, rzErr)
    End Function

    Public Function SECURITY_Create_Profile(ByRef rzProfile As ResourceAccessProfile, ByVal rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Return gzSession.CreateSecurityProfile(rzProfile, rzReason, rzErr)
    End Function

    Public Function SECURITY_Update_Profile(ByRef rzProfile As ResourceAccessProfile, ByVal rzReason As ReasonInfo, ByRef rzErr As ErrorInfo) As Integer
        Return gzSession.UpdateSecurityProfile(rzProfile, rzReason, rzErr)
    End Function

    Public Sub EnableJob(ByVal rstrJobObjID As String)
        SetJobStatus(rstrJobObjID, ScheduledJob.JobStatus.Enabled)
    End Sub

    Public Sub DisableJob(ByVal rstrJobObjID As String)
        SetJobStatus(rstrJobObjID, ScheduledJob.JobStatus.Disabled)
    End Sub

    Private Sub SetJobStatus(ByVal rstrJobObjID As String, ByVal reStatus As ScheduledJob.JobStatus)
        Dim lzErr As New ErrorInfo
        Dim lzJob As ScheduledJob = Nothing
        Dim lintRC As Integer = gzSession.GetScheduledJob(rstrJobObjID, lzJob, lzErr)
        If lintRC <= RC_WARNING AndAlso lzJob.Status <> reStatus Then
            lzJob.Status = reStatus
            lintRC = gzSession.UpdateScheduledJob(lzJob, Nothing, lzErr)
        End If
        If lzErr.RC > RC_OK Then Form_ErrorDisplay.Display(lzErr)
    End Sub

#End Region

End Module
