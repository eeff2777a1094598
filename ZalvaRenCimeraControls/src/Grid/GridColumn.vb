' Describes one grid column: its identity, data type, width policy, sort and group-by state,
' summary flags and appearance. The constructor builds an upper-cased column ID from the field ID
' and qualifier and infers the type from the field ID's prefix. GetGridColumnType turns that type
' into the System.Type that GridDataTable gives the matching DataColumn. Width, WidthAutoResize,
' SortDescended and GroupBy each change a second field when set, so the order in which these
' properties are set decides the final state.
Imports ZalvaRen.Cimera.Common

Namespace Grid
Public Class GridColumn
    Public Enum eGridColumnType
        Int64
        [Double]
        [String]
        DateTime
    End Enum

    Private mzAllowRowSummaries As ge_TriState = ge_TriState.useDefault
    ''' <summary>
    ''' A value of -1 means no explicit width. It works with mzWidthAutoResize, and the Width and
    ''' WidthAutoResize setters keep the two opposed.
    ''' </summary>
    Private mintWidth As Int32 = -1
    Private mblnHidden As Boolean = False
    Private mzWidthAutoResize As ge_TriState = ge_TriState.yes
    Private mstrFormat As String = ""
    Public IncludeHeaderWidthWhenAutoResizingColumn As Boolean = True

    Private mstrColumnID As String = ""
    Private mstrFieldID As String = ""
    Private mstrQualifier As String = ""
    Private mstrTitle As String = ""
    ''' <summary>
    ''' String is the fallback type when the field ID starts with none of the prefixes the
    ''' constructor recognises.
    ''' </summary>
    Private mzColumnType As eGridColumnType = eGridColumnType.String

    Private mzGridColumnAppearance As GridAppearance = New GridAppearance()

    Public MultiLine As Boolean = False
    Public FixedColumn As Boolean = False

    Private mblnIsSorted As Boolean = False
    Private mblnSortedDescended As Boolean = False
    Private mblnAllowSorting As Boolean = True
    Private mblnGroupBy As Boolean = False
    Private mblnSummarise_Sum As Boolean = False
    Private mblnSummarise_Count As Boolean = False

    Public Tag As Object

    Public Sub New(ByVal rstrColumnID As String, ByVal rstrColumnTitle As String)
        Me.New(rstrColumnID, "", rstrColumnTitle)
    End Sub

    ''' <summary>
    ''' The column ID is the qualifier plus the field ID, both upper-cased.
    ''' GridDataRow.AddCell_FromValue builds its keys from the same two parts. For example, field
    ''' "fld:i_qty" with qualifier "a." gives ColumnID "A.FLD:I_QTY" and type Int64.
    ''' </summary>
    Public Sub New(ByVal rstrFieldID As String, ByVal rstrQualifier As String, ByVal rstrColumnTitle As String)
        mstrFieldID = rstrFieldID.ToUpper
        mstrTitle = rstrColumnTitle
        If rstrQualifier = "" Then
            mstrColumnID = mstrFieldID
        Else
            mstrColumnID = rstrQualifier.ToUpper & mstrFieldID
        End If

        ' Prefixes are tested in order against the upper-cased field ID, and the first match wins.
        ' If nothing matches, the type stays String. The title is kept exactly as given.
        Select Case True
            Case mstrFieldID.StartsWith("FLD:I")
                Me.ColumnType = eGridColumnType.Int64
            Case mstrFieldID.StartsWith("FLD:F")
                Me.ColumnType = eGridColumnType.Double
            Case mstrFieldID.StartsWith("VLK:")
                Me.ColumnType = eGridColumnType.String
        End Select
    End Sub
    ''' <summary>
    ''' Maps the column type to the CLR type that GridDataTable.ToDataTable_Standard uses for the
    ''' DataColumn. Case Else only fires for a value cast from outside the enum.
    ''' </summary>
    Public Function GetGridColumnType() As System.Type
        Select Case ColumnType
            Case eGridColumnType.DateTime
                Return GetType(System.DateTime)
            Case eGridColumnType.Int64
                Return GetType(Int64)
            Case eGridColumnType.Double
                Return GetType(Double)
            Case eGridColumnType.String
                Return GetType(String)
            Case Else
                Throw New UnexpectedEnumValueException(Of eGridColumnType)(ColumnType)
        End Select
    End Function

    Public ReadOnly Property ColumnID() As String
        Get
            Return mstrColumnID
        End Get
    End Property
    Public ReadOnly Property Title() As String
        Get
            Return mstrTitle
        End Get
    End Property
    Public Property Hidden() As Boolean
        Get
            Return mblnHidden
        End Get
        Set(ByVal Value As Boolean)
            mblnHidden = Value
        End Set
    End Property
    Public Property Width() As Int32
        Get
            Return mintWidth
        End Get
        Set(ByVal Value As Int32)
            ' An explicit width turns auto-resize off.
            mintWidth = Value
            mzWidthAutoResize = ge_TriState.no
        End Set
    End Property
    Public Property WidthAutoResize() As ge_TriState
        Get
            Return mzWidthAutoResize
        End Get
        Set(ByVal Value As ge_TriState)
            ' Any assignment here, even ge_TriState.no, discards an explicit width. When both are
            ' wanted, set WidthAutoResize before Width.
            mzWidthAutoResize = Value
            'Set the Width to undefined
            mintWidth = -1
        End Set
    End Property
    Public Property AllowRowSummaries() As ge_TriState
        Get
            Return mzAllowRowSummaries
        End Get
        Set(ByVal Value As ge_TriState)
            mzAllowRowSummaries = Value
        End Set
    End Property
    Public Property ColumnType() As eGridColumnType
        Get
            Return mzColumnType
        End Get
        Set(ByVal Value As eGridColumnType)
            mzColumnType = Value
        End Set
    End Property
    Public Property Format() As String
        Get
            Return mstrFormat
        End Get
        Set(ByVal Value As String)
            mstrFormat = Value
        End Set
    End Property
    Public Property IsSorted() As Boolean
        Get
            Return mblnIsSorted
        End Get
        Set(ByVal Value As Boolean)
            mblnIsSorted = Value
        End Set
    End Property
    Public Property SortDescended() As Boolean
        Get
            Return mblnSortedDescended
        End Get
        Set(ByVal Value As Boolean)
            ' Choosing a direction implies the column is sorted. Setting IsSorted to False
            ' afterwards keeps the stored direction.
            mblnSortedDescended = Value
            mblnIsSorted = True
        End Set
    End Property
    Public Property AllowSorting() As Boolean
        Get
            Return mblnAllowSorting
        End Get
        Set(ByVal Value As Boolean)
            mblnAllowSorting = Value
        End Set
    End Property
    Public Property GroupBy() As Boolean
        Get
            ' GroupBy only reports True while the column is sorted. Clearing IsSorted hides the
            ' stored flag without erasing it, so sorting again brings grouping back.
            If mblnIsSorted = False Then
                Return False
            Else
                Return mblnGroupBy
            End If
        End Get

        Set(ByVal Value As Boolean)
            mblnGroupBy = Value
            ' Turning grouping on forces sorting on. Turning it off leaves IsSorted unchanged.
            If mblnGroupBy Then
                Me.IsSorted = True

            End If
        End Set
    End Property
    Property Summarise_Sum() As Boolean
        Get
            Return mblnSummarise_Sum
        End Get
        Set(ByVal Value As Boolean)
            mblnSummarise_Sum = Value
        End Set
    End Property
    Public Property Summarise_Count() As Boolean
        Get
            Return mblnSummarise_Count
        End Get
        Set(ByVal Value As Boolean)
            mblnSummarise_Count = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the instance, so two columns can be made to share one appearance object.
    ''' </summary>
    Public Property Appearance() As GridAppearance
        Get
            Return mzGridColumnAppearance
        End Get
        Set(ByVal Value As GridAppearance)
            mzGridColumnAppearance = Value
        End Set
    End Property
End Class
End Namespace
