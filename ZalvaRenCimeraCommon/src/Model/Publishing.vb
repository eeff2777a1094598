Imports System.Runtime.Serialization

<Flags()>
Public Enum PublishableItemTypeFlags
    Query = 1
    Dashboard = 2
    All = Query Or Dashboard
End Enum

''' <summary>
''' Who owns a published query or dashboard and who may see it. Private items are owned by a user
''' (USR:) and seen by that user only; public items are owned by a group (GRP:) and seen by the
''' members of the permitted groups (by everyone when none are listed) and of the owning group.
''' </summary>
<Serializable()>
Public Class PublishingOptions
    Implements ICimeraSerializable

    Private mstrName As String
    Private mstrShortcutCategory As String
    Private mstrDescription As String
    Private mstrOwner As String
    Private mzPermittedGroups As KeyList

    ''' <summary>
    ''' Turns each Nothing string into "" and a missing group list into an empty KeyList, so later
    ''' members never test for Nothing. The permitted groups are taken through the list's own Clone,
    ''' not as the caller's instance.
    ''' </summary>
    Public Sub New(ByVal rstrName As String, ByVal rstrShortcutCategory As String, ByVal rstrDescription As String,
                   ByVal rstrOwner As String, ByVal rzPermittedGroups As KeyList)
        mstrName = If(rstrName, "")
        mstrShortcutCategory = If(rstrShortcutCategory, "")
        mstrDescription = If(rstrDescription, "")
        mstrOwner = If(rstrOwner, "")
        mzPermittedGroups = If(rzPermittedGroups Is Nothing, New KeyList, rzPermittedGroups.Clone)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Reads the fields in the order SerializeObject writes them. Slot 4 is the nested record
        ' of the group list, which is rebuilt as a new KeyList.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), rzSO.GetString(3), New KeyList(rzSO.GetSO(4)))
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            ' Only the empty name is replaced; a name made of spaces is returned as it stands.
            Return If(mstrName = "", "(untitled)", mstrName)
        End Get
    End Property

    Public ReadOnly Property ShortcutCategory() As String
        Get
            Return mstrShortcutCategory
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return mstrDescription
        End Get
    End Property

    Public ReadOnly Property Owner() As String
        Get
            Return mstrOwner
        End Get
    End Property

    Public ReadOnly Property PermittedGroups() As KeyList
        Get
            Return mzPermittedGroups
        End Get
    End Property

    Public ReadOnly Property IsPrivate() As Boolean
        Get
            ' Private depends only on the owner ID's object type. An owner that the check does not
            ' report as a user counts as public through IsPublic.
            Return mstrOwner.IsCimeraObjectType(CimeraObjectType.User)
        End Get
    End Property

    Public ReadOnly Property IsPublic() As Boolean
        Get
            Return Not IsPrivate
        End Get
    End Property

    Public Function IsVisibleToUser(ByVal rstrUserObjectID As String, ByVal rzGroupObjectIDs As KeyList) As Boolean
        ' Private items ignore groups entirely. The owner ID is compared with the caller's user ID
        ' ordinally, ignoring case.
        If IsPrivate Then Return String.Equals(mstrOwner, rstrUserObjectID, StringComparison.OrdinalIgnoreCase)
        ' An empty permitted list opens a public item to everyone, even when the caller passes no
        ' groups.
        If mzPermittedGroups.Count = 0 Then Return True
        ' Once permitted groups are set, a caller with no group list sees nothing, and the
        ' Contains calls below are never reached with Nothing.
        If rzGroupObjectIDs Is Nothing Then Return False
        ' Membership of the owning group grants access even when that group is not among the
        ' permitted ones. Example: owner GRP:a, permitted {GRP:b} and user groups {GRP:a} gives
        ' True.
        If rzGroupObjectIDs.Contains(mstrOwner) Then Return True
        ' Otherwise one shared group is enough: the loop returns at the first hit and falls
        ' through to False when none is shared.
        For Each lstrGroup As String In mzPermittedGroups
            If rzGroupObjectIDs.Contains(lstrGroup) Then Return True
        Next
        Return False
    End Function

    Public Function IsChanged(ByVal rzOther As PublishingOptions) As Boolean
        ' Compares the full serialized texts, so a difference in any field, the description
        ' included, counts as a change. Passing Nothing always counts as a change.
        Return rzOther Is Nothing OrElse rzOther.SerializeObject.ToString <> Me.SerializeObject.ToString
    End Function

    Public Function Clone() As PublishingOptions
        ' Copies by a serialize-and-rebuild round trip, so the clone's group list is rebuilt from
        ' the record rather than being this instance's list.
        Return New PublishingOptions(Me.SerializeObject)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' The argument order here fixes the slots the record constructor reads (0 to 4). The class
        ' name written is the runtime type's name.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrName, mstrShortcutCategory, mstrDescription, mstrOwner, mzPermittedGroups)
    End Function

