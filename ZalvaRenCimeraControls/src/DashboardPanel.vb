Imports System.Windows.Forms.Layout

''' <summary>
''' The panel that holds a dashboard's elements. Its controls are placed by a <see cref="DashboardLayout"/>,
''' which keeps HorizontalGap and VerticalGap between them.
''' </summary>
Public Class DashboardPanel
    Inherits Panel

    Private ReadOnly mzLayout As New DashboardLayout

    Public Property HorizontalGap As Integer = 5
    Public Property VerticalGap As Integer = 5

    Public Overrides ReadOnly Property LayoutEngine As LayoutEngine
        Get
            Return mzLayout
        End Get
    End Property

End Class
