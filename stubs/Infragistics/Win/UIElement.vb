' Stands in for Infragistics.Win.UIElement and UIElementEventArgs: a rectangle of a control that
' knows the object it shows (its context) and the elements inside it.
Namespace Win

    Public Class UIElement
        Private ReadOnly mzChildElements As New List(Of UIElement)

        Public Sub New(ByVal rzParent As UIElement, ByVal rzRect As Rectangle, ByVal roContext As Object)
            Parent = rzParent
            Rect = rzRect
            Context = roContext
            If rzParent IsNot Nothing Then rzParent.mzChildElements.Add(Me)
        End Sub

        Public ReadOnly Property Parent As UIElement
        Public Property Rect As Rectangle
        Public Property Context As Object

        ''' <summary>The context of the given type held by this element or the nearest parent that has one.</summary>
        Public Function GetContext(ByVal rzType As Type) As Object
            Dim lzElement As UIElement = Me
            Do While lzElement IsNot Nothing
                If lzElement.Context IsNot Nothing AndAlso rzType.IsInstanceOfType(lzElement.Context) Then Return lzElement.Context
                lzElement = lzElement.Parent
            Loop
            Return Nothing
        End Function

        ''' <summary>The innermost element containing the point, or Nothing when it lies outside.</summary>
        Public Function ElementFromPoint(ByVal rzPoint As Point) As UIElement
            If Not Rect.Contains(rzPoint) Then Return Nothing
            For liIndex As Integer = mzChildElements.Count - 1 To 0 Step -1
                Dim lzHit As UIElement = mzChildElements(liIndex).ElementFromPoint(rzPoint)
                If lzHit IsNot Nothing Then Return lzHit
            Next
            Return Me
        End Function
    End Class

    Public Class UIElementEventArgs
        Inherits EventArgs

        Public Sub New(ByVal rzElement As UIElement)
            Element = rzElement
        End Sub

        Public ReadOnly Property Element As UIElement
    End Class

    Public Delegate Sub UIElementEventHandler(ByVal sender As Object, ByVal e As UIElementEventArgs)

    Public Class ValidateCheckStateEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        Public Sub New(ByVal reCurrent As CheckState, ByVal reNew As CheckState)
            CurrentCheckState = reCurrent
            NewCheckState = reNew
        End Sub

        Public ReadOnly Property CurrentCheckState As CheckState
        Public Property NewCheckState As CheckState
    End Class

End Namespace
