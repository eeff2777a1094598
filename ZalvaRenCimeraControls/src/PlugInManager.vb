' Keeps a local plug-in folder for each database in step with the server's plug-in file list, and
' then loads plug-ins from that folder. LoadPlugIns first reconciles the folder with the server.
' It then loads each top-level DLL, creates an instance of every concrete CimeraPlugIn subclass it
' finds, sorts them by description into PlugIns, and collects the template files. The CallPlugIn
' and CallPluginPre/Post methods run those instances, show any exception in the error form and
' turn it into a status code. LoadPlugIns must run first: until it does, PlugIns is empty and
' Templates is Nothing.
Imports System.IO
Imports ZalvaRen.Cimera.Common


Public Class PlugInManager

    '------------------------------------------------------------------------------------------------------------------------
    Private mzPlugIns As New PlugInList
    Private mzTemplates As TemplateList
    Private mstrPath As String

    '------------------------------------------------------------------------------------------------------------------------
    Public Sub New()
        ' The path is fixed when the object is built, so gzSession.CimeraDb must already be set. A
        ' later change of database is not picked up.
        mstrPath = GetPluginsDirectoryName()
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    Public Shared Function GetPluginsDirectoryName() As String
        ' Each database ID gets its own folder, e.g.
        ' LocalApplicationData\ZalvaRen\Cimera\Client\<DBID>\PlugIns, so plug-in sets from
        ' different databases never mix.
        Return Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ZalvaRen", "Cimera", "Client", gzSession.CimeraDb.DBID, "PlugIns")
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Function LoadPlugIns(ByRef rzErr As ZalvaRen.Cimera.Common.ErrorInfo) As Integer

        Try
            'Check for existing plug-in folder
            If Not Directory.Exists(mstrPath) Then Directory.CreateDirectory(mstrPath)

            'Clear the plug-ins
            mzPlugIns = New PlugInList
            Dim zPlugIns As New PlugInList
            Dim intResult As Integer
            mzTemplates = New TemplateList

            ' Reconciling comes before loading so that only the server's current DLLs are loaded.
            ' A result above 4 counts as failure: CIG043 is added and the reconcile code is passed
            ' back.
            intResult = ReconcilePlugInsWithServer(rzErr)
            If intResult > 4 Then
                rzErr.AddError(CimeraGUIError.CIG043())
                Return intResult
            End If

            With New DirectoryInfo(mstrPath)
                ' Only the top level of the folder is scanned. DLLs that reconcile downloads into
                ' subfolders are not loaded as plug-ins here.
                For Each zFI As FileInfo In .GetFiles("*.dll")
                    'Lets add the commands/add-ins
                    Dim strName As String = ""
                    Try
                        ' A failure in any one file ends the whole load with an error. Plug-ins
                        ' found in earlier files are then not published.
                        Dim zModules = Reflection.Assembly.LoadFrom(zFI.FullName).GetModules
                        For Each zModule In zModules
                            ' GetTypes throws ReflectionTypeLoadException when some types in the
                            ' module cannot be loaded. That case is reported separately as CIG002.
                            Dim zClasses() As Type = zModule.GetTypes
                            For Each zClass As Type In zClasses
                                strName = zClass.Name
                                ' IsSubclassOf is false for CimeraPlugIn itself and true for
                                ' indirect subclasses. Abstract classes are skipped because they
                                ' cannot be created.
                                If zClass.IsSubclassOf(GetType(CimeraPlugIn)) AndAlso _
                                                Not zClass.IsAbstract Then
                                    ' CreateInstance calls a public constructor with no arguments.
                                    ' A plug-in class without one throws here, which is reported
                                    ' as CIG068 along with the class name.
                                    Dim zPlugIn = zClass.InvokeMember("New", Reflection.BindingFlags.Instance Or _
                                                                      Reflection.BindingFlags.Public Or _
                                                                      Reflection.BindingFlags.CreateInstance, _
                                                                      Nothing, zClass, Nothing)
                                    zPlugIns.Add(zPlugIn)
                                End If
                            Next
                        Next
                    Catch rzRTLE As Reflection.ReflectionTypeLoadException
                        Return rzErr.AddError(CimeraGUIError.CIG002(zFI.FullName, rzRTLE))
                    Catch rzEx As Exception
                        Return rzErr.AddError(CimeraGUIError.CIG068(zFI.FullName, strName, rzEx))
                    End Try
                Next

                'Alphabetize the plug-ins
                Dim zSortedList As New KeyedCollection
                For Each zPlugIn As CimeraPlugIn In zPlugIns
                    ' Appending a new GUID keeps keys unique when descriptions repeat. Two
                    ' plug-ins both described as "Export" still get distinct keys, and their order
                    ' relative to each other depends on the random GUIDs.
                    zSortedList.Add(zPlugIn, zPlugIn.GetDescription & Guid.NewGuid.ToString)
                Next
                zSortedList.SortByKey(KeyedCollectionBase.ge_CollectionKeyType.Key, False)
                For Each zPlugIn In zSortedList
                    mzPlugIns.Add(DirectCast(zPlugIn, CimeraPlugIn))
                Next


                ' Any top-level file whose name starts with "TEMPLATE#" becomes a template,
                ' whatever its extension.
                For Each zFI As FileInfo In .GetFiles("TEMPLATE#*")
                    mzTemplates.Add(New CimeraTemplate(zFI))
                Next
            End With

            Return 0
        Catch rzEx As Exception
            ' Any other exception, including one thrown while reconciling, is reported as CIM001.
            Return rzErr.AddError(CimeraError.CIM001(rzEx))
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Private Function ReconcilePlugInsWithServer(ByRef rzErr As ZalvaRen.Cimera.Common.ErrorInfo) As Integer
        Dim intResult As Integer

        'Get the list of plug-ins from the server.  
        Dim zServerPlugInList As SerializableFileInfoCollection = Nothing
        ' A result above 4 from the server list call stops the reconcile, and the local folder is
        ' left unchanged.
        intResult = gzSession.GetPlugInFileList(zServerPlugInList, rzErr)
        If intResult > 4 Then Return intResult

        'Go through the local list, compare the files
        Dim zCompare As SerializableFileInfoCollection = Nothing
        Try
            ' Snapshot of the local files taken before any download. The clean-up loop below
            ' therefore judges files by their state before this sync.
            zCompare = New SerializableFileInfoCollection(mstrPath)
        Catch rzEx As DirectoryNotFoundException
            Return rzErr.AddError(CimeraGUIError.CIG270(mstrPath))
        End Try

        'Go through the local list comparing it to what the server has.
        For Each zServerPlugIn As SerializableFileInfo In zServerPlugInList
            ' A file is refreshed when it is missing or its date differs in either direction. With
            ' a server date of 10:05 and a local date of 10:00, the local file is deleted and
            ' downloaded again. OrElse makes sure the indexer is only used when the entry exists.
            If Not zCompare.Exists(zServerPlugIn.RelativeFilePath) OrElse _
                    zCompare(zServerPlugIn.RelativeFilePath).LastUpdate.ToDateAndTime <> zServerPlugIn.LastUpdate.ToDateAndTime Then
                'File is missing or has a different date.  Delete it if it exists on the client.
                '(Don't want to have both an older and newer version of the same DLL in that folder, could cause
                'an ambiguous reference problem when trying to get the plug-in name for a command in (for example)
                'PlugInManager.LoadPlugIns.
                'Remove file on client if it exists.  (It should not, but if it does exist, then the date corresponds to
                'the last version for this client.)
                'Then download the new version.

                'Delete existing file.
                Dim strClientFullPath As String = Path.Combine(mstrPath, zServerPlugIn.RelativeFilePath)
                ' Server entries whose path resolves outside the plug-in folder, such as one
                ' starting with "..\", are neither deleted nor downloaded.
                If Not IsInPlugInsFolder(strClientFullPath) Then Continue For
                If File.Exists(strClientFullPath) Then
                    ' Clears attributes such as read-only, which would otherwise make File.Delete
                    ' fail.
                    File.SetAttributes(strClientFullPath, FileAttributes.Normal)
                    Try
                        File.Delete(strClientFullPath)
                    Catch rzEx As Exception
                        Return rzErr.AddError(CimeraGUIError.CIG042(zServerPlugIn.RelativeFilePath, strClientFullPath, rzEx))
                    End Try
                End If

                'Create the client path to be used for downloading the plug-in file.
                Dim strClientDirPath As String = Path.GetDirectoryName(strClientFullPath)
                ' Relative paths can contain subfolders, so the target directory is created before
                ' the download.
                If Not Directory.Exists(strClientDirPath) Then Directory.CreateDirectory(strClientDirPath)

                'Download the file from the server to the client.
                intResult = gzSession.DownloadFile(zServerPlugIn.RelativeFilePath, Path.Combine(gzSession.CimeraDb.GetPluginsMasterDir, zServerPlugIn.RelativeFilePath), strClientFullPath, rzErr)
                If intResult > 4 Then Return intResult
            End If
        Next

        'Delete any client-side file (from zCompare) that is now (after download from server of more current version) no longer on server.
        For Each zLocalPlugIn As SerializableFileInfo In zCompare
            ' Removes local files that the server no longer lists. Files that matched the server,
            ' or were just re-downloaded, are on the server list and are kept.
            If Not zServerPlugInList.Exists(zLocalPlugIn.RelativeFilePath) Then
                'No longer on server.  Delete it.
                Dim strClientFullPath As String = Path.Combine(mstrPath, zLocalPlugIn.RelativeFilePath)
                File.SetAttributes(strClientFullPath, FileAttributes.Normal)
                ' Only IOException is turned into CIG042 here. Other exceptions pass up to the
                ' outer handler in LoadPlugIns.
                Try
                    File.Delete(strClientFullPath)
                Catch rzEx As IOException
                    Return rzErr.AddError(CimeraGUIError.CIG042(zLocalPlugIn.RelativeFilePath, strClientFullPath, rzEx))
                End Try
            End If
        Next

        Return 0
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Private Function IsInPlugInsFolder(ByVal rstrFullPath As String) As Boolean
        ' The trailing separator stops a sibling folder from matching by prefix. With a base of
        ' ...\PlugIns\, the path ...\PlugInsOld\a.dll is rejected. GetFullPath resolves ".."
        ' segments before the comparison, and the comparison ignores case.
        Dim strBase As String = Path.GetFullPath(mstrPath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(rstrFullPath).StartsWith(strBase, StringComparison.OrdinalIgnoreCase)
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public ReadOnly Property PlugIns() As PlugInList
        Get
            Return mzPlugIns
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    Public ReadOnly Property Templates() As TemplateList
        Get
            ' Nothing until LoadPlugIns has run.
            Return mzTemplates
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    Public ReadOnly Property PlugInsPath() As String
        Get
            Return mstrPath
        End Get
    End Property

    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPlugIn(ByVal rzPlugIn As CimeraPlugInObjectAction, _
                               ByVal rzCimeraObject As CimeraObject) As Integer
        Dim intResult As Integer

        Try
            ' Wraps the single object in a collection so that the same Execute path is used as for
            ' a multi-item selection.
            Dim zItems As New CimeraObjects
            zItems.Add(rzCimeraObject)
            intResult = CallPlugIn(rzPlugIn, zItems)
        Catch rzEx As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG001(rzPlugIn, rzEx))
            ' 20 is the failure code returned whenever a plug-in call throws.
            intResult = 20
        End Try

        Return intResult
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPlugIn(ByVal rzPlugIn As CimeraPlugInObjectAction, _
                               ByVal rzCimeraObjects As CimeraObjects) As Integer

        Try
            ' The plug-in's own return value is passed through unchanged.
            Return rzPlugIn.Execute(rzCimeraObjects)
        Catch rzEx As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG001(rzPlugIn, rzEx))
            Return 20
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPlugIn(ByVal rzPlugIn As CimeraPlugInCustomAction, _
                               ByVal rzCimeraObject As CimeraObject) As Integer
        Try
            Return rzPlugIn.Execute(rzCimeraObject)
        Catch rzEx As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG001(rzPlugIn, rzEx))
            Return 20
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPlugIn(ByVal rzPlugIn As CimeraPlugInStandard) As Integer
        Try
            Return rzPlugIn.Execute()
        Catch rzEx As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG001(rzPlugIn, rzEx))
            Return 20
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPlugIn(ByVal rzPlugIn As CimeraPlugInValidLinkAddItemsListAllowed, _
                               ByVal rzCIObject As CIObject, _
                               ByVal rzTargetItemsValidTypeCriteria As ValidTypeCriteria, _
                               ByRef rzPotentialTargetItems_CIObjects As LiveObjects) As CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus

        Try
            Return rzPlugIn.Execute(rzCIObject, rzTargetItemsValidTypeCriteria, rzPotentialTargetItems_CIObjects)
        Catch rzEx As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG001(rzPlugIn, rzEx))
            ' When the plug-in throws, the caller is told to fall back to the simple query rather
            ' than rely on a partial list.
            Return CimeraPlugInValidLinkAddItemsListAllowed.PluginReturnStatus.NotComplete_UseSimpleQuery
        End Try
    End Function


    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPluginPreCreate(ByVal rzItemToCreate As ZalvaRen.Cimera.Common.CIObject, _
                                        ByVal rzReason As ReasonInfo) As Integer

        'Loop through plug-ins to find any IPlugInPreCreate plugins
        For Each zPlugIn As CimeraPlugIn In PlugIns
            ' Pre-create plug-ins run in PlugIns order, which is sorted by description. The first
            ' result of 8 or more vetoes the create and is returned at once, so the plug-ins after
            ' it do not run. Results below 8 are ignored.
            If TypeOf zPlugIn Is CimeraPlugInPreCreate Then
                Dim intResult As Integer
                Try
                    intResult = DirectCast(zPlugIn, CimeraPlugInPreCreate).Execute(rzItemToCreate, rzReason)
                Catch rzEx As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG001(zPlugIn, rzEx))
                    ' An exception vetoes the create with code 20.
                    Return 20
                End Try

                If intResult >= 8 Then Return intResult
            End If
        Next

        ' 0 is returned when no plug-in vetoed, including when none of this type is loaded.
        Return 0
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Sub CallPluginPostCreate(ByVal rzCreatedItem As CIObject)
        'Loop through plug-ins to find any IPlugInPostCreate plugins
        For Each zPlugIn As CimeraPlugIn In PlugIns
            If TypeOf zPlugIn Is CimeraPlugInPostCreate Then
                Try
                    ' Post hooks return nothing. An exception is shown, and the remaining
                    ' post-create plug-ins are skipped.
                    DirectCast(zPlugIn, CimeraPlugInPostCreate).Execute(rzCreatedItem)
                Catch rzEx As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG001(zPlugIn, rzEx))
                    Exit Sub
                End Try
            End If
        Next
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPluginPreUpdate(ByVal rzItemToUpdate As ZalvaRen.Cimera.Common.CIObject, _
                                        ByVal rzReason As ReasonInfo) As Integer
        'Loop through plug-ins to find any IPlugInPreUpdate plugins
        For Each zPlugIn As CimeraPlugIn In PlugIns
            ' Works like the pre-create hook: the first result of 8 or more is returned and stops
            ' the loop, and an exception returns 20.
            If TypeOf zPlugIn Is CimeraPlugInPreUpdate Then
                Dim intResult As Integer

                Try
                    intResult = DirectCast(zPlugIn, CimeraPlugInPreUpdate).Execute(rzItemToUpdate, rzReason)
                Catch rzEx As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG001(zPlugIn, rzEx))
                    Return 20
                End Try

                If intResult >= 8 Then Return intResult
            End If
        Next

        Return 0
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Sub CallPluginPostUpdate(ByVal rzUpdatedItem As CIObject)
        'Loop through plug-ins to find any IPlugInPostUpdate plugins
        For Each zPlugIn As CimeraPlugIn In PlugIns
            If TypeOf zPlugIn Is CimeraPlugInPostUpdate Then
                Try
                    ' An exception is shown, and the remaining post-update plug-ins are skipped.
                    DirectCast(zPlugIn, CimeraPlugInPostUpdate).Execute(rzUpdatedItem)
                Catch rzEx As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG001(zPlugIn, rzEx))
                    Exit Sub
                End Try
            End If
        Next
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    Public Function CallPluginPreDelete(ByVal rstrItemID As String, _
                                        ByVal rzReason As ReasonInfo) As Integer

        'Loop through plug-ins to find any IPlugInPreDelete plugins
        For Each zPlugIn As CimeraPlugIn In PlugIns
            ' The first result of 8 or more stops the loop and is returned. An exception here
            ' returns 8, not the 20 used by the other pre hooks, which is still enough to veto.
            If TypeOf zPlugIn Is CimeraPlugInPreDelete Then
                Dim intResult As Integer

                Try
                    intResult = DirectCast(zPlugIn, CimeraPlugInPreDelete).Execute(rstrItemID, rzReason)
                Catch rzEx As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG001(zPlugIn, rzEx))
                    Return 8
                End Try

                If intResult >= 8 Then Return intResult
            End If
        Next

        Return 0
    End Function

    '------------------------------------------------------------------------------------------------------------------------
    Public Sub CallPluginPostDelete(ByVal rstrItemID As String)
        'Loop through plug-ins to find any IPlugInPostDelete plugins
        For Each zPlugIn As CimeraPlugIn In PlugIns
            If TypeOf zPlugIn Is CimeraPlugInPostDelete Then
                Try
                    ' An exception is shown, and the remaining post-delete plug-ins are skipped.
                    DirectCast(zPlugIn, CimeraPlugInPostDelete).Execute(rstrItemID)
                Catch rzEx As Exception
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG001(zPlugIn, rzEx))
                    Exit Sub
                End Try
            End If
        Next
    End Sub

End Class
