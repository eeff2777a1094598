''' <summary>
''' A reference to an object by its object spec text (an object ID such as CIS:12, which
''' Cache.ResolveObjectReferences turns into a name).
''' </summary>
<Serializable()>
Public Class SimpleObjectSpec

    Private mstrObjectSpec As String

    Public Sub New(ByVal rstrObjectSpec As String)
        mstrObjectSpec = rstrObjectSpec
    End Sub

    Public ReadOnly Property ObjectSpec() As String
        Get
            Return mstrObjectSpec
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mstrObjectSpec
    End Function

End Class