End Class

''' <summary>A published query or dashboard (QRY:...). The base record holds ID and publishing options.</summary>
<Serializable()>
Public MustInherit Class PublishableItem
    Inherits StoredCimeraObject

    ''' <summary>
    ''' Not forced to a value: the first constructor stores whatever it is given, and every
    ''' visibility check goes through it.
    ''' </summary>
    Private mzPublishingOptions As PublishingOptions

    ''' <summary>
    ''' Sets the inherited object ID field directly, turning Nothing into "". UserQuery and
    ''' Dashboard pass "" when building a new item.
    ''' </summary>
    Protected Sub New(ByVal rstrObjectID As String, ByVal rzPublishingOptions As PublishingOptions)
        mstrObjectID = If(rstrObjectID, "")
        mzPublishingOptions = rzPublishingOptions
    End Sub

    Protected Sub New(ByVal rzBaseSO As SerializedObject)
        ' Reads the base record that SerializeObject below writes: slot 0 is the ID and slot 1 is
        ' the publishing options record.
        Me.New(rzBaseSO.GetString(0), New PublishingOptions(rzBaseSO.GetSO(1)))
    End Sub

    ''' <summary>Rebuilds the query or dashboard a record holds, chosen by its class name.</summary>
    Public Shared Function GetPublishableItem(ByVal rzSO As SerializedObject) As PublishableItem
        ' A missing record yields Nothing rather than an error.
        If rzSO Is Nothing Then Return Nothing
        ' Matches the class name each subclass writes through Me.GetType.Name. A new subclass
        ' needs its own Case here; otherwise its records reach the FormatException below.
        Select Case rzSO.ClassName
            Case GetType(UserQuery).Name : Return New UserQuery(rzSO)
            Case GetType(Dashboard).Name : Return New Dashboard(rzSO)
        End Select
        Throw New FormatException("Unknown publishable item " & rzSO.ClassName)
    End Function

    Public Property PublishingOptions() As PublishingOptions
        Get
            Return mzPublishingOptions
        End Get
        Set(ByVal value As PublishingOptions)
            mzPublishingOptions = value
        End Set
    End Property

    ''' <summary>
    ''' Each subclass returns its single flag, so callers can test an item against a
    ''' PublishableItemTypeFlags mask.
    ''' </summary>
    Public MustOverride ReadOnly Property ItemType() As PublishableItemTypeFlags

    Public Function IsVisibleToUser(ByVal rstrUserObjectID As String, ByVal rzGroupObjectIDs As KeyList) As Boolean
        ' The whole rule lives in PublishingOptions.IsVisibleToUser, so this needs
        ' PublishingOptions to be set.
        Return mzPublishingOptions.IsVisibleToUser(rstrUserObjectID, rzGroupObjectIDs)
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        ' Writes the fixed name "PublishableItem" rather than the runtime type, as the base part
        ' nested inside each subclass record. Subclasses read it back through SerializedBaseClass.
        Return New SerializedObject("PublishableItem", Nothing, mstrObjectID, mzPublishingOptions)
    End Function

End Class

<Serializable()>
Public Class PublishableItemCollection
    Inherits ModelCollection(Of PublishableItem)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As PublishableItem) As String
        ' Members are keyed by object ID, so items built new, which all carry the empty ID,
        ' produce the same key.
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As PublishableItem
        ' Dispatches on each member's class name through GetPublishableItem. Queries and
        ' dashboards can therefore share one collection record, and an unknown class raises
        ' FormatException.
        Return PublishableItem.GetPublishableItem(rzSO)
    End Function

End Class

