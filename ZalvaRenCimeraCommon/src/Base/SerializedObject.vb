Imports System.Globalization
Imports System.Text

''' <summary>
''' The slot format every serializable class writes and reads: a class name, the base class's
''' own SerializedObject (or Nothing) and a list of value slots. A slot holds Nothing, a string,
''' or (for any ICimeraSerializable value) the nested SerializedObject of that value.
''' ToString gives a text form that New(rstrSerialized) parses back:
'''   object := S(classname) (N | O object) count ":" slot*
'''   slot   := N | S length ":" chars | O object
''' </summary>
<Serializable()>
Public Class SerializedObject

#Region " Declarations "
    ''' <summary>
    ''' Set by the constructor or by ParseBody. WriteBody writes a Nothing name as an empty string,
    ''' so after a text round trip it reads back as "" rather than Nothing.
    ''' </summary>
    Private mstrClassName As String
    ''' <summary>
    ''' Written just before the slot count: as N when Nothing, as O followed by the nested object
    ''' otherwise.
    ''' </summary>
    Private mzBase As SerializedObject
    ''' <summary>
    ''' Each entry is Nothing, a String or a SerializedObject. ToSlot enforces this when writing and
    ''' ReadSlot when parsing, and WriteSlot and the Get functions rely on it.
    ''' </summary>
    Private mzSlots As New List(Of Object)
    ''' <summary>
    ''' Used only by GetSlotName. The text form does not write these names, so an object parsed from
    ''' text has none.
    ''' </summary>
    Private mzSlotNames As String()
    ''' <summary>
    ''' Shared by ToSlot and GetDate, so a date is written and read in the same fixed form, with
    ''' seven fraction digits and no zone.
    ''' </summary>
    Private Const mcstrDateFormat As String = "yyyy-MM-ddTHH:mm:ss.fffffff"
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Every value goes through Add, and so through ToSlot. A Nothing array gives an object with no
    ''' slots.
    ''' </summary>
    Public Sub New(ByVal rstrClassName As String, ByVal rzBase As SerializedObject, ByVal ParamArray rzValues() As Object)
        mstrClassName = rstrClassName
        mzBase = rzBase
        If rzValues IsNot Nothing Then
            For Each lzValue As Object In rzValues
                Add(lzValue)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Parses the text that ToString wrote.
    ''' </summary>
    Public Sub New(ByVal rstrSerialized As String)
        ' ParseBody moves lintPos past what it reads, and anything left over is rejected. For
        ' example, "S3:FooN0:" is class Foo with no base and no slots, and it ends at position 9.
        If rstrSerialized Is Nothing Then Throw New ArgumentNullException("rstrSerialized")
        Dim lintPos As Integer = 0
        ParseBody(rstrSerialized, lintPos, Me)
        If lintPos <> rstrSerialized.Length Then Throw New FormatException("Unexpected text after serialized object at position " & lintPos)
    End Sub

    ''' <summary>
    ''' Used only by ReadSlot, which creates an empty object for ParseBody to fill.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The slot as stored: Nothing, a String or a SerializedObject.
    ''' </summary>
    Friend Function GetSlot(ByVal rintIndex As Integer) As Object
        ' An index outside the slots throws, as List does.
        Return mzSlots(rintIndex)
    End Function

    Friend Function GetSlotName(ByVal rintIndex As Integer) As String
        ' Slots beyond the end of the names, or with no names set, have no name.
        If mzSlotNames Is Nothing OrElse rintIndex >= mzSlotNames.Length Then Return Nothing
        Return mzSlotNames(rintIndex)
    End Function
#End Region

