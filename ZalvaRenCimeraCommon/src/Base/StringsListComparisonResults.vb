''' <summary>
''' The result of Strings.Compare: what the new list adds and what it drops.
''' </summary>
Public Class StringsListComparisonResults

    Private mzAdditions As New Strings
    Private mzDeletions As New Strings

    Public ReadOnly Property Additions() As Strings
        Get
            Return mzAdditions
        End Get
    End Property

    Public ReadOnly Property Deletions() As Strings
        Get
            Return mzDeletions
        End Get
    End Property


    Public ReadOnly Property DifferencesCount() As Int32
        Get
            Return mzAdditions.Count + mzDeletions.Count
        End Get
    End Property

End Class