''' <summary>
''' A prompt the user answers when a query runs (e.g. "which server?"); the answer replaces the
''' symbolic's name in the query.
''' </summary>
<Serializable()>
Public Class QuerySymbolic
    Implements ICimeraSerializable

    ''' <summary>
    ''' Symbolic types are stored as integers and cast back on reading, so these numbers must stay
    ''' fixed for saved records to read back correctly.
    ''' </summary>
    Public Enum SymbolicType
        Text = 0
        Item = 1
        ItemVersion = 2
    End Enum

    ''' <summary>
    ''' The five fields are written by SerializeObject in this order and read back from slots 0 to 4
    ''' by the record constructor. A new field must be added at the same position in both places.
    ''' </summary>
    Private mstrName As String
    Private meType As SymbolicType
    Private mstrUserPrompt As String
    Private mstrWhereCondition As String
    Private mblnIsContextMenuEnabled As Boolean

    Public Sub New(ByVal rstrName As String, ByVal reType As SymbolicType, ByVal rstrUserPrompt As String,
                   ByVal rstrWhereCondition As String, ByVal rblnIsContextMenuEnabled As Boolean)
        ' Nothing strings become "", so GetItemTypeId can trim the condition without a null test.
        mstrName = If(rstrName, "")
        meType = reType
        mstrUserPrompt = If(rstrUserPrompt, "")
        mstrWhereCondition = If(rstrWhereCondition, "")
        mblnIsContextMenuEnabled = rblnIsContextMenuEnabled
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), CType(rzSO.GetInt(1), SymbolicType), rzSO.GetString(2), rzSO.GetString(3), rzSO.GetBoolean(4))
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property Type() As SymbolicType
        Get
            Return meType
        End Get
    End Property

    Public ReadOnly Property UserPrompt() As String
        Get
            Return mstrUserPrompt
        End Get
    End Property

    ''' <summary>For item symbolics, the item type whose items are offered ("TYP:x" or "TYP:x WHERE ...").</summary>
    Public ReadOnly Property WhereCondition() As String
        Get
            Return mstrWhereCondition
        End Get
    End Property

    ''' <summary>Whether the query is offered on the context menu of items the symbolic accepts.</summary>
    Public ReadOnly Property IsContextMenuEnabled() As Boolean
        Get
            Return mblnIsContextMenuEnabled
        End Get
    End Property

    Public ReadOnly Property IsSelectVersion() As Boolean
        Get
            ' Only the ItemVersion kind asks for a version; Item and Text do not.
            Return meType = SymbolicType.ItemVersion
        End Get
    End Property

    ''' <summary>The item type at the start of the condition, or "" for text symbolics.</summary>
    Public Function GetItemTypeId() As String
        ' Text symbolics have no item type; Item and ItemVersion go on to parse the condition.
        If meType = SymbolicType.Text Then Return ""
        Dim lstrCondition As String = mstrWhereCondition.Trim
        ' The type ends at the first space or "(". Example: "  TYP:x WHERE a=1" trims to "TYP:x
        ' WHERE a=1", where the first space is at index 5, giving "TYP:x". "TYP:x(...)" also gives
        ' "TYP:x".
        Dim lintEnd As Int32 = lstrCondition.IndexOfAny(New Char() {" "c, "("c})
        ' When neither character is present, the whole trimmed condition is the type. An empty
        ' condition gives "".
        Return If(lintEnd < 0, lstrCondition, lstrCondition.Substring(0, lintEnd))
    End Function

    Public Function Clone() As QuerySymbolic
        ' Copies by a round trip through the serialized form, so the copy is a separate instance
        ' built from the record.
        Return New QuerySymbolic(Me.SerializeObject)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' The enum is written by value and read back with GetInt, so the order here must match the
        ' record constructor's slots.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrName, meType, mstrUserPrompt, mstrWhereCondition, mblnIsContextMenuEnabled)
    End Function

End Class

<Serializable()>
Public Class QuerySymbolicCollection
    Inherits ModelCollection(Of QuerySymbolic)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As QuerySymbolic) As String
        ' Keyed by name, which is what FindMissingSymbolics looks up with Exists.
        Return rzItem.Name
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As QuerySymbolic
        Return New QuerySymbolic(rzSO)
    End Function

    Public Function Clone() As QuerySymbolicCollection
        ' Copies by rebuilding from its own record, so each member of the copy is a new
        ' QuerySymbolic.
        Return New QuerySymbolicCollection(Me.SerializeObject)
    End Function

    Public Function IsChanged(ByVal rzOther As QuerySymbolicCollection) As Boolean
        ' Any difference in the serialized text counts as a change, whether a changed prompt or an
        ' added symbolic. Passing Nothing counts as changed.
        Return rzOther Is Nothing OrElse rzOther.SerializeObject.ToString <> Me.SerializeObject.ToString
    End Function

End Class

''' <summary>
''' A saved query: CQL text, a query-builder query (a serialized CIQuery) or reporting-database
''' SQL, with its symbolics and how its results are shown.
''' </summary>
<Serializable()>
Public Class UserQuery
    Inherits PublishableItem

    ''' <summary>
    ''' Several names share each value, but only the number is read back (through GetInt). After a
    ''' round trip, eCQL, eDirectCql, CIMContainer and cql are one and the same value.
    ''' </summary>
    Public Enum QueryType
        cql = 0
        querybuilder = 1
        reportingdbsql = 2
        eCQL = cql : eDirectCql = cql : CIMContainer = cql
        Cimera = querybuilder : eCICriteria = querybuilder : eGraphical = querybuilder : Wizard = querybuilder
        Reporting = reportingdbsql : eDirectSql = reportingdbsql : SQL = reportingdbsql : Table = reportingdbsql
    End Enum

    ''' <summary>
    ''' As with QueryType, eGrid and eDefault are only other names for Grid (0).
    ''' </summary>
    Public Enum ViewType
        Grid = 0
        Chart = 1
        List = 2
        eGrid = Grid : eDefault = Grid
    End Enum

    ''' <summary>
    ''' These fields are written after the base record in this order and read back from slots 0 to 5
    ''' by the record constructor.
    ''' </summary>
    Private meType As QueryType
    Private mstrQueryString As String
    Private mstrChartConfig As String
    Private mstrGridXmlConfig As String
    Private meDefaultView As ViewType
    Private mzSymbolics As QuerySymbolicCollection

    ''' <summary>The chart settings are held in their serialized text form.</summary>
    Public Sub New(ByVal rzPublishingOptions As PublishingOptions, ByVal reType As QueryType, ByVal rstrQueryString As String,
                   ByVal rstrChartConfig As String, ByVal rstrGridXmlConfig As String, ByVal reDefaultView As ViewType,
                   Optional ByVal rzSymbolics As QuerySymbolicCollection = Nothing)
        ' A new query starts with an empty object ID.
        MyBase.New("", rzPublishingOptions)
        meType = reType
        mstrQueryString = If(rstrQueryString, "")
        mstrChartConfig = If(rstrChartConfig, "")
        mstrGridXmlConfig = If(rstrGridXmlConfig, "")
        meDefaultView = reDefaultView
        ' A missing symbolics collection becomes an empty one, so FindMissingSymbolics can call
        ' Exists without a null test.
        mzSymbolics = If(rzSymbolics, New QuerySymbolicCollection)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' The ID and publishing options come from the nested base record; this class's own fields
        ' start at slot 0 of the outer record.
        MyBase.New(rzSO.SerializedBaseClass)
        meType = CType(rzSO.GetInt(0), QueryType)
        mstrQueryString = rzSO.GetString(1)
        mstrChartConfig = rzSO.GetString(2)
        mstrGridXmlConfig = rzSO.GetString(3)
        meDefaultView = CType(rzSO.GetInt(4), ViewType)
        mzSymbolics = New QuerySymbolicCollection(rzSO.GetSO(5))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Rebuilds the object from the serialized text stored under "BASE", the same key that
        ' MemberPrivileges.GetObjectData writes. The text is parsed into a SerializedObject and
        ' handed to the record constructor.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Overrides ReadOnly Property ItemType() As PublishableItemTypeFlags
        Get
            Return PublishableItemTypeFlags.Query
        End Get
    End Property

    Public ReadOnly Property Type() As QueryType
        Get
            Return meType
        End Get
    End Property

    Public ReadOnly Property QueryString() As String
        Get
            Return mstrQueryString
        End Get
    End Property

    Public ReadOnly Property ChartConfig() As String
        Get
            Return mstrChartConfig
        End Get
    End Property

    Public ReadOnly Property GridXmlConfig() As String
        Get
            Return mstrGridXmlConfig
        End Get
    End Property

    Public ReadOnly Property DefaultView() As ViewType
        Get
            Return meDefaultView
        End Get
    End Property

    Public ReadOnly Property Symbolics() As QuerySymbolicCollection
        Get
            Return mzSymbolics
        End Get
    End Property

    ''' <summary>The names of the "[name]" placeholders in the query text that no symbolic defines (not a column after "." nor a date symbolic, nor a CQL name: an item type after FIND, a field before its operator or a link before its "(").</summary>
    Public Function FindMissingSymbolics() As KeyList
        Dim lzMissing As New KeyList
        ' Group 1 is the text between the brackets, which may not itself contain brackets, so "[]"
        ' never matches. Example: in "FIND [T] WHERE [F] = '[s]' AND x.[c]", only "s" is taken.
        ' [T] follows FIND, [F] comes before "=", and [c] follows ".".
        For Each lzMatch As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(mstrQueryString, "(?<!\.|\bFIND\s+)\[([^\[\]]+)\](?!\s*([=<>!(]|(LIKE|ISNULL|ISNOTNULL|IN|NOTIN|INLIKE)\b))", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim lstrName As String = lzMatch.Groups(1).Value
            ' AddIfNotPresent lists a placeholder once even when the query text uses it several
            ' times.
            If Not mzSymbolics.Exists(lstrName) AndAlso Not CQLDates.IsSymbolic(lstrName) Then lzMissing.AddIfNotPresent(lstrName)
        Next
        Return lzMissing
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        ' The base record goes in as the nested parent, and the fields follow in the order the
        ' record constructor reads them.
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, meType, mstrQueryString, mstrChartConfig, mstrGridXmlConfig, meDefaultView, mzSymbolics)
    End Function

