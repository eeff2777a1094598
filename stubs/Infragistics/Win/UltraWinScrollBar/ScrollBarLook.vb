' Stands in for Infragistics.Win.UltraWinScrollBar.ScrollBarLook: the colours asked of a scroll bar.
Imports System.ComponentModel

Namespace Win.UltraWinScrollBar

    Public Enum ScrollBarViewStyle
        [Default] = 0
        VisualStudio2013
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class ScrollBarLook
        Public Property Appearance As Appearance
        Public Property TrackAppearance As Appearance
        Public Property ViewStyle As ScrollBarViewStyle
    End Class

End Namespace
