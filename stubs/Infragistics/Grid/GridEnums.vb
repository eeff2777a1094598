' Stands in for the enumerations of Infragistics.Win.UltraWinGrid that the screens set on a grid.
Namespace Win.UltraWinGrid

    Public Enum Activation
        AllowEdit = 0
        ActivateOnly = 1
        NoEdit = 2
        Disabled = 3
    End Enum

    Public Enum AllowAddNew
        [Default] = 0
        Yes = 1
        No = 2
    End Enum

    <Flags>
    Public Enum AllowMultiCellOperation
        [Default] = 0
        None = 1
        Copy = 2
        CopyWithHeaders = 4
        Cut = 8
        Delete = 16
        Paste = 32
        Undo = 64
        Redo = 128
        All = 254
    End Enum

    Public Enum AllowRowSummaries
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum AutoResizeColumnWidthOptions
        IncludeHeader = 1
        IncludeCells = 2
        All = 3
    End Enum

    Public Enum PerformAutoSizeType
        None = 0
        VisibleRows = 1
        AllRowsInBand = 2
    End Enum

    Public Enum CellClickAction
        [Default] = 0
        Edit = 1
        RowSelect = 2
        CellSelect = 3
        EditAndSelectText = 4
    End Enum

    Public Enum ClippingOverride
        [Default] = 0
        Yes = 1
        No = 2
    End Enum

    Public Enum FixedHeaderIndicator
        [Default] = 0
        Button = 1
        None = 2
    End Enum

    Public Enum HeaderClickAction
        [Default] = 0
        [Select] = 1
        SortSingle = 2
        SortMulti = 3
        ExternalSortSingle = 4
        ExternalSortMulti = 5
    End Enum

    Public Enum RowSizing
        [Default] = 0
        Fixed = 1
        Free = 2
        Sychronized = 3
        AutoFixed = 4
        AutoFree = 5
    End Enum

    Public Enum ScrollBounds
        ScrollToLastItem = 0
        ScrollToFill = 1
    End Enum

    Public Enum ScrollStyle
        [Default] = 0
        Immediate = 1
        Deferred = 2
    End Enum

    Public Enum SelectType
        [Default] = 0
        None = 1
        [Single] = 2
        Extended = 3
        SingleAutoDrag = 4
        ExtendedAutoDrag = 5
    End Enum

    Public Enum UpdateMode
        OnRowChange = 0
        OnCellChange = 1
        OnUpdate = 2
        OnRowChangeOrLostFocus = 3
        OnCellChangeOrLostFocus = 4
    End Enum

    Public Enum UltraGridAction
        EnterEditMode
        ExitEditMode
        NextCellByTab
        PrevCellByTab
        Copy
        Cut
        Paste
        Undo
        Redo
        DeleteCells
    End Enum

    ''' <summary>
    ''' Only these eight operators exist here; the Infragistics enumeration also has others, such as
    ''' StartsWith and EndsWith.
    ''' </summary>
    Public Enum FilterComparisionOperator
        Equals = 0
        NotEquals = 1
        LessThan = 2
        LessThanOrEqualTo = 3
        GreaterThan = 4
        GreaterThanOrEqualTo = 5
        [Like] = 6
        Contains = 7
    End Enum

    Public Enum SummaryType
        Average = 0
        Count = 1
        Maximum = 2
        Minimum = 3
        Sum = 4
    End Enum

End Namespace
