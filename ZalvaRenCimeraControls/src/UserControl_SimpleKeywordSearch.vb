''' <summary>
''' Declares a class whose body defines no members.
''' </summary>
Public Class UserControl_SimpleKeywordSearch

End Class
