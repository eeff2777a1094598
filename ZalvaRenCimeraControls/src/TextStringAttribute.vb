''' <summary>
''' Attribute holding any number of description strings, stored as given in Description.
''' </summary>
Public Class TextStringAttribute
    Inherits Attribute

#Region "Public Properties"
    Public Description As String()

#End Region

#Region "Constructor"
    Public Sub New(ParamArray rDescription As String())
        Me.Description = rDescription
    End Sub
#End Region

End Class
