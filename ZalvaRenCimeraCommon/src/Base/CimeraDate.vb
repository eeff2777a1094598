Imports System.Globalization

''' <summary>
''' A date with no time, as a date field stores it: yyyy-MM-dd, or "" when empty.
''' </summary>
<Serializable()>
Public Class CimeraDate

    Friend Const cstrFormat As String = "yyyy-MM-dd"
    Private mdtmDate As Date = Date.MinValue

    ''' <summary>
    ''' An empty date.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The date part of the value; Date.MinValue (an empty editor) gives an empty date.
    ''' </summary>
    Public Sub New(ByVal rdtmDate As Date)
        mdtmDate = rdtmDate.Date
    End Sub

    ''' <summary>
    ''' Parses the stored form; "" gives an empty date.
    ''' </summary>
    Public Sub New(ByVal rstrDate As String)
        If Not String.IsNullOrEmpty(rstrDate) Then mdtmDate = Date.ParseExact(rstrDate, cstrFormat, CultureInfo.InvariantCulture)
    End Sub

    Public ReadOnly Property IsNull() As Boolean
        Get
            Return mdtmDate = Date.MinValue
        End Get
    End Property

    Public ReadOnly Property ToDate() As Date
        Get
            Return mdtmDate
        End Get
    End Property

    Public Overrides Function ToString() As String
        If IsNull Then Return ""
        Return mdtmDate.ToString(cstrFormat, CultureInfo.InvariantCulture)
    End Function

End Class
