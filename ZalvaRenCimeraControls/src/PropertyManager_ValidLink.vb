' Turns one ValidLink into rows of the PropertyGroup: the general rows first, then one block per
' link end built by AddPart, then the inter-type rows, and the Id last. Each editable row carries
' a callback (NameChanged, DescriptionChanged, IdChanged, LimitChanged through a lambda, or an
' inline ListLink setter) that checks the proposed value before setting it. Whether a row is
' read-only is decided from the mode the manager was built with. Only a rename raises
' IdentityChanged, so listeners can refresh what shows the link's name.
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Builds the property rows for one valid link. The name, description, the limits and list flag of
''' each part can be changed (and the Id while creating); the link, its kind and the parts' types
''' are shown read-only. Each accepted edit is written straight into the ValidLink.
''' </summary>
Public Class PropertyManager_ValidLink
    Inherits PropertyManager

    ''' <summary>
    ''' The ValidLink that the constructor reads from and that every accepted callback writes to.
    ''' </summary>
    Private mValidLink As ValidLink

    ''' <summary>
    ''' Raised only by NameChanged, after the new name is set; an Id change does not raise it.
    ''' </summary>
    Public Event IdentityChanged()

    Public Sub New(ByVal rValidLink As ValidLink, ByVal rMode As DisplayMode)
        MyBase.New("Valid Link", rMode)
        mValidLink = rValidLink
        ' Only Display makes rows read-only, so Create and other modes leave Name and Description
        ' editable.
        Dim lblnReadOnly As Boolean = (Mode = DisplayMode.Display)

        PropertyGroup.Properties.Add(New PropString("Name", mValidLink.Name, "", lblnReadOnly, HelpTextElement.VLK_Name, AddressOf NameChanged, CacheObject.MaxNameLength, Nothing))
        PropertyGroup.Properties.Add(New PropString("Description", mValidLink.Description, "", lblnReadOnly, HelpTextElement.VLK_Description, AddressOf DescriptionChanged, CacheObject.MaxDescriptionLength, Nothing))
        ' Rows built without a callback are passed True for read-only; the link object is shown by
        ' its cached display text rather than its ID.
        PropertyGroup.Properties.Add(New PropString("Link", gzSession.Cache.ToString(mValidLink.LinkObjectID), "", True, HelpTextElement.VLK_Link))
        PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of ValidLink.LinkType)("Type", mValidLink.Type, ValidLink.LinkType.Normal, True, HelpTextElement.VLK_LinkType))
        PropertyGroup.Properties.Add(New PropSelectionListBoolean("Multiple Links", mValidLink.MultipleLinks, False, True, HelpTextElement.VLK_MultipleLinks))

        ' Part1 is treated as the parent end and Part2 as the child; both ends share AddPart and
        ' differ only in title prefix and help elements.
        AddPart("Parent", mValidLink.Part1, HelpTextElement.VLK_ParentTypes, HelpTextElement.VLK_ParentAccessRequired, HelpTextElement.VLK_ParentMinLinks,
                HelpTextElement.VLK_ParentMaxLinks, HelpTextElement.VLK_ParentListLink, HelpTextElement.VLK_ParentInheritLink)
        AddPart("Child", mValidLink.Part2, HelpTextElement.VLK_ChildTypes, HelpTextElement.VLK_ChildAccessRequired, HelpTextElement.VLK_ChildMinLinks,
                HelpTextElement.VLK_ChildMaxLinks, HelpTextElement.VLK_ChildListLink, HelpTextElement.VLK_ChildInheritLink)

        ' The inter-type object type and matching field rows exist only for InterType links.
        If mValidLink.Type = ValidLink.LinkType.InterType Then
            PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of CIObject.CIObjectType)("Inter-type Object Type", mValidLink.InterTypeObjType, CIObject.CIObjectType.None, True, HelpTextElement.VLK_InterTypeObjectType))
            PropertyGroup.Properties.Add(New PropString("Inter-type Matching Field", gzSession.Cache.ToString(mValidLink.MatchingField), "", True, HelpTextElement.VLK_InterTypeMatchingField))
        End If

        ' Id can be edited only while creating a valid link.
        PropertyGroup.Properties.Add(New PropString("Id", mValidLink.ObjectID, "", Not Mode = DisplayMode.Create, HelpTextElement.VLK_Id, AddressOf IdChanged, 50, Nothing))
    End Sub

    ''' <summary>
    ''' The rows of one end of the link: the item types it takes (read-only) and its limits.
    ''' </summary>
    Private Sub AddPart(ByVal rstrTitle As String, ByVal rzPart As ValidLinkPart, ByVal reTypesHelp As HelpTextElement, ByVal reAccessHelp As HelpTextElement,
                        ByVal reMinHelp As HelpTextElement, ByVal reMaxHelp As HelpTextElement, ByVal reListHelp As HelpTextElement, ByVal reInheritHelp As HelpTextElement)
        ' Each criterion gives its type's cached display text, with " Version" added for version
        ' criteria; for example, a type A and a version of type B are joined as "A, B Version".
        Dim lzTypeNames As New List(Of String)
        ' A part with no ValidLinkTypes leaves the list empty, so the row shows an empty string.
        If rzPart.ValidLinkTypes IsNot Nothing Then
            For Each lzCriteria As ValidTypeCriteria In rzPart.ValidLinkTypes
                Dim lstrName As String = gzSession.Cache.ToString(lzCriteria.CITypeID)
                If lzCriteria.CIObjType = CIObject.CIObjectType.Version Then lstrName &= " Version"
                lzTypeNames.Add(lstrName)
            Next
        End If
        PropertyGroup.Properties.Add(New PropString(rstrTitle & " Item Types", String.Join(", ", lzTypeNames), "", True, reTypesHelp))
        PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of ge_AccessLevel)(rstrTitle & " Access Required", rzPart.AccessRequired, ge_AccessLevel.eUpdate, True, reAccessHelp))
        ' The limits and the list flag are set here; a minimum above the maximum is left for the
        ' cache validation of the save to refuse.
        Dim lblnReadOnly As Boolean = (Mode = DisplayMode.Display)
        ' The lambda captures rzPart, so an accepted limit is written to this end of the link; the
        ' Prop argument is not used.
        PropertyGroup.Properties.Add(New PropInteger(rstrTitle & " Minimum Links", rzPart.MinLinks, 0, lblnReadOnly, reMinHelp,
                                                     Function(p, v) LimitChanged(v, Sub(n) rzPart.MinLinks = n)))
        PropertyGroup.Properties.Add(New PropInteger(rstrTitle & " Maximum Links", rzPart.MaxLinks, 0, lblnReadOnly, reMaxHelp,
                                                     Function(p, v) LimitChanged(v, Sub(n) rzPart.MaxLinks = n)))
        PropertyGroup.Properties.Add(New PropSelectionListBoolean(rstrTitle & " List Link", rzPart.ListLink, False, lblnReadOnly, reListHelp,
                                                                  Function(p, v)
                                                                      rzPart.ListLink = v
                                                                      Return ""
                                                                  End Function))
        ' Inherit Link is always read-only, whatever the mode.
        PropertyGroup.Properties.Add(New PropSelectionListBoolean(rstrTitle & " Inherit Link", rzPart.RevisionInheritLinks, False, True, reInheritHelp))
    End Sub

    ''' <summary>
    ''' Each Changed callback returns "" to accept or an error text to reject; a rejected value
    ''' leaves the valid link untouched.
    ''' </summary>
    Function IdChanged(rProp As Prop, rProposedValue As String) As String
        ' The ID is uppercased before it is checked, so the format check, the duplicate check and
        ' the stored ID all use the same form; for example, "vlk:abc" is stored as "VLK:ABC".
        rProposedValue = rProposedValue.ToUpper()
        Dim zErrorString As String = CacheObject.ValidateObjectId(rProposedValue, "VLK:")
        If zErrorString <> "" Then Return zErrorString
        ' The duplicate check runs on the uppercased ID, so a change of case alone cannot slip
        ' past it.
        If gzSession.Cache.ValidLinks.Exists(rProposedValue) Then Return "Id is already in use"
        mValidLink.SetObjectID(rProposedValue)
        Return ""
    End Function

    Private Function LimitChanged(ByVal rintValue As Integer, ByVal rzSet As Action(Of Integer)) As String
        ' Zero is accepted. A value such as -1 is rejected before the setter runs, so the part
        ' keeps its old limit.
        If rintValue < 0 Then Return "A number of links cannot be negative"
        rzSet(rintValue)
        Return ""
    End Function

    Function NameChanged(rProp As Prop, rProposedValue As String) As String
        Dim zErrorString As String = CacheObject.ValidateName(rProposedValue)
        If zErrorString <> "" Then Return zErrorString
        ' Names must be unique among all cached valid links, ignoring case. The link itself is
        ' skipped by ObjectID, so changing only the case of its own name passes, but taking
        ' "hosts" when another link has "Hosts" is refused.
        For Each lzOther As ValidLink In gzSession.Cache.ValidLinks
            If lzOther.ObjectID <> mValidLink.ObjectID AndAlso String.Equals(lzOther.Name, rProposedValue, StringComparison.OrdinalIgnoreCase) Then Return "Name is already in use"
        Next
        mValidLink.Name = rProposedValue
        ' Raised only after the name is stored, so handlers read the new name.
        RaiseEvent IdentityChanged()
        Return ""
    End Function

    Function DescriptionChanged(rProp As Prop, rProposedValue As String) As String
        Dim zErrorString As String = CacheObject.ValidateDescription(rProposedValue)
        If zErrorString <> "" Then Return zErrorString
        mValidLink.Description = rProposedValue
        Return ""
    End Function

End Class
