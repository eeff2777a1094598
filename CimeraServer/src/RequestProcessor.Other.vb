Imports System.IO
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Number sequences, object-spec refresh, integrity checks, item library members and plug-in
''' files.
''' </summary>
Partial Public Class RequestProcessor

    Private Function ProcessOtherRequest(ByVal rzRequest As ServerRequest, ByVal rzErr As ErrorInfo) As Boolean
        Select Case True
            Case TypeOf rzRequest Is ServerRequest_GetNextAvailableNumber
                Dim lzRequest As ServerRequest_GetNextAvailableNumber = CType(rzRequest, ServerRequest_GetNextAvailableNumber)
                lzRequest.NextAvailableNumber = mzManager.NextNumber("NUM:" & lzRequest.KeyName)
            Case TypeOf rzRequest Is ServerRequest_UpdateObjectSpecForItemsOfItemType
                RefreshItemsOfType(CType(rzRequest, ServerRequest_UpdateObjectSpecForItemsOfItemType), rzErr)
            Case TypeOf rzRequest Is ServerRequest_CheckItemIntegrity
                CheckItemIntegrity(CType(rzRequest, ServerRequest_CheckItemIntegrity))
            Case TypeOf rzRequest Is ServerRequest_GetItemLibraryMember
                Dim lzRequest As ServerRequest_GetItemLibraryMember = CType(rzRequest, ServerRequest_GetItemLibraryMember)
                Dim lstrPath As String = FindFile(mzManager.ItemLibraryDir, lzRequest.MemberID)
                If lstrPath Is Nothing Then rzErr.AddError(CimeraServerError.CIS090(lzRequest.MemberID)) Else lzRequest.ItemLibraryMember = New ReadOnlyRemoteFile(lstrPath)
            Case TypeOf rzRequest Is ServerRequest_GetNewItemLibraryMember
                Dim lzRequest As ServerRequest_GetNewItemLibraryMember = CType(rzRequest, ServerRequest_GetNewItemLibraryMember)
                lzRequest.ILMID = Guid.NewGuid.ToString & " " & Path.GetFileName(lzRequest.Filename)
                lzRequest.NewItemLibraryMember = New NewRemoteFileWriter(Path.Combine(mzManager.ItemLibraryDir, lzRequest.ILMID))
            Case TypeOf rzRequest Is ServerRequest_GetPlugInFile
                Dim lzRequest As ServerRequest_GetPlugInFile = CType(rzRequest, ServerRequest_GetPlugInFile)
                Dim lstrPath As String = FindFile(mzManager.PlugInsDir, lzRequest.RelativeFilePath)
                If lstrPath Is Nothing Then rzErr.AddError(CimeraServerError.CIS090(lzRequest.RelativeFilePath)) Else lzRequest.PlugInFile = New ReadOnlyRemoteFile(lstrPath)
            Case TypeOf rzRequest Is ServerRequest_GetPlugInFileList
                CType(rzRequest, ServerRequest_GetPlugInFileList).PlugInFiles = PlugInFiles()
            Case TypeOf rzRequest Is ServerRequest_BandWidthTest
                CType(rzRequest, ServerRequest_BandWidthTest).BuildReturnString()
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Gives each item of the type (stems and non-versionable items, versions, or both) the
    ''' object spec of the type's current format, and returns them so that the client's cache
    ''' follows. Items are taken in ID order, so stems (CIS:) come before their versions (CIV:).
    ''' The items of the types inheriting from it are refreshed too, as they may take its format.
    ''' </summary>
    Private Sub RefreshItemsOfType(ByVal rzRequest As ServerRequest_UpdateObjectSpecForItemsOfItemType, ByVal rzErr As ErrorInfo)
        If Not CheckAdministrator("refresh the items of a type", rzRequest.ItemTypeObjId, rzErr) Then Return
        ItemTypeOf("") ' loads mzItemTypes
        For Each lzCI As CIObject In ServerStore.GetItems(mzManager, mzItemTypes.GetDescendents(rzRequest.ItemTypeObjId))
            ' A version's spec begins with its stem's, so versions are re-formed with the stems too.
            If If(TypeOf lzCI Is CIVersion, rzRequest.UpdateCIV OrElse rzRequest.UpdateCIorStem, rzRequest.UpdateCIorStem) Then
                SetObjectSpec(lzCI)
                ServerStore.SaveItem(mzManager, lzCI)
                mzObjectBucket.AddIfNotPresent(lzCI)
            End If
        Next
    End Sub

    ''' <summary>
    ''' With the Links check: links whose items no longer exist, and items that a valid link's end
    ''' covers holding fewer or more links of it than that end allows. Valid link keys (VLK:n:F the
    ''' Part1 end, VLK:n:R the Part2 end, VLK:n:N both), item type keys (TYP:x its items, TYP:x:V
    ''' its versions) and item IDs narrow what is looked at when some are given.
    ''' </summary>
    Private Sub CheckItemIntegrity(ByVal rzRequest As ServerRequest_CheckItemIntegrity)
        rzRequest.Errors = New ItemIntegrityErrorsCollection
        If (rzRequest.CheckRequired And ItemIntegrityCheckFlags.Links) = 0 Then Return
        Dim lzEnds As New Dictionary(Of String, String)
        For Each lstrKey As String In rzRequest.ValidLinkKeys
            Dim lintAt As Integer = lstrKey.LastIndexOf(":"c)
            Dim lstrEnd As String = If(lintAt > 3, lstrKey.Substring(lintAt + 1).ToUpper, "N")
            Dim lstrID As String = If(lintAt > 3, lstrKey.Substring(0, lintAt), lstrKey)
            lzEnds(lstrID) = If(lzEnds.ContainsKey(lstrID), lzEnds(lstrID), "") & If(lstrEnd = "F", "0", If(lstrEnd = "R" OrElse lstrEnd = "B", "1", "01"))
        Next
        Dim lzCounts As New Dictionary(Of String, Integer)
        For Each lzLink As CILink In ServerStore.GetLinks(mzManager, Nothing)
            If rzRequest.ValidLinkKeys.Count = 0 OrElse lzEnds.ContainsKey(lzLink.ValidLinkObjectID) Then
                ' The source stands at Part1 of a link made forward, at Part2 of one made backward.
                Dim lstrItems() As String = If(lzLink.Direction = ValidLink.Direction.Forward, {lzLink.SourceObjectID, lzLink.TargetObjectID}, {lzLink.TargetObjectID, lzLink.SourceObjectID})
                For lintEnd As Integer = 0 To 1
                    If ServerStore.GetItem(mzManager, lstrItems(lintEnd)) Is Nothing Then
                        rzRequest.Errors.AddError(lzLink.ObjectID, lzLink.ValidLinkKey, "The link leads to " & lstrItems(lintEnd) & ", which does not exist")
                    End If
                    Dim lstrKey As String = lstrItems(lintEnd) & "|" & lzLink.ValidLinkObjectID & "|" & lintEnd
                    lzCounts(lstrKey) = If(lzCounts.ContainsKey(lstrKey), lzCounts(lstrKey), 0) + 1
                Next
            End If
        Next
        ItemTypeOf("") ' loads mzItemTypes, which MatchesItem reads
        Dim lzItems As List(Of CIObject) = ServerStore.GetItems(mzManager, Nothing)
        For Each lzValidLink As ValidLink In ServerStore.GetCacheObjectsOfClass(Of ValidLink)(mzManager)
            If rzRequest.ValidLinkKeys.Count > 0 AndAlso Not lzEnds.ContainsKey(lzValidLink.ObjectID) Then Continue For
            For lintEnd As Integer = 0 To 1
                If rzRequest.ValidLinkKeys.Count > 0 AndAlso Not lzEnds(lzValidLink.ObjectID).Contains(CStr(lintEnd)) Then Continue For
                Dim lzPart As ValidLinkPart = If(lintEnd = 0, lzValidLink.Part1, lzValidLink.Part2)
                For Each lzCI As CIObject In lzItems
                    If rzRequest.ItemIds.Count > 0 AndAlso Not rzRequest.ItemIds.Contains(lzCI.ObjectID) Then Continue For
                    If rzRequest.ItemTypeKeys.Count > 0 AndAlso Not rzRequest.ItemTypeKeys.Contains(lzCI.CIType & If(TypeOf lzCI Is CIVersion, ":V", "")) Then Continue For
                    If Not lzPart.MatchesItem(lzCI.CIType, lzCI.ObjType, lzCI.CIStatus, mzItemTypes) Then Continue For
                    Dim lstrKey As String = lzCI.ObjectID & "|" & lzValidLink.ObjectID & "|" & lintEnd
                    Dim lstrError As String = lzPart.ValidateLinkCount(If(lzCounts.ContainsKey(lstrKey), lzCounts(lstrKey), 0))
                    If lstrError <> "" Then rzRequest.Errors.AddError(lzCI.ObjectID, lzCI.ToString, lzValidLink.Name & ": " & lstrError)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' A file of the folder, named relative to it, found without regard to case; Nothing when
    ''' there is none or the name leads outside the folder.
    ''' </summary>
    Private Shared Function FindFile(ByVal rstrFolder As String, ByVal rstrName As String) As String
        If String.IsNullOrEmpty(rstrFolder) OrElse String.IsNullOrEmpty(rstrName) OrElse Not Directory.Exists(rstrFolder) Then Return Nothing
        Dim lstrRoot As String = Path.GetFullPath(rstrFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim lstrWanted As String = Path.GetFullPath(Path.Combine(rstrFolder, rstrName.Replace("\"c, Path.DirectorySeparatorChar)))
        If Not lstrWanted.StartsWith(lstrRoot, StringComparison.Ordinal) Then Return Nothing
        For Each lstrFile As String In Directory.GetFiles(rstrFolder, "*", SearchOption.AllDirectories)
            If String.Equals(Path.GetFullPath(lstrFile), lstrWanted, StringComparison.OrdinalIgnoreCase) Then Return lstrFile
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The files of the database's plug-ins folder, with their paths relative to it.
    ''' </summary>
    Private Function PlugInFiles() As SerializableFileInfoCollection
        If Not Directory.Exists(mzManager.PlugInsDir) Then Return New SerializableFileInfoCollection
        Return New SerializableFileInfoCollection(mzManager.PlugInsDir)
    End Function

End Class
