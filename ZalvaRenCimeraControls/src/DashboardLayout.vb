Imports System
Imports System.Windows.Forms.Layout

''' <summary>
''' This class is used to 'layout' the controls within a <see cref="DashboardPanel"/>.
''' It ensures that the controls are laid out as required within the panel.
''' </summary>
Public Class DashboardLayout
    Inherits LayoutEngine

    ''' <summary>
    ''' State shared by the helper methods during a single Layout pass. It is reset at the start of
    ''' each pass.
    ''' </summary>
    Private mzDashPanel As DashboardPanel
    Private mzNextControlLocation As Point

    ' Keeps track of the lowest y value for all the controls - this is the requied height
    ' of the panel.
    Private mintRequiredHeight As Integer

    ''' <summary>
    ''' Initializes a new instance of a 'DashboardLayout' objects.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets the <see cref="Control.Bounds"/> of controls within the container.
    ''' </summary>
    ''' <param name="rzContainer">The <see cref="DashboardPanel"/> that contains the controls to layout.</param>
    ''' <param name="rzLayoutEventArgs">An event args</param>
    ''' <returns>Always returns false.</returns>
    Public Overrides Function Layout(ByVal rzContainer As Object, _
                                     ByVal rzLayoutEventArgs As LayoutEventArgs) As Boolean

        ' Performs a 'Layout' of the controls within the panel.
        ' It simply lays them out one row at a time from left to right,
        ' spanning the full width of the panel.

        ' Store reference to the panel in 'mzDashPanel' for easy reference below.
        ' This method can be seen as a long private method within a class that contains
        ' this 'DashboardLayout' and the 'DashboardPanel' that owns it.  Since the
        ' 'Layout' method does not know which control it belongs to, this cast has to be done.
        mzDashPanel = CType(rzContainer, DashboardPanel)

        ' This 'next control location' contains the location for the next control to lay out.
        mzNextControlLocation = mzDashPanel.DisplayRectangle.Location
        ' The first control sits one horizontal and one vertical gap in from the top-left of the
        ' display area.
        mzNextControlLocation.Offset(mzDashPanel.HorizontalGap, mzDashPanel.VerticalGap)

        ' This stores the lowest point of any of the controls.  This is set to 
        ' just below the position offet from above, before any controls are laid out.
        mintRequiredHeight = mzNextControlLocation.Y

        ' Layout each control
        For intControlIndex As Integer = 0 To mzDashPanel.Controls.Count - 1

            ' Get the next control to layout
            Dim nextControl As Control = mzDashPanel.Controls(intControlIndex)

            ' Add the control appropriately depending on the amount of space left
            ' on the current row.
            If mzNextControlLocation.X = mzDashPanel.HorizontalGap Then
                ' The control is the first one on a row
                PlaceControlAtStartOfRow(nextControl)
            Else
                ' The control is not the first on the row.  Work out
                ' the available space on the current row.  By taking away
                ' same 'gap' from the end of the panel, the space available
                ' on the row for the control can be calculated.
                Dim availableSpace As Integer = mzDashPanel.DisplayRectangle.Width() - (mzNextControlLocation.X _
        + mzDashPanel.HorizontalGap)

                ' The control fits if its minimum width fits in what is left of the row, less a
                ' trailing gap. Example: width 400, gap 8, next X 208 leaves 400 - 216 = 184, so a
                ' 184-wide control still fits.
                If nextControl.MinimumSize.Width <= availableSpace Then
                    ' There is enough space to fit the control on the current row
                    AddControlToRow(nextControl)

                Else
                    ' There is not enough space on the row to fit the control,
                    ' so, start a new row.
                    MoveToNextRow() ' Jump to the next row.

                    ' Place the next control on the new row.
                    PlaceControlAtStartOfRow(nextControl)
                End If
            End If
            ' Runs after every placement so a new row always starts below the tallest control so
            ' far.
            EnsurePanelHeightSufficientAfterAddingControl(nextControl)
        Next

        ' Set the panel to the correct height.
        mzDashPanel.Height = mintRequiredHeight

        ' False tells the parent container that it need not lay itself out again.
        Return False
    End Function

    ''' <summary>
    ''' mintRequiredHeight already includes the vertical gap under the lowest control, so the new
    ''' row starts there.
    ''' </summary>
    Private Sub MoveToNextRow()
        ' Set ready for a new row, below the last one and back to the left
        mzNextControlLocation.X = mzDashPanel.HorizontalGap
        mzNextControlLocation.Y = mintRequiredHeight
    End Sub

    Private Sub PlaceControlAtStartOfRow(ByVal rzControl As Control)
        ' Move the taskbox to the start of the next newline
        rzControl.Location = mzNextControlLocation
        ' An expandable control takes the rest of the row. Example: width 400, gap 8, X 8 gives
        ' 384. The next control then starts a new row.
        If IsControlExpandable(rzControl) Then
            rzControl.Width = mzDashPanel.DisplayRectangle.Width() - (mzNextControlLocation.X _
            + mzDashPanel.HorizontalGap)

            mzNextControlLocation.X = mzDashPanel.HorizontalGap
            mzNextControlLocation.Y = rzControl.Top + rzControl.Height + mzDashPanel.VerticalGap
        Else
            ' A fixed-width control always takes its minimum width, even if its current width is
            ' larger.
            rzControl.Width = rzControl.MinimumSize.Width

            ' Move the next control location - just to the right
            mzNextControlLocation.X += rzControl.Width + mzDashPanel.HorizontalGap
        End If
    End Sub

    Private Sub AddControlToRow(ByVal rzControl As Control)
        ' It fits, so add it to the current row.
        rzControl.Location = mzNextControlLocation

        ' As at the start of a row, an expandable control fills the remainder and ends the row.
        If IsControlExpandable(rzControl) Then

            ' Make the taskbox fill the remaining space on the panel.
            rzControl.Width = mzDashPanel.DisplayRectangle.Width() - (mzNextControlLocation.X _
       + mzDashPanel.HorizontalGap)

            ' Position the next taskbox, which would start a new line.
            mzNextControlLocation.X = mzDashPanel.HorizontalGap
            ' Take care not to move the required height 'downwards' if this control is
            ' smaller than other controls on the current row.
            mzNextControlLocation.Y = Math.Max(mintRequiredHeight, _
                             rzControl.Top + rzControl.Height + mzDashPanel.VerticalGap)
        Else
            rzControl.Width = rzControl.MinimumSize.Width

            ' Move the next control location - just to the right
            mzNextControlLocation.X += rzControl.Width + mzDashPanel.HorizontalGap
        End If
    End Sub

    Private Sub EnsurePanelHeightSufficientAfterAddingControl(ByVal rzControl As Control)
        ' Take note of the maximum height so far, including the control just added.
        mintRequiredHeight = Math.Max(mintRequiredHeight, rzControl.Top + rzControl.Height + mzDashPanel.VerticalGap)
    End Sub

    Private Function IsControlExpandable(ByVal rzControl As Control) As Boolean
        ' A maximum width of 0 means no limit in Windows Forms, so the control can grow.
        If rzControl.MaximumSize.Width = 0 Then
            Return True
        Else
            ' A control whose maximum width is not above its minimum cannot grow and keeps its
            ' minimum width.
            Return rzControl.MaximumSize.Width > rzControl.MinimumSize.Width
        End If
    End Function

    Private Function GetAvailableSpaceAfterControl(ByVal rzControl As Control) As Integer
        Return mzDashPanel.DisplayRectangle.Width - (rzControl.Left + rzControl.Width + mzDashPanel.HorizontalGap)
    End Function
End Class
