Imports ZalvaRen.Cimera.Common

''' <summary>
''' Common items: field expressions (thresholds, rules) and the references in them.
''' </summary>
Public Class ExpressionTests

    ''' <summary>
    ''' Builds a value set of one number field and one text field, keyed by their field IDs.
    ''' </summary>
    Private Shared Function Fields(ByVal rstrNum As String, ByVal rstrFruit As String) As FieldDataCollection
        Dim lzFields As New FieldDataCollection
        lzFields.SetValue("FLD:INUM", rstrNum)
        lzFields.SetValue("FLD:AMYFIELD", rstrFruit)
        Return lzFields
    End Function

    <Fact>
    Public Sub ThresholdConditionOfTheHelp()
        Using lzEvaluator As New ExpressionEvaluator(Nothing)
            ' 25 > 20 holds and 'Pear' equals 'pear' although the case differs, so the first call
            ' is True; 9 fails the number test.
            Const lstrCondition As String = "AND([FLD:INUM] > 20, [FLD:AMYFIELD] = 'pear')"
            Assert.True(lzEvaluator.EvaluateBoolean(lstrCondition, Fields("25", "Pear")))
            Assert.False(lzEvaluator.EvaluateBoolean(lstrCondition, Fields("9", "pear")))
            ' 20 * 2 is 40, which meets >= 40 and gives big; the empty text field is not used.
            Assert.Equal("big", lzEvaluator.Evaluate("IF([FLD:INUM] * 2 >= 40, 'big', 'small')", Fields("20", "")))
            ' Against an empty set of field definitions the reference is reported as unknown;
            ' Validate returns its messages as text.
            Assert.Contains("Unknown field [FLD:INUM]", lzEvaluator.Validate("OR([FLD:INUM] > 10, [NOW-5] > '2000-07-31')", New FieldDefCollection))
            ' With no definitions given at all, the missing bracket is still reported.
            Assert.Contains("Expected ')'", lzEvaluator.Validate("AND([FLD:INUM] > 20", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub ReferencesBetweenNamesAndIDs()
        Dim lzCache As CacheBase = CommonItemsFixture.BuildCache()
        Dim lzFieldDefs As FieldDefCollection = lzCache.CITypes("TYP:SERVER").CIFields
        ' References in this list pass through unchanged even though they name no field.
        Dim lzAllowed As New KeyList("[OVERRIDES_PARENTFORMSECTION]")
        ' Field names match whatever their case (ciCreated), the date symbolic [NOW+2WD] stays as
        ' it is, and the listed reference passes unchanged.
        Dim lstrSystem As String = ReferenceResolver.ConvertToSystemReadable("AND([CIName] <> '', [NOW+2WD] > [ciCreated], [OVERRIDES_PARENTFORMSECTION])", lzFieldDefs, "", False, lzAllowed, lzCache)
        Assert.Equal("AND([FLD:A$CINAME] <> '', [NOW+2WD] > [FLD:A$CICREATED], [OVERRIDES_PARENTFORMSECTION])", lstrSystem)
        ' The reverse direction turns IDs back into field names, including one inside the [^[ ]^]
        ' wrapper.
        Assert.Equal("[^[CIType]^] [CIName]", New ReferenceResolver(lzFieldDefs, lzCache).ConvertToUserReadable("[^[FLD:O$CITYPE]^] [FLD:A$CINAME]"))
        ' An unknown name raises InvalidReferenceException.
        Assert.Throws(Of ReferenceResolver.InvalidReferenceException)(Function() ReferenceResolver.ConvertToSystemReadable("[Colour] = 'red'", lzFieldDefs, "", False, Nothing, lzCache))
        ' With the expression's own field ID passed and the flag True, a reference to that same
        ' field raises as well.
        Assert.Throws(Of ReferenceResolver.InvalidReferenceException)(Function() ReferenceResolver.ConvertToSystemReadable("[CIName] = ''", lzFieldDefs, "FLD:A$CINAME", True, Nothing, lzCache))
        Dim lzFields As New FieldDataCollection
        lzFields.SetValue("FLD:A$CINAME", "SVR01")
        ' Field references are replaced by the item's values and the text around them stays,
        ' giving SVR01.txt here.
        Assert.Equal("notepad.exe|SVR01.txt", ReferenceResolver.ResolveRawValues("notepad.exe|[FLD:A$CINAME].txt", lzFieldDefs, "", False, Nothing, Nothing, lzFields))
    End Sub

    ''' <summary>
    ''' Sets only the field, the default expression and the read-only expression; the other parts of
    ''' the rule stay empty.
    ''' </summary>
    Private Shared Function Rule(ByVal rstrFieldID As String, ByVal rstrDefault As String, ByVal rstrReadOnly As String) As FieldRule
        Return New FieldRule(rstrFieldID, rstrDefault, rstrReadOnly, "", "", "", "", "", "", "", "", "")
    End Function

    ''' <summary>
    ''' A new link's fields get their rules' defaults and unconditional read-only access.
    ''' </summary>
    <Fact>
    Public Sub NewFieldsTakeTheirDefaults()
        ' A new link with no ID and no target yet, whose source is CI:1.
        Dim lzLink As New CILink("", ge_CILinkDetail.Editable, "VLK:3:F", "CI:1", "", Nothing, Nothing)
        lzLink.Fields.Add(New FieldData("FLD:AOWNER", "", ge_AccessLevel.eUpdate, Nothing))
        lzLink.Fields.Add(New FieldData("FLD:DDUE", "", ge_AccessLevel.eUpdate, Nothing))
        Dim lzRules As New FieldRuleCollection
        ' The owner default joins the current user and the link's source, and its read-only
        ' expression is the constant True.
        lzRules.Add(Rule("FLD:AOWNER", "[$$MYUSERID$$] from [FLD:A$LKSOURCE]", "True"))
        lzRules.Add(Rule("FLD:DDUE", "[TODAY+1]", ""))
        Dim lzLinkFieldDefs As New FieldDefCollection
        lzLinkFieldDefs.Add(New FieldDef(CILink.FLD_SOURCE, "Source", "", FieldDef.FieldType.AlphaNumeric, 50, "", "", False, False, False, False, ""))
        ' USR:7 is passed as the current user, which fills [$$MYUSERID$$].
        lzLink.Fields.SetFieldDefaults(lzLinkFieldDefs, lzRules, Nothing, "USR:7", Nothing)
        lzLink.Fields.SetUnconditionalReadOnlyFields(lzLinkFieldDefs, lzRules)
        Assert.Equal("USR:7 from CI:1", lzLink.Fields("FLD:AOWNER").Value)
        ' The due default is tomorrow by the real clock, written as year-month-day.
        Assert.Equal(DateTime.Today.AddDays(1).ToString("yyyy-MM-dd"), lzLink.Fields(9).Value)
        ' The constant True read-only rule lowers the owner field from eUpdate to eRead.
        Assert.Equal(ge_AccessLevel.eRead, lzLink.Fields("FLD:AOWNER").Access)

        ' After the field is cleared, defaults are applied again, and the added rule's unknown
        ' symbolic [Tomorrow] raises FieldDataDefaultValueException.
        lzRules.Add(Rule("FLD:DDUE", "[Tomorrow]", ""))
        lzLink.Fields("FLD:DDUE").Value = ""
        Assert.Throws(Of FieldDataDefaultValueException)(Sub() lzLink.Fields.SetFieldDefaults(lzLinkFieldDefs, lzRules, Nothing, "USR:7", Nothing))
    End Sub

End Class
