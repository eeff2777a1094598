' Holds settings for a grid summary: the summary type, the column IDs a count summary groups by
' and keys on, and, for group-by summaries, a shared field-lists object, rollup flag, row filter
' and key column. Count setters uppercase the column ID. Each has an overload taking a field ID
' and qualifier, which builds the ID as qualifier then field ID before delegating. The second
' count column is reported only while the type is CountOn2Columns.
Namespace Grid
    Public Class GridSummaryInformation
        Public Enum eSummaryType
            None
            CountOn1Column
            CountOn2Columns
            GroupBy
        End Enum
        Private mstrSummaryCount_GroupByColumnID1 As String
        Private mstrSummaryCount_GroupByColumn1Header As String
        Private mstrSummaryCount_IDOfColumnHoldingTheKey As String
        Private mstrSummaryCount_GroupByColumnID2 As String
        Private mstrSummaryGroupBy_FieldList As String
        Private mstrSummaryGroupBy_GroupByFieldList As String
        Private mblnSummaryGroupBy_Rollup As Boolean = False
        Private mstrSummaryGroupBy_RowFilter As String
        Private mstrSummaryGroupBy_IDOfColumnHoldingTheKey As String
        ''' <summary>
        ''' Created with the instance and returned by reference, so callers edit this object
        ''' directly, and the two field-list properties read from it.
        ''' </summary>
        Private mzSummaryGroupBy_GroupByFieldLists As New GridGroupByFieldLists
        Private meSummaryType As eSummaryType

        Public Sub New(ByVal reSummaryType As eSummaryType)
            ' Only the type is set here; every column ID starts as Nothing until a setter runs.
            meSummaryType = reSummaryType
        End Sub
        ''' <summary>
        ''' The type can change after construction, and the other settings are kept across a change.
        ''' </summary>
        Public Property SummaryType As eSummaryType
            'this one we have, others may be added progressively
            Get
                Return meSummaryType
            End Get
            Set(ByVal value As eSummaryType)
                meSummaryType = value
            End Set
        End Property
        Public ReadOnly Property SummaryCount_GroupByColumn1 As String
            Get
                Return mstrSummaryCount_GroupByColumnID1
            End Get
        End Property
        Public ReadOnly Property SummaryCount_GroupByColumn1Header As String
            Get
                Return mstrSummaryCount_GroupByColumn1Header
            End Get
        End Property
        Public ReadOnly Property SummaryCount_GroupByColumn2 As String
            Get
                ' A stored second column is hidden rather than cleared, so it reappears if the
                ' type is set back to CountOn2Columns.
                If Me.SummaryType = GridSummaryInformation.eSummaryType.CountOn2Columns Then
                    Return mstrSummaryCount_GroupByColumnID2
                Else
                    Return ""
                End If
            End Get
        End Property

        Public ReadOnly Property SummaryCount_IDOfColumnHoldingTheKey As String
            Get
                Return mstrSummaryCount_IDOfColumnHoldingTheKey
            End Get
        End Property
        Public Sub SetSummaryCount_GroupByColumn1(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnHeader As String)
            ' For example, qualifier X and field ID Name give column ID XNAME after the uppercase
            ' in the two-argument overload.
            SetSummaryCount_GroupByColumn1(rstrQualifier & rstrFieldID, rstrColumnHeader)
        End Sub

        Public Sub SetSummaryCount_GroupByColumn1(ByVal rstrColumnID As String, ByVal rstrColumnHeader As String)
            ' Only the ID is uppercased; the header keeps the case given.
            mstrSummaryCount_GroupByColumnID1 = rstrColumnID.ToUpper
            mstrSummaryCount_GroupByColumn1Header = rstrColumnHeader
        End Sub

        Public Sub SetSummaryCount_GroupByColumn2(ByVal rstrFieldID As String, ByVal rstrQualifier As String)
            SetSummaryCount_GroupByColumn2(rstrQualifier & rstrFieldID)
        End Sub

        Public Sub SetSummaryCount_GroupByColumn2(ByVal rstrColumnID As String)
            mstrSummaryCount_GroupByColumnID2 = rstrColumnID.ToUpper
        End Sub

        Public Sub SetSummaryCount_IDOfColumnHoldingTheKey(ByVal rstrColumnID As String)
            mstrSummaryCount_IDOfColumnHoldingTheKey = rstrColumnID.ToUpper
        End Sub

        Public Sub SetSummaryCount_IDOfColumnHoldingTheKey(ByVal rstrFieldID As String, ByVal rstrQualifier As String)
            ' Same field-then-qualifier parameter order as the other overloads, concatenated
            ' qualifier first.
            SetSummaryCount_IDOfColumnHoldingTheKey(rstrQualifier & rstrFieldID)
        End Sub

        Public ReadOnly Property SummaryGroupBy_FieldList_GroupByFieldsPlusAggFields As String
            Get
                ' Computed on each read from the field-lists object rather than stored.
                Return SummaryGroupBy_GroupByFieldLists.GetFieldList
            End Get
        End Property
        Public ReadOnly Property SummaryGroupBy_GroupByFieldList As String
            Get
                Return SummaryGroupBy_GroupByFieldLists.GetGroupByFieldList
            End Get
        End Property
        Public ReadOnly Property SummaryGroupBy_GroupByFieldLists As GridGroupByFieldLists
            Get
                Return mzSummaryGroupBy_GroupByFieldLists
            End Get
        End Property
        Public Property SummaryGroupBy_Rollup As Boolean
            Get
                Return mblnSummaryGroupBy_Rollup
            End Get
            Set(ByVal value As Boolean)
                mblnSummaryGroupBy_Rollup = value
            End Set
        End Property
        Public Property SummaryGroupBy_RowFilter As String
            Get
                Return mstrSummaryGroupBy_RowFilter
            End Get
            Set(ByVal value As String)
                ' Stored as given; no check is made here.
                mstrSummaryGroupBy_RowFilter = value
            End Set
        End Property

        Public Property SummaryGroupBy_IDOfColumnHoldingTheKey As String
            Get
                Return mstrSummaryGroupBy_IDOfColumnHoldingTheKey
            End Get
            Set(ByVal value As String)
                ' Stored exactly as given, with no uppercasing, unlike the count summary's key
                ' column.
                mstrSummaryGroupBy_IDOfColumnHoldingTheKey = value
            End Set
        End Property


    End Class
End Namespace