End Class

''' <summary>One panel of a dashboard: a saved query shown at a size, as grid or chart.</summary>
<Serializable()>
Public Class DashboardElement
    Implements ICimeraSerializable

    ''' <summary>
    ''' These fields are written as ID, title, view, height, width, expand. Height comes before
    ''' width in the record, in the constructor's parameters and in the record constructor's reads
    ''' alike.
    ''' </summary>
    Private mstrQueryObjId As String
    Private mstrTitle As String
    Private mintWidth As Int32
    Private mintHeight As Int32
    Private mblnExpandWidth As Boolean
    Private meView As UserQuery.ViewType

    Public Sub New(ByVal rstrQueryObjId As String, ByVal rstrTitle As String, ByVal reView As UserQuery.ViewType, ByVal rintHeight As Int32,
                   ByVal rintWidth As Int32, ByVal rblnExpandWidth As Boolean)
        ' Nothing turns into "" for the query ID and the title. The sizes and the view are stored
        ' as given, without range checks.
        mstrQueryObjId = If(rstrQueryObjId, "")
        mstrTitle = If(rstrTitle, "")
        mintWidth = rintWidth
        mintHeight = rintHeight
        mblnExpandWidth = rblnExpandWidth
        meView = reView
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slot 3 is the height and slot 4 the width, matching the parameter order of the
        ' constructor it calls.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), CType(rzSO.GetInt(2), UserQuery.ViewType), rzSO.GetInt(3), rzSO.GetInt(4), rzSO.GetBoolean(5))
    End Sub

    Public ReadOnly Property QueryObjId() As String
        Get
            Return mstrQueryObjId
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return mstrTitle
        End Get
    End Property

    Public ReadOnly Property Width() As Int32
        Get
            Return mintWidth
        End Get
    End Property

    Public ReadOnly Property Height() As Int32
        Get
            Return mintHeight
        End Get
    End Property

    Public ReadOnly Property ExpandWidth() As Boolean
        Get
            Return mblnExpandWidth
        End Get
    End Property

    Public ReadOnly Property View() As UserQuery.ViewType
        Get
            Return meView
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrQueryObjId, mstrTitle, meView, mintHeight, mintWidth, mblnExpandWidth)
    End Function

