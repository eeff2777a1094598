''' <summary>
''' One node of a query's condition tree: an AND or OR of blocks, a field condition or a link
''' condition. NOT inverts the node's answer.
''' </summary>
<Serializable()>
Public MustInherit Class QueryBlock
    Implements ICimeraSerializable

    Public Property [NOT] As Boolean

    Public Function IsMatch(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        Return Evaluate(rzItem, rzResolver) Xor Me.NOT
    End Function

    Protected MustOverride Function Evaluate(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean

    Public MustOverride Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject

    ''' <summary>
    ''' Rebuilds the concrete block that a SerializedObject holds, picked by its class name.
    ''' </summary>
    Public Shared Function FromSO(ByVal rzSO As SerializedObject) As QueryBlock
        If rzSO Is Nothing Then Return Nothing
        Select Case rzSO.ClassName
            Case GetType(QueryAND).Name : Return New QueryAND(rzSO)
            Case GetType(QueryOR).Name : Return New QueryOR(rzSO)
            Case GetType(QueryCondition).Name : Return New QueryCondition(rzSO)
            Case GetType(QueryLink).Name : Return New QueryLink(rzSO)
            Case GetType(QueryLinkedItems).Name : Return New QueryLinkedItems(rzSO)
        End Select
        Throw New FormatException("Unknown query block " & rzSO.ClassName)
    End Function

End Class

''' <summary>
''' Blocks joined by AND (QueryAND) or OR (QueryOR). An empty AND is true, an empty OR false.
''' Slots: 0 NOT, 1.. the blocks.
''' </summary>
<Serializable()>
Public MustInherit Class QueryBlockList
    Inherits QueryBlock

    Public ReadOnly QueryBlocks As New List(Of QueryBlock)

    Protected Sub New(ByVal rzBlocks() As QueryBlock)
        If rzBlocks IsNot Nothing Then
            For Each lzBlock As QueryBlock In rzBlocks
                If lzBlock IsNot Nothing Then QueryBlocks.Add(lzBlock)
            Next
        End If
    End Sub

    Protected Sub New(ByVal rzSO As SerializedObject)
        Me.NOT = rzSO.GetBoolean(0)
        For lintSlot As Integer = 1 To rzSO.Count - 1
            QueryBlocks.Add(QueryBlock.FromSO(rzSO.GetSO(lintSlot)))
        Next
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing, Me.NOT)
        For Each lzBlock As QueryBlock In QueryBlocks
            lzSO.Add(lzBlock)
        Next
        Return lzSO
    End Function

End Class

<Serializable()>
Public Class QueryAND
    Inherits QueryBlockList

    Public Sub New(ByVal ParamArray rzBlocks() As QueryBlock)
        MyBase.New(rzBlocks)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Protected Overrides Function Evaluate(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        For Each lzBlock As QueryBlock In QueryBlocks
            If Not lzBlock.IsMatch(rzItem, rzResolver) Then Return False
        Next
        Return True
    End Function

End Class

<Serializable()>
Public Class QueryOR
    Inherits QueryBlockList

    Public Sub New(ByVal ParamArray rzBlocks() As QueryBlock)
        MyBase.New(rzBlocks)
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    Protected Overrides Function Evaluate(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        For Each lzBlock As QueryBlock In QueryBlocks
            If lzBlock.IsMatch(rzItem, rzResolver) Then Return True
        Next
        Return False
    End Function

End Class

''' <summary>
''' A test of one field against values. The values are text (IDs, names, numbers or dates in
''' yyyy-MM-dd HH:mm:ss). A field that holds an object ID also matches on that object's name, and a
''' group/user value (GRP:1/USR:2) on group-name/user-name; a group/user value with % (GRP:1/USR:%,
''' any user of the group, or GRP:%/USR:2, the user in any group) matches as LIKE.
''' Slots: 0 FieldID, 1 operator, 2 NOT, 3.. values.
''' </summary>
<Serializable()>
Public Class QueryCondition
    Inherits QueryBlock

    Public Enum QueryOperator
        Equals = 0
        NotEquals = 1
        GreaterThan = 2
        GreaterThanOrEquals = 3
        LessThan = 4
        LessThanOrEquals = 5
        [Like] = 6
        IsNull = 7
        IsNotNull = 8
        IsAnyOf = 9
        IsNoneOf = 10
        IsAnyLike = 11
    End Enum

    Public Property FieldID As String
    Public Property [Operator] As QueryOperator
    Public ReadOnly Values As New List(Of String)

    ''' <summary>
    ''' rzValue may be one value, a list of values (KeyList, Strings, any IEnumerable) or Nothing.
    ''' </summary>
    Public Sub New(ByVal rstrFieldID As String, ByVal reOperator As QueryOperator, Optional ByVal rzValue As Object = Nothing)
        FieldID = rstrFieldID
        [Operator] = reOperator
        If rzValue Is Nothing Then Return
        If TypeOf rzValue Is String Then
            AddValue(CStr(rzValue))
        ElseIf TypeOf rzValue Is IEnumerable Then
            For Each lzValue As Object In CType(rzValue, IEnumerable)
                AddValue(CStr(lzValue))
            Next
        Else
            AddValue(rzValue.ToString)
        End If
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        FieldID = rzSO.GetString(0)
        [Operator] = CType(rzSO.GetInt(1), QueryOperator)
        Me.NOT = rzSO.GetBoolean(2)
        For lintSlot As Integer = 3 To rzSO.Count - 1
            Values.Add(rzSO.GetString(lintSlot))
        Next
    End Sub

    Public Sub AddValue(ByVal rstrValue As String)
        Values.Add(rstrValue)
    End Sub

    Public ReadOnly Property ValueCount As Integer
        Get
            Return Values.Count
        End Get
    End Property

    Public Overrides Function SerializeObject() As SerializedObject
        Dim lzSO As New SerializedObject(Me.GetType.Name, Nothing, FieldID, [Operator], Me.NOT)
        For Each lstrValue As String In Values
            lzSO.Add(lstrValue)
        Next
        Return lzSO
    End Function

    Protected Overrides Function Evaluate(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        Dim lzHeld As New List(Of String)
        For Each lstrValue As String In rzItem.GetQueryValues(FieldID)
            If lstrValue IsNot Nothing AndAlso lstrValue <> "" Then lzHeld.Add(lstrValue)
        Next
        Select Case [Operator]
            Case QueryOperator.IsNull : Return lzHeld.Count = 0
            Case QueryOperator.IsNotNull : Return lzHeld.Count > 0
            Case QueryOperator.NotEquals, QueryOperator.IsNoneOf
                Return Not AnyMatches(lzHeld, QueryOperator.Equals, rzResolver)
            Case Else
                Return AnyMatches(lzHeld, [Operator], rzResolver)
        End Select
    End Function

    Private Function AnyMatches(ByVal rzHeld As List(Of String), ByVal reOperator As QueryOperator, ByVal rzResolver As IQueryResolver) As Boolean
        For Each lstrHeld As String In rzHeld
            Dim lzForms As New List(Of String) From {lstrHeld}
            If rzResolver IsNot Nothing Then
                ' A group/user value (GRP:1/USR:2) is also named part by part: Admins/Ann Smith.
                Dim lstrName As String = String.Join("/", lstrHeld.Split("/"c).Select(Function(lstrPart) If(rzResolver.GetObjectName(lstrPart), lstrPart)))
                If lstrName <> "" AndAlso lstrName <> lstrHeld Then lzForms.Add(lstrName)
            End If
            For Each lstrForm As String In lzForms
                For Each lstrValue As String In Values
                    If Matches(lstrForm, reOperator, lstrValue) Then Return True
                Next
            Next
        Next
        Return False
    End Function

    Private Shared Function Matches(ByVal rstrHeld As String, ByVal reOperator As QueryOperator, ByVal rstrValue As String) As Boolean
        Select Case reOperator
            Case QueryOperator.Equals, QueryOperator.IsAnyOf : Return QueryValueComparer.Compare(rstrHeld, rstrValue) = 0 OrElse (rstrValue.Contains("/") AndAlso rstrValue.Contains("%") AndAlso QueryValueComparer.IsLike(rstrHeld, rstrValue))
            Case QueryOperator.GreaterThan : Return QueryValueComparer.Compare(rstrHeld, rstrValue) > 0
            Case QueryOperator.GreaterThanOrEquals : Return QueryValueComparer.Compare(rstrHeld, rstrValue) >= 0
            Case QueryOperator.LessThan : Return QueryValueComparer.Compare(rstrHeld, rstrValue) < 0
            Case QueryOperator.LessThanOrEquals : Return QueryValueComparer.Compare(rstrHeld, rstrValue) <= 0
            Case QueryOperator.Like, QueryOperator.IsAnyLike : Return QueryValueComparer.IsLike(rstrHeld, rstrValue)
        End Select
        Return False
    End Function

End Class

''' <summary>
''' A link condition of CQL, linkname(FIND ...): true when the item links through the valid link
''' key (VLK:n:F or VLK:n:B) to at least one item the sub-query selects.
''' Slots: 0 NOT, 1 ValidLinkKey, 2 SubQuery.
''' </summary>
<Serializable()>
Public Class QueryLink
    Inherits QueryBlock

    Public Property ValidLinkKey As String
    Public Property SubQuery As CIQuery

    Public Sub New(ByVal rstrValidLinkKey As String, ByVal rzSubQuery As CIQuery)
        ValidLinkKey = rstrValidLinkKey
        SubQuery = rzSubQuery
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.NOT = rzSO.GetBoolean(0)
        ValidLinkKey = rzSO.GetString(1)
        If Not rzSO.IsNull(2) Then SubQuery = New CIQuery(rzSO.GetSO(2))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, Me.NOT, ValidLinkKey, SubQuery)
    End Function

    Protected Overrides Function Evaluate(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        For Each lstrID As String In rzResolver.GetLinkedObjectIDs(rzItem.QueryObjectID, ValidLinkKey)
            Dim lzLinked As IQueryTarget = rzResolver.GetItem(lstrID)
            If lzLinked Is Nothing Then Continue For
            If SubQuery Is Nothing OrElse SubQuery.IsMatch(lzLinked, rzResolver) Then Return True
        Next
        Return False
    End Function

End Class

''' <summary>
''' True for the items that the object ObjectID links to through ValidLinkKey.
''' Slots: 0 NOT, 1 ObjectID, 2 ValidLinkKey.
''' </summary>
<Serializable()>
Public Class QueryLinkedItems
    Inherits QueryBlock

    Public Property ObjectID As String
    Public Property ValidLinkKey As String

    Public Sub New(ByVal rstrObjectID As String, ByVal rzValidLinkKey As Object)
        ObjectID = rstrObjectID
        ValidLinkKey = rzValidLinkKey.ToString
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        Me.NOT = rzSO.GetBoolean(0)
        ObjectID = rzSO.GetString(1)
        ValidLinkKey = rzSO.GetString(2)
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, Me.NOT, ObjectID, ValidLinkKey)
    End Function

    Protected Overrides Function Evaluate(ByVal rzItem As IQueryTarget, ByVal rzResolver As IQueryResolver) As Boolean
        Return rzResolver.GetLinkedObjectIDs(ObjectID, ValidLinkKey).Contains(rzItem.QueryObjectID)
    End Function

End Class
