''' <summary>
''' The names CQL uses, looked up in the cache: item types by name or ID, fields by ID, unique
''' field name or form label, links by form label, valid link name, link text or VLK key.
''' </summary>
Partial Public Class CQLParser

    Private Function FindItemType(ByVal rstrName As String) As ItemType
        If mzCache.CITypes.Exists(rstrName) Then Return mzCache.CITypes(rstrName)
        For Each lzType As ItemType In mzCache.CITypes
            If String.Equals(lzType.Name, rstrName, StringComparison.OrdinalIgnoreCase) Then Return lzType
        Next
        Return Nothing
    End Function

    Private Function GetTypeAndDescendantIDs(ByVal rzItemType As ItemType) As KeyList
        Dim lzIDs As New KeyList
        lzIDs.Add(rzItemType.ObjectID)
        For Each lstrID As String In mzCache.CITypes.GetDescendentsExclusive(rzItemType.ObjectID)
            lzIDs.AddIfNotPresent(lstrID)
        Next
        Return lzIDs
    End Function

    ''' <summary>
    ''' The field's ID. A label shared by two fields is refused: the unique field name must be used.
    ''' </summary>
    Private Function FindFieldID(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean, ByVal rstrName As String) As String
        Dim lzFields As FieldDefCollection = If(rblnVersion, rzItemType.CIVFields, rzItemType.CIFields)
        For Each lzField As FieldDef In lzFields
            If String.Equals(lzField.ID, rstrName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(lzField.Name, rstrName, StringComparison.OrdinalIgnoreCase) Then Return lzField.ID
        Next
        ' The unique field name: the ID after "FLD:", its format character and a system field's "$" (CIName).
        For Each lzField As FieldDef In lzFields
            If lzField.ID.Length > 5 AndAlso String.Equals(lzField.ID.Substring(If(FieldDef.IsSystemField(lzField.ID), 6, 5)), rstrName, StringComparison.OrdinalIgnoreCase) Then Return lzField.ID
        Next
        Dim lzMatches As New KeyList
        For Each lzItem As FormDisplayItem In If(rblnVersion, rzItemType.CIVDisplayItems, rzItemType.CIDisplayItems)
            If lzItem.ObjectID.StartsWith("FLD:", StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(lzItem.LabelText, rstrName, StringComparison.OrdinalIgnoreCase) Then lzMatches.AddIfNotPresent(lzItem.ObjectID)
        Next
        If lzMatches.Count = 1 Then Return lzMatches(0)
        If lzMatches.Count > 1 Then Throw Fail("The label '" & rstrName & "' belongs to more than one field of '" & rzItemType.Name & "': use the unique field name")
        Throw Fail("Unknown field '" & rstrName & "' for item type '" & rzItemType.Name & If(rblnVersion, " VERSION", "") & "'")
    End Function

    ''' <summary>
    ''' The valid link key (VLK:n:F or VLK:n:B) a link name stands for, from the item's side;
    ''' Nothing when no link of the item type has the name.
    ''' </summary>
    Private Function FindValidLinkKey(ByVal rzItemType As ItemType, ByVal rblnVersion As Boolean, ByVal rstrName As String) As String
        If rstrName.StartsWith("VLK:", StringComparison.OrdinalIgnoreCase) Then
            Dim lzParts As String() = rstrName.Split(":"c)
            If lzParts.Length <> 3 OrElse Not mzCache.ValidLinks.Exists(lzParts(0) & ":" & lzParts(1)) Then Return Nothing
            Select Case lzParts(2).ToUpperInvariant
                Case "F" : Return ValidLink.BuildKeyFromIDandDirection(lzParts(0).ToUpperInvariant & ":" & lzParts(1), ValidLink.Direction.Forward)
                Case "R", "B" : Return ValidLink.BuildKeyFromIDandDirection(lzParts(0).ToUpperInvariant & ":" & lzParts(1), ValidLink.Direction.Backward)
            End Select
            Return Nothing
        End If
        For Each lzItem As FormDisplayItem In If(rblnVersion, rzItemType.CIVDisplayItems, rzItemType.CIDisplayItems)
            If lzItem.ObjectID.StartsWith("VLK:", StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(lzItem.LabelText, rstrName, StringComparison.OrdinalIgnoreCase) Then Return lzItem.ObjectID
        Next
        Dim lzOwnTypes As KeyList = mzCache.CITypes.GetAncestors(rzItemType.ObjectID)
        lzOwnTypes.AddIfNotPresent(rzItemType.ObjectID)
        Dim leSide As ge_BasicObjectType = If(rblnVersion, ge_BasicObjectType.CIVersion, ge_BasicObjectType.CIObject)
        For Each lzValidLink As ValidLink In mzCache.ValidLinks
            Dim lzLink As Link = mzCache.Links(lzValidLink.LinkObjectID)
            If lzValidLink.GetAllTypeIDsPart1(leSide).Intersect(lzOwnTypes, StringComparer.OrdinalIgnoreCase).Any AndAlso
               (String.Equals(lzValidLink.Name, rstrName, StringComparison.OrdinalIgnoreCase) OrElse (lzLink IsNot Nothing AndAlso String.Equals(lzLink.ForwardText, rstrName, StringComparison.OrdinalIgnoreCase))) Then
                Return ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Forward)
            End If
            If lzValidLink.Type <> ValidLink.LinkType.SelfField AndAlso lzValidLink.GetAllTypeIDsPart2(leSide).Intersect(lzOwnTypes, StringComparer.OrdinalIgnoreCase).Any AndAlso
               (String.Equals(lzValidLink.Name, rstrName, StringComparison.OrdinalIgnoreCase) OrElse (lzLink IsNot Nothing AndAlso String.Equals(lzLink.BackwardText, rstrName, StringComparison.OrdinalIgnoreCase))) Then
                Return ValidLink.BuildKeyFromIDandDirection(lzValidLink.ObjectID, ValidLink.Direction.Backward)
            End If
        Next
        Return Nothing
    End Function

End Class
