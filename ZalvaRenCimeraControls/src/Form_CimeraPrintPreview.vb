Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports ZalvaRen.Cimera.Common

Public Class Form_CimeraPrintPreview

    Private mzContextList As ContextList

    'Class Method: DisplayModal
    'Description:  Displays the form modally
    Public Overloads Shared Function DisplayModal( _
            rzPrintDoc As PrintDocument, _
            ByRef rzContextList As ContextList _
            ) As DialogResult

        Using zForm As New Form_CimeraPrintPreview()
            zForm.Initialize(rzPrintDoc, rzContextList)
            ' The Using block disposes the form after ShowDialog returns, because a closed modal
            ' form is not disposed automatically.
            Return zForm.ShowDialog()
        End Using
    End Function

    'Private Method: Initialize
    'Description:    Initializes the form with the ContextList and Print Document it will need
    Private Overloads Sub Initialize( _
            rzPrintDoc As PrintDocument, _
            ByRef rzContextList As ContextList _
            )

        'Setup the Context List
        mzContextList = New ContextList(rzContextList, New Context(Me))

        'Show the document in the viewer
        PreviewViewer.Document = rzPrintDoc

        'Retrieve this form's size from the inifile
        Dim zSize As String = Settings_GetString("PrintPreview_Size", "")
        If zSize = "" Then
            'The size does not exist in the inifile, so set the width and height defaults here
            Width = Screen.PrimaryScreen.WorkingArea.Width - 80
            Height = Screen.PrimaryScreen.WorkingArea.Height - 80
        Else
            'The size already exists, so set the width and height from the inifile
            Dim zSizeSegments As String() = zSize.Split(","c)
            ' A saved value that is not two comma-separated integers throws here.
            ClientSize = New Size(Convert.ToInt32(zSizeSegments(0)), Convert.ToInt32(zSizeSegments(1)))
        End If

        'Set the form's Start Position
        StartPosition = FormStartPosition.CenterScreen

        'Add items for the zoom menu
        ZoomMenu.MenuItems.Add("Auto", New EventHandler(AddressOf ZoomMenuItemSelected))
        ZoomMenu.MenuItems.Add("500%", New EventHandler(AddressOf ZoomMenuItemSelected))
        ZoomMenu.MenuItems.Add("200%", New EventHandler(AddressOf ZoomMenuItemSelected))
        ZoomMenu.MenuItems.Add("100%", New EventHandler(AddressOf ZoomMenuItemSelected))
        ZoomMenu.MenuItems.Add("75%", New EventHandler(AddressOf ZoomMenuItemSelected))
        ZoomMenu.MenuItems.Add("50%", New EventHandler(AddressOf ZoomMenuItemSelected))
        ZoomMenu.MenuItems.Add("25%", New EventHandler(AddressOf ZoomMenuItemSelected))
        ZoomMenu.MenuItems.Add("10%", New EventHandler(AddressOf ZoomMenuItemSelected))

        'Set the zoom from the inifile
        Dim ziZoom As Integer = Settings_GetInteger("PrintPreview_Zoom", 0)
        ' The saved zoom is a position in ZoomMenu, so the order of the Add calls above must stay
        ' fixed. The default 0 selects "Auto", and an index beyond the eight items throws here.
        ZoomTo(ZoomMenu.MenuItems(ziZoom))

    End Sub

    'Event Method: Form_Closing
    'Description:  Saves the position to the ini file
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            ' This saves "width,height" in the format that Initialize splits on the comma.
            Settings_SetString("PrintPreview_Size", Me.ClientSize.Width & "," & Me.ClientSize.Height)

            For Each zMenuitem As MenuItem In ZoomMenu.MenuItems
                If zMenuitem.Checked Then
                    Settings_SetInteger("PrintPreview_Zoom", zMenuitem.Index)
                    Exit For
                End If
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub ToolBar1_ButtonClick(sender As Object, e As ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Try
            ' Buttons not listed, including separators and the Zoom button itself, do nothing
            ' here. Zoom acts only through its drop-down menu.
            Select Case True
                Case e.Button Is tbbPrint
                    Dim zDialog As New PrintDialog()
                    zDialog.Document = Me.PreviewViewer.Document
                    If zDialog.ShowDialog() = DialogResult.OK Then
                        Me.PreviewViewer.Document.Print()
                        ' Setting DialogResult closes the modal form once printing has been sent.
                        Me.DialogResult = DialogResult.OK
                    End If

                Case e.Button Is tbbPageSetup
                    Dim zDialog As New System.Windows.Forms.PageSetupDialog()

                    'Metric conversion adapted from Microsoft's Knowledgebase Article #814355
                    '   http://support.microsoft.com/kb/814355
                    If RegionInfo.CurrentRegion.IsMetric Then
                        ' On metric regions the margins are converted from hundredths of an inch
                        ' to tenths of a millimetre before the dialog sees them. For example, a
                        ' 100 (one inch) margin becomes 254.
                        PreviewViewer.Document.DefaultPageSettings.Margins = PrinterUnitConvert.Convert(PreviewViewer.Document.DefaultPageSettings.Margins, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter)
                    End If
                    zDialog.Document = Me.PreviewViewer.Document

                    If zDialog.ShowDialog = DialogResult.OK Then
                        'If the user did not cancel the dialog, then refresh the preview
                        PreviewViewer.InvalidatePreview()

                        'Start the preview at the first page
                        PreviewViewer.StartPage = 0

                    Else
                        'If the user cancels the dialog, convert back to from mm100 to the current units like nothing happened
                        If RegionInfo.CurrentRegion.IsMetric Then
                            ' Cancelling reverses the earlier conversion, so the margins end in
                            ' their original units.
                            PreviewViewer.Document.DefaultPageSettings.Margins = PrinterUnitConvert.Convert(PreviewViewer.Document.DefaultPageSettings.Margins, PrinterUnit.TenthsOfAMillimeter, PrinterUnit.Display)
                        End If
                    End If

            End Select

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    'Event Method: ZoomMenuItemSelected
    'Description:  Tells ZoomTo() to zoom to the selected item in the Zomm Menu
    Private Sub ZoomMenuItemSelected(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ZoomTo(DirectCast(sender, MenuItem))

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    'Private Method: ZoomTo
    'Description:    Zooms preview control to the parameter
    Private Overloads Sub ZoomTo(ByVal rzMenuItem As MenuItem)
        ' Every item is cleared first so that only one stays checked. Form_Closing saves the first
        ' checked item it finds.
        For Each MenuItem As MenuItem In rzMenuItem.Parent.MenuItems
            MenuItem.Checked = False
        Next

        ' AutoZoom is reset here so that only the "Auto" case leaves it on.
        PreviewViewer.AutoZoom = False

        ' These cases must match the menu captions exactly. An unmatched caption leaves the zoom
        ' unchanged, with AutoZoom off.
        Select Case rzMenuItem.Text

            Case "Auto"
                PreviewViewer.AutoZoom = True

            Case "500%"
                PreviewViewer.Zoom = 5.0

            Case "200%"
                PreviewViewer.Zoom = 2.0

            Case "100%"
                PreviewViewer.Zoom = 1.0

            Case "75%"
                PreviewViewer.Zoom = 0.75

            Case "50%"
                PreviewViewer.Zoom = 0.5

            Case "25%"
                PreviewViewer.Zoom = 0.25

            Case "10%"
                PreviewViewer.Zoom = 0.1

        End Select

        rzMenuItem.Checked = True
    End Sub

    'Event: PreviewViewer_StartPageChanged
    'Description:   Changes the current page number displayed on the toolbar
    Private Sub PreviewViewer_StartPageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PreviewViewer.StartPageChanged
        Try

            ' StartPage is zero-based and the picker is one-based. Setting Value raises
            ' PagePicker_ValueChanged, which writes back the same StartPage, so the round trip
            ' stops there.
            Me.PagePicker.Value = PreviewViewer.StartPage + 1

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    'Event Method: PagePicker_ValueChanged
    'Description:  Tells the preview viewer to scroll to the page number selected
    Private Sub PagePicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PagePicker.ValueChanged
        Try

            ' This is the reverse of the offset in PreviewViewer_StartPageChanged. Picker page 1
            ' shows StartPage 0.
            Me.PreviewViewer.StartPage = CInt(PagePicker.Value) - 1

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
