''' <summary>
''' A keyed collection of strings.
''' </summary>
Public Class StringCollection
    Inherits KeyedCollection

    Public Sub New()
    End Sub

    Public Overloads Sub Add(ByVal rstrValue As String, ByVal rstrKey As String)
        AddItem(rstrValue, rstrKey)
    End Sub

    ''' <summary>
    ''' Adds the pair's value under its key.
    ''' </summary>
    Public Overloads Sub Add(ByVal rzPair As KeyValuePair)
        AddItem(rzPair.Value, rzPair.Key)
    End Sub

    Default Public Shadows ReadOnly Property Item(ByVal rintIndex As Integer) As String
        Get
            Return CStr(GetItem(rintIndex))
        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal rstrKey As String) As String
        Get
            Return CStr(GetItem(rstrKey))
        End Get
    End Property

    ''' <summary>
    ''' The values in order, joined by rstrDelimiter.
    ''' </summary>
    Public Function ToStringDelim(ByVal rstrDelimiter As String) As String
        Return New Strings(CType(Me, IEnumerable)).ToStringDelim(rstrDelimiter)
    End Function

End Class
