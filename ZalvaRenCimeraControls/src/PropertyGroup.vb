''' <summary>
''' PropertyGroup stores the information for formatting a group of related properties.
''' </summary>
''' <remarks>
''' It has a name element that shows when it is rendered.
''' It also contains a list of properties that are all related.
''' </remarks>
Public Class PropertyGroup

    Public Title As String
    ''' <summary>
    ''' Rows keep the order they are added in.
    ''' </summary>
    Public Properties As New Generic.List(Of Prop)

    Public Sub New(rTitle As String)
        Title = rTitle
    End Sub

End Class
