' Marks the assembly as not CLS-compliant and defines the enumerations for publishable item
' display modes, item type box states, and grid column auto-fit and auto-size behaviour.
<Assembly: CLSCompliant(False)>

Public Enum PublishableItemDisplayMode
    [New] = 0
    Edit = 1
    Run = 2

End Enum

Public Enum ItemTypeBoxState
    Normal = 0
    Highlit = 1
    Selected = 2

End Enum

Namespace Grid
Public Enum GridAutoFitStyle
    ExtendLastColumnToFillSpace = 0
    NoResizing = 1
    ResizeAllColumnsToFitTheSpace = 2

End Enum

Public Enum GridPerformAutoSizeType
    VisibleRows = 0
    AllRowsInBand = 1
    DoNotBaseWidthOnAnyCellData = 2

End Enum

Public Enum GridAttributeOverrideBoolean
    Override_Yes = 0
    Override_No = 1
    DoNotOverride = 2

End Enum

End Namespace
