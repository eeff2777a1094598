''' <summary>
''' A string value with the key it is filed under.
''' </summary>
Public Class KeyValuePair

    Private mstrKey As String
    Private mstrValue As String

    Public Sub New(ByVal rstrKey As String, ByVal rstrValue As String)
        mstrKey = rstrKey
        mstrValue = rstrValue
    End Sub

    Public ReadOnly Property Key() As String
        Get
            Return mstrKey
        End Get
    End Property

    Public ReadOnly Property Value() As String
        Get
            Return mstrValue
        End Get
    End Property

End Class
