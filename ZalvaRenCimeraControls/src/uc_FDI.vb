Option Explicit On
Option Strict On
Option Infer Off
Imports ZalvaRen.Cimera.Common
Imports Infragistics.Win.Misc
''' <summary>
''' Designer tile for one FormDisplayItem. ParentFdi is set only for inherited items, and it decides
''' both the padlock and how the title is built.
''' </summary>
Public Class uc_FDI
    Implements IHandleIdentityChange, ISelectableControl

    Public SectionArea As uc_SectionArea
    Public ParentFdi As FormDisplayItem
    Public Fdi As FormDisplayItem

    Private Sub New()
        InitializeComponent()
    End Sub

    Protected Sub New(ByVal rFdi As FormDisplayItem, ByVal rParentFdi As FormDisplayItem)
        InitializeComponent()
        ParentFdi = rParentFdi
        If ParentFdi Is Nothing Then
            ' Without a parent the padlock is taken out of the layout, so only inherited tiles
            ' show it.
            Controls.Remove(PadlockBox)
            Dim padlockImage As Image = PadlockBox.Image
            PadlockBox.Dispose()
            If padlockImage IsNot Nothing Then padlockImage.Dispose()
        End If
        Fdi = rFdi
        Tag = Fdi.ObjectID
        ContextMenuStrip = New FormLayoutContextMenu()
    End Sub

    Public Overridable Sub SetTitle() 

        If ParentFdi Is Nothing Then
            ' Ampersands are doubled so the title shows them literally instead of as mnemonic
            ' prefixes.
            lblTitle.Text = Fdi.DisplayItemLabelTextOrLabelText.Replace("&", "&&")
            Exit Sub
        End If

        'Logic is to see if the Parent has a changed display label
        'If not then does the Fdi have a changed display label
        'If not then does the Parent have a changed label (label will generally change between each class of object but you may set the label of a 
        'custom action to display between each and every object
        'If not then use the Fdi's label
        'Show only if you don't get "" at some point for the display label
        Dim sDisplayLabel As String = ParentFdi.DisplayItemLabelText
        ' A "#I" value on the Fdi keeps the parent's value.
        If Fdi.DisplayItemLabelText <> "#I" Then sDisplayLabel = Fdi.DisplayItemLabelText
        ' An empty display label falls through to the LabelText pair, which is resolved the same
        ' way.
        If sDisplayLabel <> "" Then
            lblTitle.Text = sDisplayLabel.Replace("&", "&&")
            Exit Sub
        End If

        Dim sLabelText As String = ParentFdi.LabelText
        If Fdi.LabelText <> "#I" Then sLabelText = Fdi.LabelText
        lblTitle.Text = sLabelText.Replace("&", "&&")

    End Sub

    Public Function IsInheritedFdi() As Boolean
        Return (ParentFdi IsNot Nothing)
    End Function

    Private Sub Control_MouseDown(sender As Object, e As MouseEventArgs) Handles IconBox.MouseDown, lblTitle.MouseDown
        Try
            ' Raised as the tile's own event so the layout sees clicks on the icon or title as
            ' clicks on the tile.
            MyBase.OnMouseDown(GetMouseEventArgs(sender, e))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Control_MouseMove(sender As Object, e As MouseEventArgs) Handles IconBox.MouseMove, lblTitle.MouseMove
        Try
            MyBase.OnMouseMove(GetMouseEventArgs(sender, e))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Control_MouseUp(sender As Object, e As MouseEventArgs) Handles IconBox.MouseUp, lblTitle.MouseUp
        Try
            MyBase.OnMouseUp(GetMouseEventArgs(sender, e))
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Moves child coordinates into tile coordinates. A click at (5,3) on lblTitle with Left 20
    ''' becomes (25,3).
    ''' </summary>
    Private Function GetMouseEventArgs(ByVal sender As Object, ByVal e As MouseEventArgs) As MouseEventArgs

        Dim neighbour As Control = CType(sender, Control)
        Return New MouseEventArgs(e.Button, _
                                  e.Clicks, _
                                  e.X + neighbour.Left, _
                                  e.Y + neighbour.Top, _
                                  e.Delta)

    End Function

    Public Sub IdentityChanged() Implements IHandleIdentityChange.IdentityChanged
        SetTitle()
    End Sub

    Public Sub Deselect() Implements ISelectableControl.Deselect 

        ' Same colour the designer sets as the default background.
        BackColor = Color.FromArgb(192, 255, 192)
        ForeColor = Color.FromKnownColor(KnownColor.ControlText)

        ' Without a SectionArea only the colours change.
        If SectionArea IsNot Nothing Then SectionArea.LayoutManager.DeselectIfSelected(Me)

    End Sub

    Public Sub SetSelected() Implements ISelectableControl.SetSelected

        BackColor = Color.Red
        ForeColor = Color.White

        If SectionArea IsNot Nothing Then SectionArea.LayoutManager.SetSelected(Me)

    End Sub

End Class
