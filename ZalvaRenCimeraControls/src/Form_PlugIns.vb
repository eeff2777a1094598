' Shows a non-modal window that lists every plug-in held by the global plug-in manager, one row
' per plug-in. Display creates the form and fills the list through Initialise before showing it,
' so the rows are there when the form first paints; it then returns the open form to the caller.
' The close button's handler sends any exception to the shared error display.
Imports ZalvaRen.Cimera.Common

Public Class Form_PlugIns
    Inherits CimeraForm

#Region "Public Shared Methods"

    Public Shared Function Display() As Form_PlugIns

        Dim lzForm As New Form_PlugIns

        lzForm.Initialise()
        lzForm.Show()

        Display = lzForm

    End Function

#End Region

#Region "Private Methods"

    Private Sub Initialise()

        Dim lzPlugIn As CimeraPlugIn
        Dim lzItem As ListViewItem
        Dim lzCimeraPlugIn As CimeraPlugInStandard

        LoadLocationAndSize()

        ' PlugIns
        lvwPlugIns.Items.Clear()

        For Each lzPlugIn In CimeraGlobal.gzPlugInManager.PlugIns

            ' The plug-in's class name becomes the row's first column, and the sub-items that
            ' follow must be added in the same order as the list view's columns.
            lzItem = New ListViewItem(lzPlugIn.Classname)
            lzItem.SubItems.Add(lzPlugIn.GetDescription)

            If TypeOf lzPlugIn Is CimeraPlugInStandard Then
                lzCimeraPlugIn = CType(lzPlugIn, CimeraPlugInStandard)
                ' Standard plug-ins also show their category, so this cell reads "<short type>
                ' (Category: <category>)"; other plug-ins show only the short type.
                lzItem.SubItems.Add(lzCimeraPlugIn.PlugInTypeShort & " (Category: " & lzCimeraPlugIn.Category & ")")
            Else
                lzItem.SubItems.Add(lzPlugIn.PlugInTypeShort)
            End If

            lzItem.SubItems.Add(lzPlugIn.GetType.Assembly.CodeBase)
            lzItem.SubItems.Add(lzPlugIn.GetType.Assembly.FullName)
            lvwPlugIns.Items.Add(lzItem)
        Next

        ' A width of -1 sizes each column to its longest item text, which is why it is only
        ' applied when there is at least one row; an empty list keeps the designer widths.
        If lvwPlugIns.Items.Count > 0 Then
            For Each lzColumnHeader As ColumnHeader In lvwPlugIns.Columns
                lzColumnHeader.Width = -1
            Next
        End If

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Try
            Me.Close()
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzEx))
        End Try

    End Sub

#End Region

End Class
