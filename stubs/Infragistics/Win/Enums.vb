' Stands in for the shared enumerations of Infragistics.Win (NetAdvantage 7.1).
Namespace Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum HAlign
        [Default] = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Enum VAlign
        [Default] = 0
        Top = 1
        Middle = 2
        Bottom = 3
    End Enum

    Public Enum UIElementButtonStyle
        [Default] = 0
        Flat
        FlatBorderless
        Borderless
        PopupBorderless
        Office2007RibbonButton
        Office2010Button
        Office2013
        Office2013Button
        Sparkline
        VS2010TaskbarButton
        VistaComboButton
        VisualStudio2005Button
        VisualStudio2005ButtonFlat
        VisualStudio2005ToolbarButton
        VisualStudio2013Button
        VisualStudio2013ToolButtonDropDown
        WindowsVista
        WindowsVistaButton
        WindowsXPCommandButton
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        None
        Solid
        Dotted
        Raised
        Inset
        RaisedSoft
        InsetSoft
        Rounded4
        Etched
    End Enum

    ''' <summary>
    ''' GradientStyle here has four members, while the library's also has diagonal, circular,
    ''' elliptical and glass gradients; Alpha likewise lacks the library's Opaque and UseAlphaLevel.
    ''' </summary>
    Public Enum GradientStyle
        [Default] = 0
        None
        Vertical
        Horizontal
    End Enum

    Public Enum GradientAlignment
        [Default] = 0
        Element
    End Enum

    Public Enum Alpha
        [Default] = 0
        Transparent
    End Enum

    Public Enum AlphaBlendMode
        [Default] = 0
        Disabled
    End Enum

    Public Enum ButtonDisplayStyle
        Always = 0
        OnMouseEnter
        Never
    End Enum

    Public Enum ButtonAlignment
        Left = 0
        Right
    End Enum

    Public Enum DropDownStyle
        [Default] = 0
        DropDown
        DropDownList
    End Enum

    Public Enum AutoCompleteMode
        [Default] = 0
        None
        Append
        Suggest
        SuggestAppend
    End Enum

    Public Enum AutoSuggestFilterMode
        [Default] = 0
        Contains
    End Enum

    Public Enum HeaderStyle
        [Default] = 0
        WindowsXPCommand
    End Enum

    Public Enum ScaleImage
        [Default] = 0
        Never
    End Enum

    Public Enum TextRenderingMode
        [Default] = 0
        GDI
        GDIPlus
    End Enum

    Public Enum TextTrimming
        [Default] = 0
        EllipsisCharacter
    End Enum

    Public Enum ValueListSortStyle
        None = 0
        Ascending
        Descending
        AscendingByValue
        DescendingByValue
    End Enum

End Namespace
