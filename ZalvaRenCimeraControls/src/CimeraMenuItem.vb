''' <summary>
''' Base for context-menu items whose action needs the menu they sit in: the internal click handler
''' climbs from the item to the owning CimeraContextMenu and passes it to the subclass's
''' Click_Handler, showing any exception in the error display. Items built with a caller's handler
''' do not attach that path.
''' </summary>
Public MustInherit Class CimeraMenuItem
    Inherits ToolStripMenuItem

    Protected Sub New(ByVal text As String)
        ' Doubling each ampersand stops it from being read as a mnemonic marker, so "Save & Close"
        ' shows a literal ampersand.
        MyBase.New(text.Replace("&", "&&"))

        'add internal click handler
        AddHandler Click, AddressOf Internal_Click_Handler
    End Sub

    ''' <summary>
    ''' Only the caller's handler is attached here, so Click_Handler runs only if something calls
    ''' Internal_Click_Handler.
    ''' </summary>
    Protected Sub New(ByVal text As String, ByRef rzOnClick As EventHandler)
        MyBase.New(text.Replace("&", "&&"))

        'add user event handler
        AddHandler Click, rzOnClick
    End Sub

    Protected MustOverride Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

    'this function is public so a parent ContextMenu can call it
    Public Sub Internal_Click_Handler(ByVal sender As Object, _
            ByVal e As EventArgs)
        Try
            Me.Click_Handler(Me.FindParentContextMenu)
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Function FindParentContextMenu() As CimeraContextMenu
        Return DirectCast(GetParent(Me), CimeraContextMenu)
    End Function

    ''' <summary>
    ''' Checks in order: a CimeraContextMenu in Tag, the current parent, then the owner when there
    ''' is no parent. Otherwise it recurses up through parent strips and their owner items, and
    ''' returns Nothing past the top, which FindParentContextMenu passes on.
    ''' </summary>
    Private Function GetParent(ByVal rzItem As Object) As Object
        If TypeOf rzItem Is ToolStripItem Then
            Dim MenuItem As ToolStripItem = DirectCast(rzItem, ToolStripItem)
            If TypeOf (MenuItem.Tag) Is CimeraContextMenu Then
                Return DirectCast(MenuItem.Tag, CimeraContextMenu)
            ElseIf TypeOf (MenuItem.GetCurrentParent) Is CimeraContextMenu Then
                Return MenuItem.GetCurrentParent
            ElseIf MenuItem.GetCurrentParent Is Nothing AndAlso TypeOf (MenuItem.Owner) Is CimeraContextMenu Then
                ' Under Mono an item of a menu not shown yet (a list's default action) has only its owner.
                Return MenuItem.Owner
            Else
                Return GetParent(MenuItem.GetCurrentParent)
            End If
        ElseIf TypeOf rzItem Is ToolStripDropDown Then
            Return GetParent(DirectCast(rzItem, ToolStripDropDown).OwnerItem)
        Else
            Return Nothing
        End If
    End Function

End Class
