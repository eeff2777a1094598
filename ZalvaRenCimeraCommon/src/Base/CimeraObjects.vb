''' <summary>
''' A set of selected objects. Items are numbered from 1 to Count.
''' </summary>
Public Class CimeraObjects
    Implements IEnumerable

    ''' <summary>
    ''' Holds the objects in the order they were added; an object's 1-based item number is its
    ''' position in this list plus one.
    ''' </summary>
    Private mzObjects As New List(Of CimeraObject)

    Public Sub Add(ByVal rzObject As CimeraObject)
        mzObjects.Add(rzObject)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As CimeraObject
        Get
            ' Numbering starts at 1, so Item(1) is the first object. Item(0) or Item(Count + 1)
            ' falls outside the list, and List raises ArgumentOutOfRangeException.
            Return mzObjects(rintIndex - 1)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return mzObjects.Count
        End Get
    End Property

    ''' <summary>
    ''' The object IDs, in order.
    ''' </summary>
    Public ReadOnly Property KeyList() As KeyList
        Get
            ' A new list is built on each call, so changing it leaves the set unchanged.
            Dim lzKeys As New KeyList
            For Each lzObject As CimeraObject In mzObjects
                lzKeys.Add(lzObject.ObjectID)
            Next
            Return lzKeys
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        ' Hands out the list's own enumerator, so calling Add during a For Each makes the loop
        ' throw InvalidOperationException.
        Return mzObjects.GetEnumerator
    End Function

End Class
