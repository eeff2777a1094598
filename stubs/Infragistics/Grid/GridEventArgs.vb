' Stands in for the event arguments and handler types of Infragistics.Win.UltraWinGrid that the
' screens handle (cell update, double click, filter change, layout/row initialisation, printing).
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace Win.UltraWinGrid

    Public Delegate Sub AfterRowFilterChangedEventHandler(ByVal sender As Object, ByVal e As AfterRowFilterChangedEventArgs)
    Public Delegate Sub BeforeCellUpdateEventHandler(ByVal sender As Object, ByVal e As BeforeCellUpdateEventArgs)
    Public Delegate Sub CancelablePrintEventHandler(ByVal sender As Object, ByVal e As CancelablePrintEventArgs)
    Public Delegate Sub DoubleClickCellEventHandler(ByVal sender As Object, ByVal e As DoubleClickCellEventArgs)
    Public Delegate Sub InitializeLayoutEventHandler(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
    Public Delegate Sub InitializeRowEventHandler(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
    Public Delegate Sub InitializePrintPreviewEventHandler(ByVal sender As Object, ByVal e As CancelablePrintPreviewEventArgs)

    Public Class AfterRowFilterChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzColumn As UltraGridColumn, ByVal rzFilter As ColumnFilter)
            Column = rzColumn
            NewColumnFilter = rzFilter
        End Sub

        Public ReadOnly Property Column As UltraGridColumn
        Public ReadOnly Property NewColumnFilter As ColumnFilter
    End Class

    Public Class BeforeCellUpdateEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal rzCell As UltraGridCell, ByVal roNewValue As Object)
            Cell = rzCell
            NewValue = roNewValue
        End Sub

        Public ReadOnly Property Cell As UltraGridCell
        Public ReadOnly Property NewValue As Object
    End Class

    Public Class DoubleClickCellEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzCell As UltraGridCell)
            Cell = rzCell
        End Sub

        Public ReadOnly Property Cell As UltraGridCell
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzLayout As UltraGridLayout)
            Layout = rzLayout
        End Sub

        Public ReadOnly Property Layout As UltraGridLayout
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzRow As UltraGridRow, ByVal rblnReInitialize As Boolean)
            Row = rzRow
            ReInitialize = rblnReInitialize
        End Sub

        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property ReInitialize As Boolean
    End Class

    Public Class CancelablePrintEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal rzLayout As UltraGridLayout, ByVal rzDocument As PrintDocument)
            PrintLayout = rzLayout
            PrintDocument = rzDocument
        End Sub

        Public ReadOnly Property PrintLayout As UltraGridLayout
        Public ReadOnly Property PrintDocument As PrintDocument
        Public ReadOnly Property DefaultLogicalPageLayoutInfo As New LogicalPageLayoutInfo
    End Class

    Public Class CancelablePrintPreviewEventArgs
        Inherits CancelablePrintEventArgs

        Public Sub New(ByVal rzLayout As UltraGridLayout, ByVal rzDocument As PrintDocument)
            MyBase.New(rzLayout, rzDocument)
        End Sub

        Public ReadOnly Property PrintPreviewSettings As New PrintPreviewSettings
    End Class

End Namespace
