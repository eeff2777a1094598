' Provides a list view whose items carry ObjectSpec objects in their Tag. Selection changes raise
' one of two events, depending on whether none or exactly one item is selected. A left
' double-click on an item runs the context menu's default action. Each time the menu opens, it is
' rebuilt from the current selection and suppressed if nothing in it is visible.
Imports ZalvaRen.Cimera.Common
Imports System.ComponentModel

Public Class ObjectSpecListView
    Inherits System.Windows.Forms.ListView

    ' declaring a delegate for the event that is raised when an object spec is selected
    Public Event ObjectSpecSelected(ByRef rzSelectedObjectSpec As ObjectSpec)
    ' declaring a delegate for the event that is raised when no object spec is selected
    Public Event NoObjectSpecSelected()

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub ObjectSpecListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        Try
            ' When two or more items are selected, neither event is raised.
            Select Case Me.SelectedItems.Count
                Case 0
                    RaiseEvent NoObjectSpecSelected()
                Case 1
                    ' Each item's Tag must hold an ObjectSpec; otherwise DirectCast throws and the
                    ' error is displayed.
                    RaiseEvent ObjectSpecSelected(DirectCast(Me.SelectedItems(0).Tag, ObjectSpec))
            End Select
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub ActionListView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Try
            ' return if not double click or object is blank
            If e.Button <> Windows.Forms.MouseButtons.Left OrElse e.Clicks <= 1 OrElse Me.GetItemAt(e.X, e.Y) Is Nothing Then Exit Sub
            ' Needs an ObjectSpecContextMenu assigned. If it is Nothing, the resulting exception
            ' is caught and displayed.
            Me.ContextMenuStrip.DefaultAction(Me.SelectedItems, False)
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

#Region " Methods and Properties for the Context Menu "

    ''' <summary>
    ''' Shadows the base property with a typed one. A menu of another type assigned through the base
    ''' class makes the getter's DirectCast throw.
    ''' </summary>
    Public Shadows Property ContextMenuStrip() As ObjectSpecContextMenu
        Get
            Return DirectCast(MyBase.ContextMenuStrip, ObjectSpecContextMenu)
        End Get
        Set(ByVal value As ObjectSpecContextMenu)
            MyBase.ContextMenuStrip = value
        End Set
    End Property

#End Region

#Region "Context Menu shared event handlers"

    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ReasonsContextMenu.Opening
        Try
            Me.ContextMenuStrip.BuildMenu(Me.SelectedItems)
            ' Cancelling the opening keeps an empty menu from appearing.
            e.Cancel = Me.ContextMenuStrip.HasVisibleItems = False
        Catch ex As System.Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
