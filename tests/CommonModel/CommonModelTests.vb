Imports ZalvaRen.Cimera.Common

''' <summary>
''' Tests of the item model: inheritance through container types, field rules, life cycles, valid
''' links, serialization, access profiles and hidden display items.
''' </summary>
Public Class CommonModelTests

    ''' <summary>
    ''' The name is the ID without its four-character prefix, so TYP:B is named B, as the
    ''' ValidLinkTypes text refers to it; each type is a container with the given parent.
    ''' </summary>
    Private Shared Function NewType(ByVal rstrID As String, ByVal rstrContainer As String) As ItemType
        Return New ItemType(rstrID, rstrID.Substring(4), "", ItemType.CategoryType.Container, rstrContainer, Nothing, False, "", 0)
    End Function

    ''' <summary>
    ''' The statuses, if any, become the allowed status list; with none the list is empty.
    ''' </summary>
    Private Shared Function Criteria(ByVal rstrTypeID As String, ByVal ParamArray rastrStatuses() As String) As ValidTypeCriteria
        Return New ValidTypeCriteria(CIObject.CIObjectType.NonVersionable, rstrTypeID, New KeyList(CType(rastrStatuses, IEnumerable)))
    End Function

    ''' <summary>A cache with TYP:A &lt;- TYP:B &lt;- TYP:C, lifecycle NEW -> LIVE -> DEAD and a valid link A..X.</summary>
    Private Shared Function NewCache() As CacheBase
        Dim lzCache As New CacheBase(Nothing)
        Dim lzA As ItemType = NewType("TYP:A", "")
        ' The life cycle is set only on A and reaches C through inheritance.
        lzA.LifeCycleObjectId = "LCY:L"
        lzA.CIFields.Add(New FieldDef("FLD:SNAME", "Name", "", FieldDef.FieldType.AlphaNumeric, 50, "", "", False, False, False, True, ""))
        lzA.CISections.Add(New FormSection("TAB:MAIN", "Main"))
        ' The base display item sets the section, label and width; the overrides below change only
        ' what they set.
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton("FLD:SNAME")
        lzFdi.SectionID = "TAB:MAIN"
        lzFdi.LabelText = "Name"
        lzFdi.ControlWidth = 100
        lzA.CIDisplayItems.Add(lzFdi)
        Dim lzB As ItemType = NewType("TYP:B", "TYP:A")
        lzB.CIFields.Add(New FieldDef("FLD:SSERIAL", "Serial", "", FieldDef.FieldType.AlphaNumeric, 20, "", "", False, False, False, True, ""))
        ' B's override sets nothing, so B keeps A's label Name.
        lzB.CIDisplayItems.Add(FormDisplayItem.NewOverrideSkeleton("FLD:SNAME"))
        Dim lzC As ItemType = NewType("TYP:C", "TYP:B")
        ' C's override changes only the label; the width 100 and section TAB:MAIN still come from
        ' A.
        Dim lzOverride As FormDisplayItem = FormDisplayItem.NewOverrideSkeleton("FLD:SNAME")
        lzOverride.LabelText = "Title"
        lzC.CIDisplayItems.Add(lzOverride)
        ' C's rule override adds only a read-only expression; the default unnamed comes from A's
        ' rule, added below.
        Dim lzRule As FieldRule = FieldRule.NewOverrideSkeleton("FLD:SNAME")
        lzRule.ReadOnlyExpressionString = "[FLD:SNAME] = 'locked'"
        lzC.CIFieldRules.Add(lzRule)
        lzA.CIFieldRules.Add(New FieldRule("FLD:SNAME", "unnamed", "", "", "", "", "", "", "", "", "", ""))
        ' Types are added child first, and inheritance is resolved only when BuildAllPending runs
        ' at the end.
        lzCache.AddCacheObject(lzC)
        lzCache.AddCacheObject(lzB)
        lzCache.AddCacheObject(lzA)
        lzCache.AddCacheObject(NewType("TYP:X", ""))
        ' Each status is named by its ID without the prefix, and only STA:DEAD has the last flag
        ' set.
        For Each lstrStatus As String In {"STA:NEW", "STA:LIVE", "STA:DEAD"}
            lzCache.AddCacheObject(New Status(lstrStatus, lstrStatus.Substring(4), "", False, False, False, lstrStatus = "STA:DEAD", 0))
        Next
        Dim lzLifeCycle As New LifeCycle("LCY:L", "Standard", "STA:NEW", "", 0)
        ' The two transitions are NEW to LIVE and LIVE to DEAD; none goes from NEW straight to
        ' DEAD.
        lzLifeCycle.TransitionSets.Add(New LifeCycleTransition("STA:NEW", "STA:LIVE", True))
        lzLifeCycle.TransitionSets.Add(New LifeCycleTransition("STA:LIVE", "STA:DEAD", True))
        lzCache.AddCacheObject(lzLifeCycle)
        ' The first end allows type A in any status; the second allows only type X in status LIVE.
        Dim lzPart1 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 1, False, False)
        lzPart1.ValidLinkTypes.Add(Criteria("TYP:A"))
        Dim lzPart2 As New ValidLinkPart(ge_AccessLevel.eUpdate, 0, 0, False, False)
        lzPart2.ValidLinkTypes.Add(Criteria("TYP:X", "STA:LIVE"))
        lzCache.AddCacheObject(New ValidLink("VLK:1", "Runs on", "", "LNK:1", ValidLink.LinkType.Normal, False,
                                             CIObject.CIObjectType.None, "", lzPart1, lzPart2, 0))
        lzCache.CITypes.BuildAllPending()
        Return lzCache
    End Function

    <Fact>
    Public Sub FieldAndDisplayItemInheritThroughTwoLevelsWithLocalOverride()
        Dim lzCache As CacheBase = NewCache()
        Dim lzC As ItemType = lzCache.CITypes("TYP:C")
        ' The built C holds A's and B's fields, while its raw definition, checked below, does not.
        Assert.True(lzC.CIFields.Exists("FLD:SNAME"))
        Assert.True(lzC.CIFields.Exists("FLD:SSERIAL"))
        Assert.Equal("Title", lzC.CIDisplayItems("FLD:SNAME").LabelText)
        Assert.Equal(100, lzC.CIDisplayItems("FLD:SNAME").ControlWidth)
        Assert.Equal("TAB:MAIN", lzC.CIDisplayItems("FLD:SNAME").SectionID)
        Assert.Equal("Name", lzCache.CITypes("TYP:B").CIDisplayItems("FLD:SNAME").LabelText)
        Assert.False(lzCache.CITypes.RawItemTypes("TYP:C").CIFields.Exists("FLD:SNAME"))
        Assert.Equal("LCY:L", lzC.LifeCycleObjectId)
    End Sub

    <Fact>
    Public Sub InheritedRuleWithLocalReadOnlyOverrideIsEvaluated()
        Dim lzC As ItemType = NewCache().CITypes("TYP:C")
        ' The built rule merges C's read-only override with A's default.
        Dim lzRule As FieldRule = lzC.CIFieldRules("FLD:SNAME")
        Assert.Equal("unnamed", lzRule.DefaultValue)
        Dim lzFields As New FieldDataCollection
        lzFields.SetValue("FLD:SNAME", "locked")
        Using lzEvaluator As New ExpressionEvaluator(Nothing)
            ' The read-only expression is evaluated against the current values: locked makes the
            ' field read-only and open does not.
            Assert.True(FieldRule.IsReadOnly(lzEvaluator, lzRule, "FLD:SNAME", lzC.CIFields, lzFields, Nothing))
            lzFields.SetValue("FLD:SNAME", "open")
            Assert.False(FieldRule.IsReadOnly(lzEvaluator, lzRule, "FLD:SNAME", lzC.CIFields, lzFields, Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ItemTypeValidationFindsDisplayItemInMissingSection()
        Dim lzCache As CacheBase = NewCache()
        Dim lzErr As New ErrorInfo
        ' The model as built validates with RC_OK.
        ItemTypes.CacheValidation(lzCache, Nothing, lzCache.CITypes, lzCache.CITypes.KeyList, lzErr)
        Assert.Equal(RC_OK, lzErr.RC)
        ' A display item naming a section that no type defines is added to B's raw definition,
        ' which is then put back into the cache.
        Dim lzB As ItemType = lzCache.CITypes.RawItemTypes("TYP:B")
        Dim lzFdi As FormDisplayItem = FormDisplayItem.NewSkeleton("FLD:SSERIAL")
        lzFdi.SectionID = "TAB:NONE"
        lzB.CIDisplayItems.Add(lzFdi)
        lzCache.AddCacheObject(lzB, True)
        ' Only TYP:B is validated this time, and the missing section gives a return code above
        ' RC_WARNING.
        ItemTypes.CacheValidation(lzCache, Nothing, lzCache.CITypes, New KeyList("TYP:B"), lzErr)
        Assert.True(lzErr.RC > RC_WARNING)
    End Sub

    <Fact>
    Public Sub LifeCycleAllowsDefinedTransitionAndRefusesOther()
        Dim lzCache As CacheBase = NewCache()
        ' C has no life cycle of its own but takes A's, so from NEW the only transition is to
        ' LIVE.
        Dim lzFromNew As LifeCycleTransitionCollection = lzCache.GetValidTransitions("TYP:C", "STA:NEW", False)
        Assert.Equal(1, lzFromNew.Count)
        Assert.Equal("STA:LIVE", lzFromNew(1).ToStatusObjectID)
        Dim lzLifeCycle As LifeCycle = lzCache.LifeCycles("LCY:L")
        ' NEW to DEAD is not defined and is refused unless the last argument is True.
        Assert.False(lzLifeCycle.IsTransitionAllowed("STA:NEW", "STA:DEAD", False))
        Assert.True(lzLifeCycle.IsTransitionAllowed("STA:NEW", "STA:DEAD", True))
        Assert.True(lzLifeCycle.IsTransitionAllowed("", "STA:NEW", False))
    End Sub

    ''' <summary>
    ''' Builds a non-versionable item with only its status set.
    ''' </summary>
    Private Shared Function NewCI(ByVal rstrID As String, ByVal rstrType As String, ByVal rstrStatus As String) As CIObject
        Dim lzCI As New NonVersionableCI(rstrID, rstrType)
        lzCI.Fields.SetValue(CIObject.FLD_STATUS, rstrStatus)
        Return lzCI
    End Function

    <Fact>
    Public Sub ValidLinkCheckPassesAndFails()
        Dim lzCache As CacheBase = NewCache()
        Dim lzVlk As ValidLink = lzCache.ValidLinks("VLK:1")
        Dim lzSource As CIObject = NewCI("CI:1", "TYP:C", "STA:NEW")
        Dim lzErr As New ErrorInfo
        ' A C source, which descends from A, with an X target in LIVE passes.
        Assert.Equal(RC_OK, ValidLink.ValidateTargetCI_ValidTypeCriteria(lzCache, lzSource, NewCI("CI:2", "TYP:X", "STA:LIVE"), lzVlk, ValidLink.Direction.Forward, lzErr))
        ' The same target in NEW fails the status list.
        Assert.True(ValidLink.ValidateTargetCI_ValidTypeCriteria(lzCache, lzSource, NewCI("CI:3", "TYP:X", "STA:NEW"), lzVlk, ValidLink.Direction.Forward, lzErr) > RC_WARNING)
        ' Swapping the roles puts an X at the source end, which allows only A, so the check fails.
        Assert.True(ValidLink.ValidateTargetCI_ValidTypeCriteria(lzCache, NewCI("CI:4", "TYP:X", "STA:LIVE"), lzSource, lzVlk, ValidLink.Direction.Forward, lzErr) > RC_WARNING)
        Dim leNV As CIObject.CIObjectType = CIObject.CIObjectType.NonVersionable
        ' Even with matching types and statuses, ValidateLink returns a non-empty message for a
        ' count of 2.
        Assert.NotEqual("", lzVlk.ValidateLink("TYP:C", leNV, "STA:NEW", "TYP:X", leNV, "STA:LIVE", 2, ValidLink.Direction.Forward, lzCache.CITypes))
        ' Reversing a forward key swaps F for B.
        Assert.Equal("VLK:1:B", New ValidLinkKey("VLK:1:F").ToReverseKey.ToString)
    End Sub

    <Fact>
    Public Sub CacheObjectWrittenAndReadBackEqual()
        Dim lzCache As CacheBase = NewCache()
        For Each lstrID As String In {"TYP:A", "LCY:L", "VLK:1"}
            ' Each object written to text and read back has the same type and the same text, and
            ' IsChanged sees no difference.
            Dim lzObject As CacheObject = lzCache.GetCachedObject(lstrID)
            Dim lstrText As String = lzObject.SerializeObject.ToString
            Dim lzRead As CacheObject = CacheObject.GetCacheObject(New SerializedObject(lstrText))
            Assert.Equal(lzObject.GetType, lzRead.GetType)
            Assert.Equal(lstrText, lzRead.SerializeObject.ToString)
            Assert.False(lzRead.IsChanged(lzObject))
        Next
        Dim lzAll As New CacheObjects
        lzAll.Add(lzCache.GetCachedObject("TYP:C"))
        ' The collection also makes a round trip through BinaryFormatter and is compared by its
        ' serialized text.
        Dim lzFormatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Using lzStream As New IO.MemoryStream
            lzFormatter.Serialize(lzStream, lzAll)
            lzStream.Position = 0
            Dim lzBack As CacheObjects = CType(lzFormatter.Deserialize(lzStream), CacheObjects)
            Assert.Equal(lzAll.SerializeObject.ToString, lzBack.SerializeObject.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub ProfileGrantsRoleHoldersMoreThanOthers()
        Dim lzACL As New ResourceACL
        ' Holders of role EDITOR in group OPS get eUpdate through this entry.
        lzACL.Add(New ResourceACLEntry("GRP:OPS", "ROL:EDITOR", ge_AccessLevel.eUpdate))
        ' PRO:1 covers every TYP: resource with a base of eRead plus the list; PRO:2 covers only
        ' TYP:SECRET, with eNone and no list.
        Dim lzProfiles As New List(Of ResourceAccessProfile) From {
            New ResourceAccessProfile("PRO:1", "TYP", "TYP:*", ge_AccessLevel.eRead, lzACL, 0),
            New ResourceAccessProfile("PRO:2", "TYP", "TYP:SECRET", ge_AccessLevel.eNone, Nothing, 0)}
        Dim lzEditor As New MemberPrivileges
        lzEditor.GroupMemberships.Add("GRP:OPS", "ROL:EDITOR")
        Dim lzProfile As ResourceAccessProfile = Nothing
        ' The editor reaches eUpdate through PRO:1's list, while a user with no memberships gets
        ' the base eRead.
        Assert.Equal(ge_AccessLevel.eUpdate, SecurityRules.AccessGranted(lzProfiles, "TYP", "TYP:SERVER", "USR:1", lzEditor, lzProfile))
        Assert.Equal(ge_AccessLevel.eRead, SecurityRules.AccessGranted(lzProfiles, "TYP", "TYP:SERVER", "USR:2", New MemberPrivileges, lzProfile))
        ' For TYP:SECRET the specific PRO:2 applies, even to the editor, and is returned through
        ' the last argument.
        Assert.Equal(ge_AccessLevel.eNone, SecurityRules.AccessGranted(lzProfiles, "TYP", "TYP:SECRET", "USR:1", lzEditor, lzProfile))
        Assert.Equal("PRO:2", lzProfile.ObjectID)
    End Sub

    <Fact>
    Public Sub ValidLinkTypesTextRoundTripsAndStrictRejectsUnknownNames()
        Dim lzCache As CacheBase = NewCache()
        ' Types are given by name, with their allowed statuses in parentheses separated by
        ' semicolons; True makes an unknown name an error.
        Dim lzTypes As New ValidLinkTypes("B, X (LIVE; DEAD)", lzCache, True)
        Assert.Equal(2, lzTypes.Count)
        Assert.Equal(New KeyList("STA:LIVE,STA:DEAD"), lzTypes.GetTypeCriteria(CIObject.CIObjectType.NonVersionable, New KeyList("TYP:X")).ValidStatusList)
        ' Writing the list back gives the same text.
        Assert.Equal("B, X (LIVE; DEAD)", lzTypes.ToString(lzCache))
        ' In strict mode an unknown type name raises FormatException; otherwise it is skipped,
        ' which leaves only B.
        Assert.Throws(Of FormatException)(Function() New ValidLinkTypes("B, Nowhere", lzCache, True))
        Assert.Equal(1, New ValidLinkTypes("B, Nowhere", lzCache, False).Count)
    End Sub

    <Fact>
    Public Sub ValidLinkKeysReachInheritedLinksOnlyWithAncestors()
        Dim lzCache As CacheBase = NewCache()
        ' VLK:1 is defined on A, so C reaches it only when the last argument includes ancestors;
        ' it comes as the forward key because A is the source end.
        Assert.Equal(New KeyList("VLK:1:F"), lzCache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes("TYP:C", ge_BasicObjectType.CIObject, lzCache, True))
        Assert.Empty(lzCache.ValidLinks.GetAllValidLinksKeysReferencingItemTypes("TYP:C", ge_BasicObjectType.CIObject, lzCache, False))
        ' Between X and C the key is the backward one, since X is the target end.
        Assert.Equal(New KeyList("VLK:1:B"), lzCache.ValidLinks.GetAllValidLinksKeysBetweenItemTypes("TYP:X", ge_BasicObjectType.CIObject, "TYP:C", ge_BasicObjectType.CIObject, lzCache))
    End Sub

    <Fact>
    Public Sub DisplayItemHiddenAsYesNoInheritKeepsNoVisible()
        Dim lzFields As New FieldDataCollection
        Using lzEvaluator As New ExpressionEvaluator(Nothing, Nothing)
            For Each leHide As FormDisplayItem.InheritableBoolean In {FormDisplayItem.InheritableBoolean.Yes, FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableBoolean.Inherit}
                Dim lzFdi As New FormDisplayItem("TAB:MAIN", "FLD:SNAME", 0, 0, "", "", "", PreferredPositionEnum.NotSet, PositionNegotiationEnum.doNotMind,
                                                 FormDisplayItem.InheritableBoolean.No, FormDisplayItem.InheritableHorizontalAlignment.Left, 0, 0, 0, 1,
                                                 FormDisplayItem.InheritableBoolean.No, leHide, "", "")
                ' The display item keeps the given value as it is.
                Assert.Equal(leHide, lzFdi.HideFromDisplayItem)
                ' Only Yes hides the item; No and Inherit both leave it visible.
                Assert.Equal(leHide = FormDisplayItem.InheritableBoolean.Yes, lzFdi.IsHideFromForm(lzEvaluator, Nothing, lzFields))
            Next
        End Using
    End Sub

End Class