End Class

''' <summary>The panels of a dashboard, top to bottom.</summary>
<Serializable()>
Public Class DashboardElementList
    Inherits SerializableList(Of DashboardElement)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    ''' <summary>
    ''' Called for each serialized element. It appends a rebuilt DashboardElement, so the list keeps
    ''' the order in which the members arrive.
    ''' </summary>
    Protected Overrides Sub NewMember(ByVal rzSO As SerializedObject)
        Add(New DashboardElement(rzSO))
    End Sub

End Class

''' <summary>A published page of query panels, in order.</summary>
<Serializable()>
Public Class Dashboard
    Inherits PublishableItem

    Private mzElements As DashboardElementList

    Public Sub New(ByVal rzPublishingOptions As PublishingOptions, ByVal rzElements As DashboardElementList)
        MyBase.New("", rzPublishingOptions)
        ' A missing element list becomes an empty one. Like a new query, a new dashboard starts
        ' with an empty object ID.
        mzElements = If(rzElements, New DashboardElementList)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO.SerializedBaseClass)
        ' Slot 0 of the outer record is the element list record; the ID and options come from the
        ' nested base record.
        mzElements = New DashboardElementList(rzSO.GetSO(0))
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Parses the serialized text stored under "BASE" and hands it to the record constructor.
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Overrides ReadOnly Property ItemType() As PublishableItemTypeFlags
        Get
            ' Returns the Dashboard flag, so a mask of Query alone excludes dashboards.
            Return PublishableItemTypeFlags.Dashboard
        End Get
    End Property

    Public ReadOnly Property Elements() As DashboardElementList
        Get
            Return mzElements
        End Get
    End Property

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, MyBase.SerializeObject, mzElements)
    End Function

