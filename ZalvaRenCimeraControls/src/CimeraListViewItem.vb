''' <summary>
''' Wraps the WinForms list view parts in types that carry extra data: a keyed collection of list
''' items, a list item that sets the shared default font and can add shortened subitems, and column
''' headers that keep an ID and a value format. The column collection turns titles, IDs and field
''' definitions into those headers, taking the format from the field's format first and its type
''' second. The list sorter reads a header's format to decide how to compare that column, and the
''' format can be mapped back to a field type.
''' </summary>
Public Class CimeraListViewItemCollection
    Inherits Cimera.Common.KeyedCollectionBase


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Stores the item under the given key through the base keyed collection, which decides what a
    ''' duplicate key does.
    ''' </summary>
    Public Sub Add(ByRef rzItemToAdd As ListViewItem, ByVal rstrKey As String)
        AddItem(rzItemToAdd, rstrKey)
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As ListViewItem
        Get
            ' Casts whatever the base collection returns, so it relies on only ListViewItems
            ' having been stored, as Add ensures for items added here.
            Return DirectCast(GetItem(rintIndex), ListViewItem)
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal rstrKey As String) As ListViewItem
        Get
            Return DirectCast(GetItem(rstrKey), ListViewItem)
        End Get
    End Property

End Class
''' <summary>
''' Both constructors set CimeraDefaultFont, the second after the base constructor has set the text.
''' </summary>
Public Class CimeraListViewItem
    Inherits ListViewItem

    Public Sub New()
        Font = CimeraDefaultFont
    End Sub
    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
        Font = CimeraDefaultFont
    End Sub

    ''' <summary>
    ''' Cuts text longer than rintLength to that many characters and appends three dots, so the
    ''' shown text can be up to rintLength + 3 characters. For example, "Configuration" with length
    ''' 6 becomes "Config...", while text of rintLength characters or fewer is added unchanged. A
    ''' null text throws on Length, and a negative length throws in Substring.
    ''' </summary>
    Public Function SubItemsAddTruncated(ByVal rstrText As String, ByVal rintLength As Integer) As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim strText As String
        strText = rstrText
        If strText.Length > rintLength Then
            strText = strText.Substring(0, rintLength) + "..."
        End If
        Return MyBase.SubItems.Add(strText)
    End Function


End Class
''' <summary>
''' Column collection bound to its owning ListView; each Add overload here builds a
''' CimeraColumnHeader, so Item's cast holds for columns added through these overloads.
''' </summary>
Public Class CimeraColumnCollection
    Inherits ListView.ColumnHeaderCollection

    Public Sub New(owner As ListView)
        MyBase.New(owner)
    End Sub

    Public Overloads Sub Add(ByRef rzColumnHeader As CimeraColumnHeader)
        MyBase.Add(rzColumnHeader)
    End Sub
    Public Overloads Sub Add(ByVal rstrTitle As String)
        ' The title doubles as the ID, and the format defaults to eAlpha, which the sorter
        ' compares as text.
        MyBase.Add(New CimeraColumnHeader(rstrTitle, rstrTitle, CimeraColumnHeader.ColumnFormat.eAlpha))
    End Sub
    Public Overloads Sub Add(ByVal rstrTitle As String, ByVal rstrID As String)
        MyBase.Add(New CimeraColumnHeader(rstrTitle, rstrID, CimeraColumnHeader.ColumnFormat.eAlpha))
    End Sub
    Public Overloads Sub Add(ByVal rstrTitle As String, ByVal reFormat As CimeraColumnHeader.ColumnFormat)
        MyBase.Add(New CimeraColumnHeader(rstrTitle, rstrTitle, reFormat))
    End Sub
    Public Overloads Sub Add(ByVal rstrTitle As String, ByVal rstrID As String, ByVal reFormat As CimeraColumnHeader.ColumnFormat)
        MyBase.Add(New CimeraColumnHeader(rstrTitle, rstrID, reFormat))
    End Sub
    ''' <summary>
    ''' The field's format wins when it is eFloat or eInteger. Otherwise a Date or DateTime type
    ''' gives the matching date format, and anything else gives eAlpha. For example, a field whose
    ''' format is neither number kind and whose type is Date becomes an eDate column. The column ID
    ''' always comes from the field definition, never from the title.
    ''' </summary>
    Public Overloads Sub Add(ByVal rstrTitle As String, ByVal rzFieldDef As Cimera.Common.FieldDef)
        Select Case rzFieldDef.Format
            Case Cimera.Common.FieldDef.FieldFormat.eFloat
                Add(rstrTitle, rzFieldDef.ID, CimeraColumnHeader.ColumnFormat.eFloat)
            Case Cimera.Common.FieldDef.FieldFormat.eInteger
                Add(rstrTitle, rzFieldDef.ID, CimeraColumnHeader.ColumnFormat.eInteger)
            Case Else
                Select Case rzFieldDef.Type
                    Case Cimera.Common.FieldDef.FieldType.Date
                        Add(rstrTitle, rzFieldDef.ID, CimeraColumnHeader.ColumnFormat.eDate)
                    Case Cimera.Common.FieldDef.FieldType.DateTime
                        Add(rstrTitle, rzFieldDef.ID, CimeraColumnHeader.ColumnFormat.eDateTime)
                    Case Else
                        Add(rstrTitle, rzFieldDef.ID, CimeraColumnHeader.ColumnFormat.eAlpha)
                End Select
        End Select
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal rintIndex As Integer) As CimeraColumnHeader
        Get
            ' Throws InvalidCastException if the column at that index is a plain ColumnHeader
            ' rather than a CimeraColumnHeader.
            Return DirectCast(MyBase.Item(rintIndex), CimeraColumnHeader)
        End Get
    End Property

End Class
Public Class CimeraColumnHeader
    Inherits ColumnHeader

    ''' <summary>
    ''' Format and ID are set only in the constructor and are exposed read-only afterwards.
    ''' </summary>
    Private meFormat As ColumnFormat
    Private mstrID As String

    Public Enum ColumnFormat
        eAlpha
        eInteger
        eFloat
        eDate
        eDateTime
    End Enum

    Public Sub New(ByVal rstrTitle As String, ByVal rstrID As String, ByVal reFormat As ColumnFormat)
        Text = rstrTitle
        ' Width -2 makes the ListView size the column to fit its header text.
        Width = -2
        TextAlign = HorizontalAlignment.Left
        mstrID = rstrID
        meFormat = reFormat
    End Sub

    Public ReadOnly Property Format() As ColumnFormat
        Get
            Return meFormat
        End Get
    End Property
    Public ReadOnly Property ID() As String
        Get
            Return mstrID
        End Get
    End Property

    ''' <summary>
    ''' eAlpha maps to AlphaNumeric, both number formats to Numeric. A format with no case here throws, so any new ColumnFormat
    ''' member needs its own case.
    ''' </summary>
    Public Function GetEquivalentFieldDefType() As Common.FieldDef.FieldType

        Select Case meFormat
            Case ColumnFormat.eAlpha
                GetEquivalentFieldDefType = Common.FieldDef.FieldType.AlphaNumeric
            Case ColumnFormat.eInteger
                GetEquivalentFieldDefType = Common.FieldDef.FieldType.Numeric
            Case ColumnFormat.eFloat
                GetEquivalentFieldDefType = Common.FieldDef.FieldType.Numeric
            Case ColumnFormat.eDate
                GetEquivalentFieldDefType = Common.FieldDef.FieldType.Date
            Case ColumnFormat.eDateTime
                GetEquivalentFieldDefType = Common.FieldDef.FieldType.DateTime
            Case Else
                Throw New Common.UnexpectedEnumValueException(Of ColumnFormat)(meFormat)
        End Select

    End Function

End Class
