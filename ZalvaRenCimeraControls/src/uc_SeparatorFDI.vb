''' <summary>
''' The gap between display items within a section area of the layout editor. A dragged item can be dropped on it, and
''' it is highlighted while the item is over it.
''' </summary>
Public Class uc_SeparatorFDI

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetDropHighlight(ByVal rblnHighlight As Boolean)
        BackColor = If(rblnHighlight, Color.Red, Color.Transparent)
    End Sub

End Class
