''' <summary>
''' Definition of one field of an item type, version or link. The field ID is "FLD:" followed by the
''' format character of the field type and the rest of the ID, so the format can be told from any
''' field ID without the definition.
''' </summary>
<Serializable()>
Public Class FieldDef
    Implements ICimeraSerializable

    ''' <summary>
    ''' The field types. The forms of the first commit name the types in several vocabularies; each
    ''' of their names stands here beside the type it means (a kind with no type of its own comes
    ''' after the main list). Show a type through GetDescription, not ToString.
    ''' </summary>
    Public Enum FieldType
        ''' <summary>
        ''' Unknown is the only negative value; the constructor keeps an out-of-range type as given,
        ''' and GetDescription gives "Unknown" for -1 and for any number it does not list.
        ''' </summary>
        Unknown = -1
        eUnknown = Unknown
        AlphaNumeric = 0
        ''' <summary>
        ''' Every alias shares its main name's number, so a Select Case on AlphaNumeric also matches
        ''' Text, Char and Url. ToString on such a value can give any of the names that share it,
        ''' which is why GetDescription exists.
        ''' </summary>
        eString = AlphaNumeric : mzString = AlphaNumeric : Text = AlphaNumeric : [Char] = AlphaNumeric
        Url = AlphaNumeric
        LargeText = 1
        ''' <summary>
        ''' All of these are stored as LargeText, so the text-length rules in IsTextLengthRelevant
        ''' apply to HTML and JavaScript fields as well.
        ''' </summary>
        mzMultilineString = LargeText : Memo = LargeText : LongText = LargeText : eLongMemo = LargeText
        zcft_TEXT = LargeText : zcft_HTML = LargeText : HTML = LargeText : JavaScript = LargeText
        english_text = LargeText : free_text = LargeText
        Numeric = 2
        eNumeric = Numeric : eInteger = Numeric : [Integer] = Numeric : SmallInteger = Numeric
        BigInteger = Numeric : decimal_integer = Numeric
        Currency = 3
        [Decimal] = Currency : decimal_real = Currency
        Percentage = 4
        Measurement = 5
        NumericWithDecimal = Measurement : eFloat = Measurement : [Double] = Measurement
        scientific_real = Measurement : TimeSpan = Measurement : time_period_object = Measurement
        [Date] = 6
        eDate = [Date] : zcft_DATE = [Date] : FieldType_Date = [Date] : Date_ = [Date] : DateOnly = [Date]
        Time = 7
        eTime = Time : zcft_TIME_OF_DAY = Time : FieldType_Time = Time : time_24_hour = Time
        DateTime = 8
        eDateTime = DateTime : zcft_DATEANDTIME = DateTime : FieldType_DateTime = DateTime : Date_and_Time = DateTime
        [Boolean] = 9
        zcft_BOOLEAN = [Boolean]
        BooleanOR = 10
        User = 11
        UserReference = User : CIMERAUser = User : zcft_USER = User
        Group = 12
        GroupReference = Group : CIMERAGroup = Group : zcft_GROUP = Group
        ''' <summary>A user, chosen within a group.</summary>
        LinkTypeUser = 13
        ''' <summary>
        ''' These names all share the value 13 with LinkTypeUser. ValidateFieldValue treats a
        ''' LinkTypeUser value exactly like a User value, including the exemption for values holding
        ''' "/".
        ''' </summary>
        MultiUserReference = LinkTypeUser : CIMERAGroupUser = LinkTypeUser : zcft_GROUPUSER = LinkTypeUser : GROUPUSER = LinkTypeUser
        Name = LinkTypeUser : NameOrEmailAddress = LinkTypeUser : USERLIST = LinkTypeUser
        ''' <summary>A group, with a user of it optional.</summary>
        LinkTypeGroup = 14
        MultiGroupReference = LinkTypeGroup : zcft_GROUPOPTUSER = LinkTypeGroup : PERDEFTEAM = LinkTypeGroup
        CIObject = 15
        mzObjRef = CIObject : CIRefernce = CIObject : CIObjectReference = CIObject : ObjectId = CIObject
        ''' <summary>
        ''' Relationship shares the value of CIObject, so GetFieldFormatCharFromFieldType gives it
        ''' "O". ValidateFieldValue checks only user and group values against the cache, so CIObject
        ''' and its aliases are not looked up.
        ''' </summary>
        Relationship = CIObject
        FileAttachments = 16
        eDocument = FileAttachments : Image = FileAttachments : ImageId = FileAttachments
        History = 17
        ''' <summary>
        ''' Collection is History, so IsClonable also returns False for a Collection field.
        ''' </summary>
        Collection = History
        StandardSelectionList = 18
        eChoiceList = StandardSelectionList : eStringList = StandardSelectionList : zcft_RANGE = StandardSelectionList
        zcft_STRINGS = StandardSelectionList : SingleSelectDropdown = StandardSelectionList
        StringSingleSel = StandardSelectionList : unordered_enumerated_value = StandardSelectionList
        ordered_enumerated_value = StandardSelectionList
        UserSelectionList = 19
        MultiSelect = UserSelectionList : StringMultiSel = UserSelectionList
        CalculatedSelectionList = 20
        AdvancedFind = 21
        Binary = 22
        eBinary = Binary
        Hex = 23
        eHex = Hex : hexadecimal_integer = Hex
        Password = 24
        mzPassword = Password
        Encrypted = 25
        mzEncrypted = Encrypted
        GUID = 26
        victGUID = GUID
        Bitfield = 27
        victBitfield = Bitfield
        IDType = 28
        Summary = 29
        LastModifiedBy = 30
        BucketReference = 31
        Bucket = BucketReference : zcft_BUCKET_ID = BucketReference
        StatusReference = 32
        Status = StatusReference : zcft_STATUS_NAME = StatusReference
        ItemTypeReference = 33
        CI_Type = ItemTypeReference
        ActivityReference = 34
        FieldUniqueRef = 35
        eFieldUniqueRef = FieldUniqueRef
        ChoiceListItem = 36
        eChoiceListItem = ChoiceListItem
        ChoiceListRef = 37
        eChoiceListRef = ChoiceListRef
    End Enum

    ''' <summary>
    ''' The storage format, told by the character after "FLD:" in a field ID: A text, M multi-line
    ''' text, F float, I integer, D date/time, B boolean, O object reference, T attachments,
    ''' H history, L selection list.
    ''' </summary>
    Public Enum FieldFormat
        ''' <summary>
        ''' The values 0 to 9 are the positions of the characters in mcstrFormatChars: A=0 sText,
        ''' M=1, F=2, I=3, D=4, B=5, O=6, T=7, H=8, L=9. GetFieldFormat casts the position straight
        ''' to this enum, so these values must stay in that order.
        ''' </summary>
        sText = 0
        MultiLineText = 1
        eFloat = 2
        eInteger = 3
        dDateTime = 4
        bBoolean = 5
        rReference = 6
        aAttachments = 7
        hHistory = 8
        lSelectionList = 9
        ''' <summary>
        ''' The aliases only give other names to the ten main values; GetFieldFormat never produces
        ''' a number outside 0 to 9.
        ''' </summary>
        zField_Text = sText : zField_Address = sText
        zfield_Multiline = MultiLineText : Memo = MultiLineText
        zField_Number = eFloat
        zField_Integer = eInteger
        zField_Date = dDateTime
        zField_Boolean = bBoolean
        zField_Composite = rReference
        zField_Required = aAttachments : zField_DocumentAttachment = aAttachments : zField_DocumentVersion = aAttachments : SecureString = aAttachments
        zField_Slider = hHistory : Heading = hHistory : SecureText = hHistory
    End Enum

    ''' <summary>
    ''' The order must match the FieldFormat values. Moving a character makes GetFieldFormat return
    ''' the wrong format for every ID that uses it.
    ''' </summary>
    Private Const mcstrFormatChars As String = "AMFIDBOTHL"
    ''' <summary>
    ''' This is the limit ValidateName checks. The count includes leading and trailing spaces.
    ''' </summary>
    Public Const MaxNameLength As Int32 = 50
    Public Const MaxDescriptionLength As Int32 = 255
    ''' <summary>
    ''' This is the upper bound in ValidateTextLength; the lower bound there is 1.
    ''' </summary>
    Public Const MaxTextLength As Int32 = 4000

#Region " Declarations "
    ''' <summary>
    ''' The ID is the collection key (FieldDefCollection.KeyOf). Its fifth and sixth characters also
    ''' decide Format and IsSystemField, so both are read from it on every call.
    ''' </summary>
    Private mstrID As String
    Private mstrName As String
    Private mstrDescription As String
    Private meType As FieldType
    ''' <summary>
    ''' A value of 0 or less means no limit. ValidateFieldValue checks the length only when this is
    ''' above 0.
    ''' </summary>
    Private mintTextLength As Int32
    ''' <summary>
    ''' For StandardSelectionList and BooleanOR this holds the allowed values, separated by commas.
    ''' For number and date types it holds the lower bound as text. An empty string means no bound.
    ''' </summary>
    Private mstrRangeLow As String
    Private mstrRangeHigh As String
    Private mblnIsAudited As Boolean
    Private mblnIsAggregate As Boolean
    Private mblnStoreInReportingDb As Boolean
    ''' <summary>
    ''' This is stored, not derived. Changing ID or Type afterwards does not recompute it, so it can
    ''' disagree with IsClonable().
    ''' </summary>
    Private mblnCopyOnClone As Boolean
    Private mstrComments As String
#End Region

#Region " Constructors "
    ''' <summary>
    ''' This is the full constructor. Its parameter order (ID, name, description, type, length, low,
    ''' high, four flags, comments) matches the indices 0 to 11 read at the SerializedObject
    ''' constructor and written by SerializeObject.
    ''' </summary>
    Public Sub New(ByVal rstrFieldID As String, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal reType As FieldType, ByVal rintTextLength As Int32, ByVal rstrRangeLow As String,
                   ByVal rstrRangeHigh As String, ByVal rblnIsAudited As Boolean, ByVal rblnIsAggregate As Boolean,
                   ByVal rblnStoreInReportingDb As Boolean, ByVal rblnCopyOnClone As Boolean, ByVal rstrComments As String)
        ' Null strings become "". Later code compares with "" and calls Split and Length on these
        ' fields without null checks.
        mstrID = If(rstrFieldID, "")
        mstrName = If(rstrName, "")
        mstrDescription = If(rstrDescription, "")
        meType = reType
        mintTextLength = rintTextLength
        mstrRangeLow = If(rstrRangeLow, "")
        mstrRangeHigh = If(rstrRangeHigh, "")
        mblnIsAudited = rblnIsAudited
        mblnIsAggregate = rblnIsAggregate
        mblnStoreInReportingDb = rblnStoreInReportingDb
        mblnCopyOnClone = rblnCopyOnClone
        mstrComments = If(rstrComments, "")
    End Sub

    ''' <summary>A new field as the admin form builds it; copied on clone when it can be.</summary>
    Public Sub New(ByVal rstrFieldID As String, ByVal reType As FieldType, ByVal rstrName As String, ByVal rstrDescription As String,
                   ByVal rblnIsAudited As Boolean, ByVal rblnIsAggregate As Boolean, ByVal rblnStoreInReportingDb As Boolean,
                   ByVal rstrRangeLow As String, ByVal rstrRangeHigh As String, ByVal rintTextLength As Int32, ByVal rstrComments As String)
        ' This overload takes the type second and the text length near the end. Swapped strings or
        ' booleans still compile, so check the order at each call. CopyOnClone is worked out from
        ' ID and type here; it is not passed in.
        Me.New(rstrFieldID, rstrName, rstrDescription, reType, rintTextLength, rstrRangeLow, rstrRangeHigh, rblnIsAudited,
               rblnIsAggregate, rblnStoreInReportingDb, IsClonable(rstrFieldID, reType), rstrComments)
    End Sub

    ''' <summary>A new field with the admin form's defaults: audited, kept in the reporting database.</summary>
    Public Sub New(ByVal rstrFieldID As String, ByVal reType As FieldType, ByVal rstrName As String)
        ' The defaults are no description, audited, not aggregate, kept in the reporting database,
        ' no ranges and comments empty. The text length is 0, so even a text field made this way
        ' has no length check until TextLength is set.
        Me.New(rstrFieldID, reType, rstrName, "", True, False, True, "", "", 0, "")
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' The reader takes indices 0 to 11 in the order SerializeObject writes them after the type
        ' name. Index 3 is the type as an integer, cast back to FieldType.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), CType(rzSO.GetInt(3), FieldType), rzSO.GetInt(4),
               rzSO.GetString(5), rzSO.GetString(6), rzSO.GetBoolean(7), rzSO.GetBoolean(8), rzSO.GetBoolean(9),
               rzSO.GetBoolean(10), rzSO.GetString(11))
    End Sub
#End Region

#Region " Accessors "
    Public Property ID() As String
        Get
            Return mstrID
        End Get
        Set(ByVal value As String)
            ' Changing the ID changes Format and IsSystemField at once. CopyOnClone stays as it
            ' was.
            mstrID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal value As String)
            mstrDescription = value
        End Set
    End Property

    Public Property Type() As FieldType
        Get
            Return meType
        End Get
        Set(ByVal value As FieldType)
            ' Setting Type does not rewrite the ID, so Format (from the ID) can differ from
            ' GetFieldFormatCharFromFieldType(Type). The validators use the type, not the ID.
            meType = value
        End Set
    End Property

    ''' <summary>The storage format, read from the field ID.</summary>
    Public ReadOnly Property Format() As FieldFormat
        Get
            ' Nothing is stored for the format; it is worked out from the ID each time it is read.
            Return GetFieldFormat(mstrID)
        End Get
    End Property

    Public Property TextLength() As Int32
        Get
            Return mintTextLength
        End Get
        Set(ByVal value As Int32)
            mintTextLength = value
        End Set
    End Property

    ''' <summary>Empty when the length does not apply to the field type.</summary>
    Public ReadOnly Property TextLength_ToString() As String
        Get
            ' A Numeric field with TextLength 40 gives "". An AlphaNumeric field with TextLength
            ' 40 gives "40".
            Return If(IsTextLengthRelevant(), mintTextLength.ToString, "")
        End Get
    End Property

    Public Property RangeLow() As String
        Get
            Return mstrRangeLow
        End Get
        Set(ByVal value As String)
            mstrRangeLow = value
        End Set
    End Property

    Public Property RangeHigh() As String
        Get
            Return mstrRangeHigh
        End Get
        Set(ByVal value As String)
            mstrRangeHigh = value
        End Set
    End Property

    Public Property IsAudited() As Boolean
        Get
            Return mblnIsAudited
        End Get
        Set(ByVal value As Boolean)
            mblnIsAudited = value
        End Set
    End Property

    Public Property IsAggregate() As Boolean
        Get
            Return mblnIsAggregate
        End Get
        Set(ByVal value As Boolean)
            mblnIsAggregate = value
        End Set
    End Property

    Public Property StoreInReportingDb() As Boolean
        Get
            Return mblnStoreInReportingDb
        End Get
        Set(ByVal value As Boolean)
            mblnStoreInReportingDb = value
        End Set
    End Property

    Public Property CopyOnClone() As Boolean
        Get
            Return mblnCopyOnClone
        End Get
        Set(ByVal value As Boolean)
            mblnCopyOnClone = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return mstrComments
        End Get
        Set(ByVal value As String)
            mstrComments = value
        End Set
    End Property
#End Region

#Region " Type rules "
    Public Function IsClonable() As Boolean
        ' This checks the current ID and type. It can differ from the CopyOnClone value stored
        ' when the field was built.
        Return IsClonable(mstrID, meType)
    End Function

    ''' <summary>Attachments, history and system fields are never copied to a clone.</summary>
    Public Shared Function IsClonable(ByVal rstrFieldID As String, ByVal reType As FieldType) As Boolean
        ' FLD:A$CINAME is a system field, so it gives False whatever its type. FLD:Anotes of type
        ' AlphaNumeric gives True, and FLD:Tfiles of type FileAttachments gives False.
        Return Not IsSystemField(rstrFieldID) AndAlso reType <> FieldType.FileAttachments AndAlso reType <> FieldType.History
    End Function

    Public Function IsTextLengthRelevant() As Boolean
        Return IsTextLengthRelevant(meType)
    End Function

    Public Shared Function IsTextLengthRelevant(ByVal reType As FieldType) As Boolean
        ' Only the AlphaNumeric and LargeText values qualify, with all their aliases (Url, HTML,
        ' Memo and so on).
        Return reType = FieldType.AlphaNumeric OrElse reType = FieldType.LargeText
    End Function

    Public Function IsRangeLowRelevant() As Boolean
        Return IsRangeLowRelevant(meType)
    End Function

    Public Shared Function IsRangeLowRelevant(ByVal reType As FieldType) As Boolean
        Select Case reType
            ' This list holds the nine types of IsRangeHighRelevant plus four more.
            ' StandardSelectionList and BooleanOR use RangeLow as their value list; Group and
            ' LinkTypeGroup also count here but have no high range.
            Case FieldType.Numeric, FieldType.Currency, FieldType.Percentage, FieldType.Measurement,
                 FieldType.Date, FieldType.Time, FieldType.DateTime, FieldType.Binary, FieldType.Hex,
                 FieldType.StandardSelectionList, FieldType.BooleanOR, FieldType.Group, FieldType.LinkTypeGroup
                Return True
        End Select
        Return False
    End Function

    Public Function IsRangeHighRelevant() As Boolean
        Return IsRangeHighRelevant(meType)
    End Function

    Public Shared Function IsRangeHighRelevant(ByVal reType As FieldType) As Boolean
        Select Case reType
            ' ValidateRangeLowAndHigh returns True at once for any type not listed here, so the
            ' low-above-high check never runs for selection lists.
            Case FieldType.Numeric, FieldType.Currency, FieldType.Percentage, FieldType.Measurement,
                 FieldType.Date, FieldType.Time, FieldType.DateTime, FieldType.Binary, FieldType.Hex
                Return True
        End Select
        Return False
    End Function

    Public Function IsRangeLowAValidValuesList() As Boolean
        Return IsRangeLowAValidValuesList(meType)
    End Function

    ''' <summary>For selection lists RangeLow holds the values, separated by commas.</summary>
    Public Shared Function IsRangeLowAValidValuesList(ByVal reType As FieldType) As Boolean
        ' These two types make GetRangeSelectionList split RangeLow. UserSelectionList and
        ' CalculatedSelectionList do not.
        Return reType = FieldType.StandardSelectionList OrElse reType = FieldType.BooleanOR
    End Function

    Public Function GetRangeSelectionList() As KeyList
        Dim lzList As New KeyList
        If IsRangeLowAValidValuesList() Then
            ' For RangeLow " Red, Green,,Blue " the list is Red, Green, Blue. Entries are trimmed
            ' and empty ones skipped. For every other type the list is empty.
            For Each lstrValue As String In mstrRangeLow.Split(","c)
                If lstrValue.Trim <> "" Then lzList.Add(lstrValue.Trim)
            Next
        End If
        Return lzList
    End Function

    Public Function GetFieldTypeDescription() As String
        Return GetDescription(meType)
    End Function

    ''' <summary>The type's name for people; the enum's own names are ambiguous (several stand for one type).</summary>
    Public Shared Function GetDescription(ByVal reType As FieldType) As String
        ' Select Case matches by number, so every alias of a type gets that type's text. Unknown,
        ' and any cast integer not listed, falls through to "Unknown".
        Select Case reType
            Case FieldType.AlphaNumeric : Return "Text"
            Case FieldType.LargeText : Return "Large Text"
            Case FieldType.Numeric : Return "Numeric"
            Case FieldType.Currency : Return "Currency"
            Case FieldType.Percentage : Return "Percentage"
            Case FieldType.Measurement : Return "Measurement"
            Case FieldType.Date : Return "Date"
            Case FieldType.Time : Return "Time"
            Case FieldType.DateTime : Return "Date and Time"
            Case FieldType.Boolean : Return "Boolean"
            Case FieldType.BooleanOR : Return "Boolean OR List"
            Case FieldType.User : Return "User"
            Case FieldType.Group : Return "Group"
            Case FieldType.LinkTypeUser : Return "Link Type User"
            Case FieldType.LinkTypeGroup : Return "Link Type Group"
            Case FieldType.CIObject : Return "Item Reference"
            Case FieldType.FileAttachments : Return "File Attachments"
            Case FieldType.History : Return "History"
            Case FieldType.StandardSelectionList : Return "Selection List"
            Case FieldType.UserSelectionList : Return "User Selection List"
            Case FieldType.CalculatedSelectionList : Return "Calculated Selection List"
            Case FieldType.AdvancedFind : Return "Advanced Find"
            Case FieldType.Binary : Return "Binary"
            Case FieldType.Hex : Return "Hexadecimal"
            Case FieldType.Password : Return "Password"
            Case FieldType.Encrypted : Return "Encrypted Text"
            Case FieldType.GUID : Return "GUID"
            Case FieldType.Bitfield : Return "Bit Field"
            Case FieldType.IDType : Return "Item ID"
            Case FieldType.Summary : Return "Summary"
            Case FieldType.LastModifiedBy : Return "Last Modified By"
            Case FieldType.BucketReference : Return "Bucket"
            Case FieldType.StatusReference : Return "Status"
            Case FieldType.ItemTypeReference : Return "Item Type"
            Case FieldType.ActivityReference : Return "Activity Reference"
            Case FieldType.FieldUniqueRef : Return "Unique Field Reference"
            Case FieldType.ChoiceListItem : Return "Choice List Item"
            Case FieldType.ChoiceListRef : Return "Choice List Reference"
        End Select
        Return "Unknown"
    End Function

    Public Shared Function GetFieldFormatCharFromFieldType(ByVal reType As FieldType) As String
        ' The returned character is always one of mcstrFormatChars, so GetFieldFormat on "FLD:"
        ' plus this character reads back the matching FieldFormat. The validators branch on this
        ' character.
        Select Case reType
            Case FieldType.LargeText : Return "M"
            ' All four types map to F. ValidateRangeValue, ValidateRangeLowAndHigh and
            ' ValidateFieldValue therefore parse their ranges and values as Double.
            Case FieldType.Numeric, FieldType.Currency, FieldType.Percentage, FieldType.Measurement : Return "F"
            ' Binary and Hex map to I. None of the validators has a case for I, so their values
            ' and ranges are not parsed.
            Case FieldType.Binary, FieldType.Hex : Return "I"
            Case FieldType.Date, FieldType.Time, FieldType.DateTime : Return "D"
            Case FieldType.Boolean : Return "B"
            Case FieldType.User, FieldType.Group, FieldType.LinkTypeUser, FieldType.LinkTypeGroup, FieldType.CIObject,
                 FieldType.BucketReference, FieldType.StatusReference, FieldType.ItemTypeReference, FieldType.ActivityReference : Return "O"
            Case FieldType.FileAttachments : Return "T"
            Case FieldType.History : Return "H"
            Case FieldType.StandardSelectionList, FieldType.UserSelectionList, FieldType.CalculatedSelectionList, FieldType.BooleanOR : Return "L"
        End Select
        ' AlphaNumeric, Unknown, AdvancedFind, Password, Encrypted, GUID, Bitfield, IDType,
        ' Summary, LastModifiedBy, FieldUniqueRef, ChoiceListItem and ChoiceListRef all come here.
        ' ValidateFieldValue then checks them only by text length.
        Return "A"
    End Function

    ''' <summary>The format character is the one after "FLD:"; an ID without one is plain text.</summary>
    Public Shared Function GetFieldFormat(ByVal rstrFieldID As String) As FieldFormat
        ' "FLD:" alone is 4 characters and gives sText, as does Nothing. The prefix itself is not
        ' checked, so any string of five or more characters is judged by its fifth character.
        If rstrFieldID Is Nothing OrElse rstrFieldID.Length < 5 Then Return FieldFormat.sText
        ' The character is upper-cased, so "fld:mnotes" reads as M, MultiLineText. A character not
        ' in the list, such as Z, gives position -1 and falls back to sText.
        Dim lintPos As Int32 = mcstrFormatChars.IndexOf(Char.ToUpperInvariant(rstrFieldID(4)))
        Return If(lintPos < 0, FieldFormat.sText, CType(lintPos, FieldFormat))
    End Function

    ''' <summary>System fields are kept by the server on every item: "$" follows the format character (FLD:A$CINAME).</summary>
    Public Shared Function IsSystemField(ByVal rstrFieldID As String) As Boolean
        ' The ID needs at least six characters, a case-insensitive "FLD:" prefix and "$" at index
        ' 5, right after the format character. "FLD:$X" has "$" at index 4 and is not a system
        ' field.
        Return rstrFieldID IsNot Nothing AndAlso rstrFieldID.Length > 5 AndAlso rstrFieldID.StartsWith("FLD:", StringComparison.OrdinalIgnoreCase) AndAlso rstrFieldID(5) = "$"c
    End Function
#End Region

#Region " Validation (empty string = valid) "
    Public Shared Function ValidateId(ByVal rstrFieldID As String) As String
        ' Nothing fails here with the prefix message, so the later steps can read Length safely.
        ' The prefix match ignores case, like IsSystemField.
        If rstrFieldID Is Nothing OrElse Not rstrFieldID.StartsWith("FLD:", StringComparison.OrdinalIgnoreCase) Then Return "A field ID must start with 'FLD:'."
        ' "FLD:A" (5 characters) fails: the rule needs a format character plus at least one more.
        If rstrFieldID.Length < 6 Then Return "A field ID needs a format character and at least one more character after 'FLD:'."
        ' The loop checks from index 4, so the format character is held to the same letter, digit,
        ' "_" or "$" rule. The format character need not be one of mcstrFormatChars, and
        ' Char.IsLetterOrDigit also accepts non-ASCII letters.
        For Each lchr As Char In rstrFieldID.Substring(4)
            If Not (Char.IsLetterOrDigit(lchr) OrElse lchr = "_"c OrElse lchr = "$"c) Then Return "A field ID may only hold letters, digits, '_' and '$' after 'FLD:'."
        Next
        Return ""
    End Function

    Public Shared Function ValidateName(ByVal rstrName As String) As String
        ' A name of spaces only is rejected. The length test counts the untrimmed string, so 48
        ' letters plus 3 spaces (51) fails.
        If rstrName Is Nothing OrElse rstrName.Trim = "" Then Return "A name is required."
        If rstrName.Length > MaxNameLength Then Return "A name may be at most " & MaxNameLength & " characters long."
        Return ""
    End Function

    Public Shared Function ValidateDescription(ByVal rstrDescription As String) As String
        ' Nothing or "" is valid; a description is optional.
        If rstrDescription IsNot Nothing AndAlso rstrDescription.Length > MaxDescriptionLength Then Return "A description may be at most " & MaxDescriptionLength & " characters long."
        Return ""
    End Function

    Public Shared Function ValidateTextLength(ByVal rzValue As Object) As String
        Dim lintLength As Int32
        ' CStr lets the box hold a number or a string: 5 or "5" passes. "0", "4001", "12.5" and
        ' non-numeric text all fail. Int32.TryParse allows surrounding spaces and a sign.
        If Not Int32.TryParse(CStr(rzValue), lintLength) OrElse lintLength < 1 OrElse lintLength > MaxTextLength Then
            Return "The text length must be a whole number from 1 to " & MaxTextLength & "."
        End If
        Return ""
    End Function

    Public Shared Function ValidateRangeLow(ByVal rstrValue As String, ByVal reType As FieldType) As String
        ' The shared forms take the value and type from a caller, so a form can check its input
        ' before a FieldDef exists.
        Return ValidateRangeValue(rstrValue, reType, "low")
    End Function

    Public Shared Function ValidateRangeHigh(ByVal rstrValue As String, ByVal reType As FieldType) As String
        Return ValidateRangeValue(rstrValue, reType, "high")
    End Function

    Public Function ValidateRangeLow() As String
        ' The instance forms check the stored range against the stored type.
        Return ValidateRangeValue(mstrRangeLow, meType, "low")
    End Function

    Public Function ValidateRangeHigh() As String
        Return ValidateRangeValue(mstrRangeHigh, meType, "high")
    End Function

    ''' <summary>False when both ends are set and the low end lies above the high end.</summary>
    Public Function ValidateRangeLowAndHigh() As Boolean
        ' Nothing is compared when either end is empty or the type has no high range.
        If mstrRangeLow = "" OrElse mstrRangeHigh = "" OrElse Not IsRangeHighRelevant() Then Return True
        ' CDbl and CDate throw on text they cannot convert. Run ValidateRangeLow and
        ' ValidateRangeHigh first, so a bad stored range does not raise an exception here. For F,
        ' low "10" and high "5" gives False; equal ends give True.
        Select Case GetFieldFormatCharFromFieldType(meType)
            Case "F" : Return CDbl(mstrRangeLow) <= CDbl(mstrRangeHigh)
            Case "D" : Return CDate(mstrRangeLow) <= CDate(mstrRangeHigh)
        End Select
        ' Binary and Hex have a high range but map to I, so they land here and always pass.
        Return True
    End Function

    Private Shared Function ValidateRangeValue(ByVal rstrValue As String, ByVal reType As FieldType, ByVal rstrEnd As String) As String
        ' An empty end means no bound and is always valid.
        If rstrValue Is Nothing OrElse rstrValue = "" Then Return ""
        ' Only F and D types are parsed, and both use the current culture. Every other format
        ' accepts any text as a range value.
        Select Case GetFieldFormatCharFromFieldType(reType)
            Case "F"
                Dim ldbl As Double
                If Not Double.TryParse(rstrValue, ldbl) Then Return "The " & rstrEnd & " range value must be a number."
            Case "D"
                Dim ldte As Date
                If Not Date.TryParse(rstrValue, ldte) Then Return "The " & rstrEnd & " range value must be a date or time."
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Checks a value against the type, length and range of the field. A user field may hold a
    ''' group/user pair ("GRP:x/USR:y", "GRP:x/"), as the owner does.
    ''' </summary>
    Public Function ValidateFieldValue(ByVal rstrValue As String, ByVal rzCache As CacheBase) As String
        ' Empty is valid here; a required value is not checked by this method.
        If rstrValue Is Nothing OrElse rstrValue = "" Then Return ""
        Select Case GetFieldFormatCharFromFieldType(meType)
            Case "A", "M"
                ' With TextLength 10, an 11-character value fails. TextLength 0 means no limit.
                If mintTextLength > 0 AndAlso rstrValue.Length > mintTextLength Then Return "'" & mstrName & "' may be at most " & mintTextLength & " characters long."
            Case "F"
                Dim ldbl As Double
                If Not Double.TryParse(rstrValue, ldbl) Then Return "'" & mstrName & "' must be a number."
                ' Both bounds are inclusive: with RangeLow "0" and RangeHigh "100", "100" passes
                ' and "100.5" fails. CDbl reads the stored bound, so a non-numeric stored range
                ' throws here instead of returning a message.
                If mstrRangeLow <> "" AndAlso ldbl < CDbl(mstrRangeLow) Then Return "'" & mstrName & "' must not be below " & mstrRangeLow & "."
                If mstrRangeHigh <> "" AndAlso ldbl > CDbl(mstrRangeHigh) Then Return "'" & mstrName & "' must not be above " & mstrRangeHigh & "."
            Case "D"
                Dim ldte As Date
                ' Dates are only checked for parsing; the stored date range is not applied to the
                ' value.
                If Not Date.TryParse(rstrValue, ldte) Then Return "'" & mstrName & "' must be a date or time."
            Case "B"
                Dim lbln As Boolean
                ' The item form's Yes/No box stores "1" or "0".
                If Not Boolean.TryParse(rstrValue, lbln) AndAlso rstrValue <> "1" AndAlso rstrValue <> "0" Then Return "'" & mstrName & "' must be True or False."
            Case "L"
                ' Only StandardSelectionList values are checked against the list from RangeLow.
                ' BooleanOR, UserSelectionList and CalculatedSelectionList accept any value.
                If meType = FieldType.StandardSelectionList AndAlso Not GetRangeSelectionList.Contains(rstrValue) Then Return "'" & rstrValue & "' is not one of the values of '" & mstrName & "'."
            Case "O"
                ' Without a cache nothing is looked up. A value holding "/", such as
                ' "GRP:x/USR:y", passes without being looked up; any other value must exist in
                ' rzCache.Users.
                If rzCache IsNot Nothing AndAlso (meType = FieldType.User OrElse meType = FieldType.LinkTypeUser) AndAlso Not rstrValue.Contains("/") AndAlso Not rzCache.Users.Exists(rstrValue) Then Return "'" & rstrValue & "' is not a user."
                ' The group check has no "/" exemption, so the whole value, pair included, is
                ' looked up in rzCache.Groups.
                If rzCache IsNot Nothing AndAlso (meType = FieldType.Group OrElse meType = FieldType.LinkTypeGroup) AndAlso Not rzCache.Groups.Exists(rstrValue) Then Return "'" & rstrValue & "' is not a group."
        End Select
        Return ""
    End Function
#End Region

    Public Function Clone() As FieldDef
        ' The clone is a round trip through SerializeObject and the SerializedObject constructor,
        ' so every stored member is copied. A new member must be added to both, and to the full
        ' constructor, or clones lose it.
        Return New FieldDef(Me.SerializeObject)
    End Function

    Public Function XMLSerializeObject(ByVal rzSerializer As CimeraXMLSerializer) As Xml.XmlElement
        Return rzSerializer.Serialize(Me.SerializeObject)
    End Function

    Public Function GetXMLFormattedString() As String
        ' The element is built with a new serializer and handed to the shared formatter as its
        ' outer XML text.
        Return CimeraXMLSerializer.GetXMLFormattedString(XMLSerializeObject(New CimeraXMLSerializer).OuterXml)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' After the type name and Nothing, the twelve values follow in index order 0 to 11. The
        ' SerializedObject constructor reads them back by position, so the order must not change
        ' on either side.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrID, mstrName, mstrDescription, meType, mintTextLength,
                                    mstrRangeLow, mstrRangeHigh, mblnIsAudited, mblnIsAggregate, mblnStoreInReportingDb,
                                    mblnCopyOnClone, mstrComments)
    End Function

End Class

''' <summary>
''' The collection is keyed by field ID through KeyOf, and the base class's Exists and Item use that
''' key.
''' </summary>
<Serializable()>
Public Class FieldDefCollection
    Inherits ModelCollection(Of FieldDef)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' ReadMembers builds each entry through NewMember, which calls the FieldDef
        ' SerializedObject constructor.
        ReadMembers(rzSO)
    End Sub

    ''' <summary>The fields of both collections, the first one's first; an ID held by both is taken once.</summary>
    Public Sub New(ByVal rzFields1 As FieldDefCollection, ByVal rzFields2 As FieldDefCollection)
        ' Nothing inputs are skipped. The first collection wins on a shared ID: {FLD:A1, FLD:A2}
        ' and {FLD:A2, FLD:A3} give A1, A2 (from the first), A3.
        For Each lzFields As FieldDefCollection In {rzFields1, rzFields2}
            If lzFields Is Nothing Then Continue For
            For Each lzField As FieldDef In lzFields
                If Not Exists(lzField.ID) Then Add(lzField)
            Next
        Next
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As FieldDef) As String
        ' Two fields with the same ID count as one key. The merging constructor and the shared
        ' GetFieldDef depend on this.
        Return rzItem.ID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As FieldDef
        Return New FieldDef(rzSO)
    End Function

    Public Function GetFieldDef(ByVal rstrFieldID As String) As FieldDef
        ' No Exists check is made here. The shared overload below checks Exists before Item and
        ' returns Nothing for a missing ID.
        Return Me.Item(rstrFieldID)
    End Function

    Public Function FindByName(ByVal rstrName As String) As FieldDef
        ' The selector hands each field's Name to FindFirstNamed, which chooses the match.
        Return FindFirstNamed(rstrName, Function(lzField) lzField.Name)
    End Function

    Public ReadOnly Property FieldObjIDs() As KeyList
        Get
            Return Me.KeyList
        End Get
    End Property

    Public Function Clone() As FieldDefCollection
        ' Each entry is cloned through serialization, so changing a field in the copy does not
        ' touch the original.
        Dim lzClone As New FieldDefCollection
        For Each lzField As FieldDef In mzList
            lzClone.Add(lzField.Clone)
        Next
        Return lzClone
    End Function


    ''' <summary>The field from the local definitions, else from the inherited ones, or Nothing.</summary>
    Public Shared Function GetFieldDef(ByVal rzLocal As FieldDefCollection, ByVal rzInherited As FieldDefCollection, ByVal rstrFieldID As String) As FieldDef
        ' A local definition shadows an inherited one with the same ID. If FLD:Acolor is in both,
        ' the local one is returned; if it is only inherited, that one is returned. Either
        ' collection may be Nothing.
        If rzLocal IsNot Nothing AndAlso rzLocal.Exists(rstrFieldID) Then Return rzLocal.Item(rstrFieldID)
        If rzInherited IsNot Nothing AndAlso rzInherited.Exists(rstrFieldID) Then Return rzInherited.Item(rstrFieldID)
        Return Nothing
    End Function

End Class