#Region " Accessors "
    Public ReadOnly Property ClassName() As String
        Get
            Return mstrClassName
        End Get
    End Property

    ''' <summary>
    ''' The base class's SerializedObject, as passed to the constructor.
    ''' </summary>
    Public ReadOnly Property SerializedBaseClass() As SerializedObject
        Get
            Return mzBase
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return mzSlots.Count
        End Get
    End Property
#End Region

#Region " Writing "
    ''' <summary>
    ''' Names the slots in order for the XML form, where CimeraXMLSerializer writes each value as an
    ''' element of its name; the text form and the reading code stay by position.
    ''' </summary>
    Public Function WithSlotNames(ByVal ParamArray rstrNames() As String) As SerializedObject
        ' Replaces any earlier names and returns Me, so the call can be chained onto the
        ' constructor.
        mzSlotNames = rstrNames
        Return Me
    End Function

    ''' <summary>
    ''' Appends one value as the next slot.
    ''' </summary>
    Public Sub Add(ByVal rzValue As Object)
        ' The value is converted now. An ICimeraSerializable value is serialized at the time it is
        ' added.
        mzSlots.Add(ToSlot(rzValue))
    End Sub

    Private Shared Function ToSlot(ByVal rzValue As Object) As Object
        ' DBNull is stored the same as Nothing and is written as N.
        If rzValue Is Nothing OrElse TypeOf rzValue Is DBNull Then Return Nothing
        If TypeOf rzValue Is SerializedObject OrElse TypeOf rzValue Is String Then Return rzValue
        ' The value becomes its own nested SerializedObject, which is written after an O tag.
        If TypeOf rzValue Is ICimeraSerializable Then Return CType(rzValue, ICimeraSerializable).SerializeObject()
        ' This test must come before the IFormattable test, since an enum is IFormattable and
        ' would otherwise be stored by name. An enum value of 2 is stored as "2".
        If TypeOf rzValue Is [Enum] Then Return Convert.ToInt64(rzValue, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
        ' Also placed ahead of IFormattable, so dates use mcstrDateFormat, which GetDate parses
        ' exactly.
        If TypeOf rzValue Is Date Then Return CDate(rzValue).ToString(mcstrDateFormat, CultureInfo.InvariantCulture)
        ' Written as "True" or "False", which Boolean.Parse in GetBoolean reads back.
        If TypeOf rzValue Is Boolean Then Return If(CBool(rzValue), "True", "False")
        ' Uses the invariant culture, so 1.5 is stored as "1.5" whatever the current culture is.
        If TypeOf rzValue Is IFormattable Then Return CType(rzValue, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        If TypeOf rzValue Is Char Then Return rzValue.ToString
        ' Any other type cannot be turned into a slot.
        Throw New ArgumentException("A " & rzValue.GetType.Name & " cannot be stored in a SerializedObject; it must implement ICimeraSerializable", "rzValue")
    End Function
#End Region

#Region " Reading "
    ''' <summary>
    ''' True when the slot holds Nothing or lies beyond the last slot written.
    ''' </summary>
    Public Function IsNull(ByVal rintIndex As Integer) As Boolean
        ' Unlike the Get functions, this never throws for an index out of range. Readers can
        ' therefore test for slots that a writer did not write.
        Return rintIndex < 0 OrElse rintIndex >= mzSlots.Count OrElse mzSlots(rintIndex) Is Nothing
    End Function

    Public Function GetSO(ByVal rintIndex As Integer) As SerializedObject
        ' An index out of range throws here.
        Dim lzSlot As Object = mzSlots(rintIndex)
        If lzSlot Is Nothing Then Return Nothing
        If TypeOf lzSlot Is SerializedObject Then Return CType(lzSlot, SerializedObject)
        Throw New InvalidCastException("Slot " & rintIndex & " of " & mstrClassName & " holds a value, not an object")
    End Function

    Public Function GetString(ByVal rintIndex As Integer) As String
        Dim lzSlot As Object = mzSlots(rintIndex)
        If lzSlot Is Nothing Then Return Nothing
        If TypeOf lzSlot Is String Then Return CStr(lzSlot)
        ' A nested object is returned as its text form.
        Return CType(lzSlot, SerializedObject).ToString
    End Function

    Public Function GetInt(ByVal rintIndex As Integer) As Integer
        ' A Nothing slot makes Integer.Parse throw. A leading sign is allowed, so "-5" reads as
        ' -5.
        Return Integer.Parse(GetString(rintIndex), NumberStyles.Integer, CultureInfo.InvariantCulture)
    End Function

    Public Function GetBoolean(ByVal rintIndex As Integer) As Boolean
        Return Boolean.Parse(GetString(rintIndex))
    End Function

    Public Function GetDate(ByVal rintIndex As Integer) As Date
        ' The text must match mcstrDateFormat exactly, so a slot written in any other way throws.
        Return Date.ParseExact(GetString(rintIndex), mcstrDateFormat, CultureInfo.InvariantCulture)
    End Function

#End Region

#Region " Text form "
    Public Overrides Function ToString() As String
        Dim lzSB As New StringBuilder
        ' WriteBody and WriteSlot call each other, so nested objects and base objects are written
        ' depth first inside the parent's text.
        WriteBody(lzSB, Me)
        Return lzSB.ToString
    End Function

    Private Shared Sub WriteString(ByVal rzSB As StringBuilder, ByVal rstrValue As String)
        ' The length prefix counts characters, so a value may hold colons or tag letters. For
        ' example, "a:b" is written as "S3:a:b".
        rzSB.Append("S"c).Append(rstrValue.Length.ToString(CultureInfo.InvariantCulture)).Append(":"c).Append(rstrValue)
    End Sub

    Private Shared Sub WriteBody(ByVal rzSB As StringBuilder, ByVal rzSO As SerializedObject)
        WriteString(rzSB, If(rzSO.mstrClassName, ""))
        WriteSlot(rzSB, rzSO.mzBase)
        ' The count is written before the slots so that ParseBody knows how many to read.
        rzSB.Append(rzSO.mzSlots.Count.ToString(CultureInfo.InvariantCulture)).Append(":"c)
        For Each lzSlot As Object In rzSO.mzSlots
            WriteSlot(rzSB, lzSlot)
        Next
    End Sub

    Private Shared Sub WriteSlot(ByVal rzSB As StringBuilder, ByVal rzSlot As Object)
        If rzSlot Is Nothing Then
            rzSB.Append("N"c)
        ElseIf TypeOf rzSlot Is String Then
            WriteString(rzSB, CStr(rzSlot))
        Else
            ' Any slot that is neither Nothing nor a String is a SerializedObject, which is the
            ' rule that ToSlot and ReadSlot keep.
            rzSB.Append("O"c)
            WriteBody(rzSB, CType(rzSlot, SerializedObject))
        End If
    End Sub

    Private Shared Function ReadNumber(ByVal rstrText As String, ByRef rintPos As Integer) As Integer
        Dim lintColon As Integer = rstrText.IndexOf(":"c, rintPos)
        If lintColon < 0 Then Throw New FormatException("Missing ':' at position " & rintPos)
        ' NumberStyles.None accepts digits only, so a sign, a space or an empty number before the
        ' colon throws.
        Dim lintValue As Integer = Integer.Parse(rstrText.Substring(rintPos, lintColon - rintPos), NumberStyles.None, CultureInfo.InvariantCulture)
        rintPos = lintColon + 1
        Return lintValue
    End Function

    Private Shared Function ReadSlot(ByVal rstrText As String, ByRef rintPos As Integer) As Object
        If rintPos >= rstrText.Length Then Throw New FormatException("Serialized object ends too early")
        Dim lchrTag As Char = rstrText(rintPos)
        rintPos += 1
        Select Case lchrTag
            Case "N"c
                Return Nothing
            Case "S"c
                Dim lintLength As Integer = ReadNumber(rstrText, rintPos)
                ' A length that would run past the end of the text throws, instead of returning a
                ' shorter string.
                If rintPos + lintLength > rstrText.Length Then Throw New FormatException("Serialized string runs past the end")
                Dim lstrValue As String = rstrText.Substring(rintPos, lintLength)
                rintPos += lintLength
                Return lstrValue
            Case "O"c
                Dim lzSO As New SerializedObject()
                ParseBody(rstrText, rintPos, lzSO)
                Return lzSO
            Case Else
                Throw New FormatException("Unknown slot tag '" & lchrTag & "' at position " & (rintPos - 1))
        End Select
    End Function

    Private Shared Sub ParseBody(ByVal rstrText As String, ByRef rintPos As Integer, ByVal rzSO As SerializedObject)
        Dim lzName As Object = ReadSlot(rstrText, rintPos)
        ' The class name must be an S slot. An N or O in its place throws.
        If Not TypeOf lzName Is String Then Throw New FormatException("Serialized object has no class name")
        rzSO.mstrClassName = CStr(lzName)
        Dim lzBase As Object = ReadSlot(rstrText, rintPos)
        ' The base may be N or O. A string in that place throws.
        If lzBase IsNot Nothing AndAlso Not TypeOf lzBase Is SerializedObject Then Throw New FormatException("Base of " & rzSO.mstrClassName & " is not an object")
        rzSO.mzBase = CType(lzBase, SerializedObject)
        Dim lintCount As Integer = ReadNumber(rstrText, rintPos)
        ' Reads exactly the written count. For example, "S1:AN2:S1:xN" gives class A with the
        ' slots "x" and Nothing.
        For i As Integer = 1 To lintCount
            rzSO.mzSlots.Add(ReadSlot(rstrText, rintPos))
        Next
    End Sub
#End Region

End Class
