' Stands in for Infragistics.Win.ValueList, ValueListItem, ValueListItemsCollection and
' ValueListItemEnumerator: the data value / display text lists behind combos and grid cells.
Imports System.ComponentModel

Namespace Win

    ''' <summary>
    ''' Items live in a plain list inside ValueListItemsCollection. When a sort style is set, the
    ''' list is re-sorted by display text or by data value after each add, range add or insert, and
    ''' when the style itself is set. Each change raises Changed, which ValueList passes on as
    ''' ListChanged. Lookup by data value walks the items in their current order and returns the
    ''' first match under ValuesEqual, where Nothing and DBNull match each other and values of
    ''' different types match by text when either one is a string or an enum. Enumeration walks an
    ''' array copied when it starts.
    ''' </summary>
    Public Class ValueList
        Private WithEvents mzItems As New ValueListItemsCollection
        Private meSortStyle As ValueListSortStyle

        Public Event ListChanged As EventHandler

        Public Sub New(Optional ByVal rstrKey As String = Nothing)
            Key = rstrKey
        End Sub

        Public Property Key As String
        Public Property MaxDropDownItems As Integer = 8
        Public Property Tag As Object

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ValueListItems As ValueListItemsCollection
            Get
                Return mzItems
            End Get
        End Property

        Public Property SortStyle As ValueListSortStyle
            Get
                Return meSortStyle
            End Get
            Set(ByVal value As ValueListSortStyle)
                meSortStyle = value
                mzItems.SortStyle = value
            End Set
        End Property

        ''' <summary>The first item whose DataValue equals the given value, or Nothing.</summary>
        Public Function FindByDataValue(ByVal roValue As Object) As ValueListItem
            For Each lzItem As ValueListItem In mzItems
                If ValueListItem.ValuesEqual(lzItem.DataValue, roValue) Then Return lzItem
            Next
            Return Nothing
        End Function

        ''' <summary>The display text of the item holding the value, else the value's own text.</summary>
        Public Function GetText(ByVal roValue As Object) As String
            Dim lzItem As ValueListItem = FindByDataValue(roValue)
            If lzItem IsNot Nothing Then Return lzItem.DisplayText
            Return If(roValue Is Nothing OrElse IsDBNull(roValue), "", roValue.ToString)
        End Function

        Private Sub mzItems_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles mzItems.Changed
            RaiseEvent ListChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ValueListItem
        Private moDataValue As Object
        Private mstrDisplayText As String
        Private mzAppearance As Appearance

        Public Sub New(Optional ByVal roDataValue As Object = Nothing, Optional ByVal rstrDisplayText As String = Nothing)
            moDataValue = roDataValue
            mstrDisplayText = rstrDisplayText
        End Sub

        Public Property DataValue As Object
            Get
                Return moDataValue
            End Get
            Set(ByVal value As Object)
                moDataValue = value
            End Set
        End Property

        Public Property DisplayText As String
            Get
                If mstrDisplayText IsNot Nothing Then Return mstrDisplayText
                Return If(moDataValue Is Nothing OrElse IsDBNull(moDataValue), "", moDataValue.ToString)
            End Get
            Set(ByVal value As String)
                mstrDisplayText = value
            End Set
        End Property

        Public Property Tag As Object

        Public ReadOnly Property Appearance As Appearance
            Get
                If mzAppearance Is Nothing Then mzAppearance = New Appearance
                Return mzAppearance
            End Get
        End Property

        Public ReadOnly Property HasAppearance As Boolean
            Get
                Return mzAppearance IsNot Nothing
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return DisplayText
        End Function

        Friend Shared Function ValuesEqual(ByVal roA As Object, ByVal roB As Object) As Boolean
            If roA Is Nothing OrElse IsDBNull(roA) Then Return roB Is Nothing OrElse IsDBNull(roB)
            If roB Is Nothing OrElse IsDBNull(roB) Then Return False
            If roA.Equals(roB) Then Return True
            If roA.GetType IsNot roB.GetType AndAlso (TypeOf roA Is String OrElse TypeOf roB Is String OrElse TypeOf roA Is [Enum] OrElse TypeOf roB Is [Enum]) Then
                Return String.Equals(roA.ToString, roB.ToString)
            End If
            ' Numbers of different types match by value (a Short -1 item is found by an Integer -1).
            Dim leCodeA As TypeCode = Type.GetTypeCode(roA.GetType), leCodeB As TypeCode = Type.GetTypeCode(roB.GetType)
            If leCodeA >= TypeCode.SByte AndAlso leCodeA <= TypeCode.Decimal AndAlso leCodeB >= TypeCode.SByte AndAlso leCodeB <= TypeCode.Decimal Then
                Return Convert.ToDecimal(roA) = Convert.ToDecimal(roB)
            End If
            Return False
        End Function
    End Class

    Public Class ValueListItemsCollection
        Implements IEnumerable

        Private ReadOnly mzList As New List(Of ValueListItem)
        Private meSortStyle As ValueListSortStyle

        Public Event Changed As EventHandler

        Friend Property SortStyle As ValueListSortStyle
            Get
                Return meSortStyle
            End Get
            Set(ByVal value As ValueListSortStyle)
                meSortStyle = value
                Sort()
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mzList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal riIndex As Integer) As ValueListItem
            Get
                Return mzList(riIndex)
            End Get
        End Property

        Public Function Add(ByVal roDataValue As Object) As ValueListItem
            Return Add(New ValueListItem(roDataValue))
        End Function

        Public Function Add(ByVal roDataValue As Object, ByVal rstrDisplayText As String) As ValueListItem
            Return Add(New ValueListItem(roDataValue, rstrDisplayText))
        End Function

        Public Function Add(ByVal rzItem As ValueListItem) As ValueListItem
            mzList.Add(rzItem)
            Sort()
            RaiseEvent Changed(Me, EventArgs.Empty)
            Return rzItem
        End Function

        Public Sub AddRange(ByVal rzItems As ValueListItem())
            mzList.AddRange(rzItems)
            Sort()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Function Insert(ByVal riIndex As Integer, ByVal roDataValue As Object, ByVal rstrDisplayText As String) As ValueListItem
            Dim lzItem As New ValueListItem(roDataValue, rstrDisplayText)
            mzList.Insert(riIndex, lzItem)
            Sort()
            RaiseEvent Changed(Me, EventArgs.Empty)
            Return lzItem
        End Function

        Public Sub Remove(ByVal riIndex As Integer)
            RemoveAt(riIndex)
        End Sub

        Public Sub Remove(ByVal rzItem As ValueListItem)
            If mzList.Remove(rzItem) Then RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub RemoveAt(ByVal riIndex As Integer)
            mzList.RemoveAt(riIndex)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Sub Clear()
            mzList.Clear()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Function Contains(ByVal rzItem As ValueListItem) As Boolean
            Return mzList.Contains(rzItem)
        End Function

        Public Function IndexOf(ByVal rzItem As ValueListItem) As Integer
            Return mzList.IndexOf(rzItem)
        End Function

        Private Sub Sort()
            Select Case meSortStyle
                Case ValueListSortStyle.Ascending
                    mzList.Sort(Function(a, b) String.Compare(a.DisplayText, b.DisplayText, StringComparison.CurrentCultureIgnoreCase))
                Case ValueListSortStyle.Descending
                    mzList.Sort(Function(a, b) String.Compare(b.DisplayText, a.DisplayText, StringComparison.CurrentCultureIgnoreCase))
                Case ValueListSortStyle.AscendingByValue
                    mzList.Sort(Function(a, b) Comparer.Default.Compare(a.DataValue, b.DataValue))
                Case ValueListSortStyle.DescendingByValue
                    mzList.Sort(Function(a, b) Comparer.Default.Compare(b.DataValue, a.DataValue))
            End Select
        End Sub

        Public Function GetEnumerator() As ValueListItemEnumerator
            Return New ValueListItemEnumerator(mzList.ToArray)
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ValueListItemEnumerator
        Implements IEnumerator

        Private ReadOnly mzItems As ValueListItem()
        Private miIndex As Integer = -1

        Friend Sub New(ByVal rzItems As ValueListItem())
            mzItems = rzItems
        End Sub

        Public ReadOnly Property Current As ValueListItem
            Get
                Return mzItems(miIndex)
            End Get
        End Property

        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            miIndex += 1
            Return miIndex < mzItems.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            miIndex = -1
        End Sub
    End Class

End Namespace
