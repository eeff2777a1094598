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
    ''' </summary>
    Private Sub RefreshItemsOfType(ByVal rzRequest As ServerRequest_UpdateObjectSpecForItemsOfItemType, ByVal rzErr As ErrorInfo)
        If Not CheckAdministrator("refresh the items of a type", rzRequest.ItemTypeObjId, rzErr) Then Return
        For Each lzCI As CIObject In ServerStore.GetItems(mzManager, New KeyList(rzRequest.ItemTypeObjId))
            If If(TypeOf lzCI Is CIVersion, rzRequest.UpdateCIV, rzRequest.UpdateCIorStem) Then
                SetObjectSpec(lzCI)
                ServerStore.SaveItem(mzManager, lzCI)
                mzObjectBucket.AddIfNotPresent(lzCI)
            End If
        Next
    End Sub

    ''' <summary>
    ''' With the Links check: links whose items no longer exist, and items holding more links of
    ''' a valid link than the valid link allows at their end. Only the given valid links and
    ''' items are looked at when some are given.
    ''' </summary>
    Private Sub CheckItemIntegrity(ByVal rzRequest As ServerRequest_CheckItemIntegrity)
        rzRequest.Errors = New ItemIntegrityErrorsCollection
        If (rzRequest.CheckRequired And ItemIntegrityCheckFlags.Links) = 0 Then Return
        Dim lzCounts As New Dictionary(Of String, Integer)
        For Each lzLink As CILink In ServerStore.GetLinks(mzManager, Nothing)
            If rzRequest.ValidLinkKeys.Count = 0 OrElse rzRequest.ValidLinkKeys.Contains(lzLink.ValidLinkKey) Then
                Dim lzEnds() As String = {lzLink.SourceObjectID, lzLink.TargetObjectID}
                For lintEnd As Integer = 0 To 1
                    If rzRequest.ItemIds.Count = 0 OrElse rzRequest.ItemIds.Contains(lzEnds(lintEnd)) Then
                        If ServerStore.GetItem(mzManager, lzEnds(lintEnd)) Is Nothing Then
                            rzRequest.Errors.AddError(lzLink.ObjectID, lzLink.ValidLinkKey, "The link leads to " & lzEnds(lintEnd) & ", which does not exist")
                        End If
                        Dim lstrKey As String = lzEnds(lintEnd) & "|" & lzLink.ValidLinkObjectID & "|" & lintEnd
                        lzCounts(lstrKey) = If(lzCounts.ContainsKey(lstrKey), lzCounts(lstrKey), 0) + 1
                    End If
                Next
            End If
        Next
        For Each lzCount As KeyValuePair(Of String, Integer) In lzCounts
            Dim lstrParts() As String = lzCount.Key.Split("|"c)
            Dim lzValidLink As ValidLink = TryCast(ServerStore.GetCacheObject(mzManager, lstrParts(1)), ValidLink)
            If lzValidLink IsNot Nothing Then
                Dim lintMax As Integer = If(lstrParts(2) = "0", lzValidLink.Part1, lzValidLink.Part2).MaxLinks
                If lintMax > 0 AndAlso lzCount.Value > lintMax Then
                    rzRequest.Errors.AddError(lstrParts(0), ObjectNameOf(lstrParts(0)), "The item has " & lzCount.Value & " links of " & lzValidLink.Name & "; at most " & lintMax & " are allowed")
                End If
            End If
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
