Partial Public Class Form_Main
    Inherits ZalvaRen.Cimera.Controls.CimeraForm
    Implements IUpdateHandler

    Public Sub New()
        ' InitializeComponent must run before anything else in the constructor; until it does,
        ' every WithEvents field here is Nothing.
        Me.InitializeComponent()
        ' Initialize sizes the window from the screen or the saved layout; scaling that again at
        ' load for a font whose metrics differ from the designer's grew it at every start.
        Me.AutoScale = False
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not during finalization, so managed
        ' objects are released only on that path.
        If disposing Then
            ' components stays Nothing when the form needs no component container, so it is
            ' checked before use.
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
            ' Mono's NotifyIcon does not join the container it is given; left undisposed, its balloon
            ' is closed by the finalizer after the windowing system has gone.
            If StatusBarIcon IsNot Nothing Then StatusBarIcon.Dispose()
            ' The panes that the View menu takes off the form are not among its controls then; left
            ' to the finalizer, they would be disposed on its thread after their fonts were freed.
            For Each lzPane As Control In New Control() {pnlCIExplorer, pnlGroupQueue, pnlMyQueue, ShortcutBar, ShortcutSplitter}
                If lzPane IsNot Nothing Then lzPane.Dispose()
            Next
        End If
        ' The base call runs on both paths so the base form always releases its own resources and
        ' child controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