End Class

''' <summary>A query kept in the user's settings: CQL text, or a query-builder query when CIQuery is set.</summary>
<Serializable()>
Public Class NamedQuery
    Inherits CimeraObject
    Implements ICimeraSerializable

    ''' <summary>
    ''' Holds its own ID field, which is returned through the ObjectID override rather than through
    ''' a base field.
    ''' </summary>
    Private mstrObjectID As String
    Private mstrName As String
    Private mstrCQL As String
    Private mzCIQuery As CIQuery

    ''' <summary>
    ''' Nothing strings become "". The query-builder query stays Nothing here, which is what marks a
    ''' CQL query.
    ''' </summary>
    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrCQL As String)
        mstrObjectID = If(rstrObjectID, "")
        mstrName = If(rstrName, "")
        mstrCQL = If(rstrCQL, "")
    End Sub

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rzCIQuery As CIQuery)
        ' The CQL text is "" whenever a query-builder query is given.
        Me.New(rstrObjectID, rstrName, "")
        mzCIQuery = rzCIQuery
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2))
        ' Slot 3 is Nothing when no query-builder query was saved, so the query is rebuilt only
        ' when that slot is present.
        If Not rzSO.IsNull(3) Then mzCIQuery = New CIQuery(rzSO.GetSO(3))
    End Sub

    Public Overrides ReadOnly Property ObjectID() As String
        Get
            Return mstrObjectID
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property CQL() As String
        Get
            Return mstrCQL
        End Get
    End Property

    Public ReadOnly Property CIQuery() As CIQuery
        Get
            Return mzCIQuery
        End Get
    End Property

    Public Function XMLSerializeObject(ByVal rzSerializer As CimeraXMLSerializer) As Xml.XmlElement
        ' Builds the record first and then hands it to the XML serializer the caller supplies.
        Return rzSerializer.Serialize(Me.SerializeObject)
    End Function

    Public Function GetXMLFormattedString() As String
        ' Uses a fresh serializer, takes the element's outer XML text and formats it through
        ' CimeraXMLSerializer.GetXMLFormattedString.
        Return CimeraXMLSerializer.GetXMLFormattedString(XMLSerializeObject(New CimeraXMLSerializer).OuterXml)
    End Function

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' Slot 3 holds the query-builder query or Nothing, which the record constructor checks
        ' with IsNull.
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrObjectID, mstrName, mstrCQL, mzCIQuery)
    End Function

End Class

<Serializable()>
Public Class NamedQueryCollection
    Inherits ModelCollection(Of NamedQuery)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As NamedQuery) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As NamedQuery
        Return New NamedQuery(rzSO)
    End Function

End Class
