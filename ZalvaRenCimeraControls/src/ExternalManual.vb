''' <summary>
''' The manuals help topics live in. HelpTextReader uses the member's name (or its TextString) as
''' the folder under Manuals.
''' </summary>
Public Enum ExternalManual As Integer
    AdminGuide
End Enum
