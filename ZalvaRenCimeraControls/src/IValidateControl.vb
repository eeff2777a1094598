''' <summary>
''' Input-control validation contract: raises FieldChanged, runs cross-field checks, and reports
''' validation text, change, mandatory-completion and read-only state.
''' </summary>
Public Interface IValidateControl
    Event FieldChanged(ByVal sender As IValidateControl, ByVal e As FieldEventArgs)
    Function DoCrossFieldChecks() As Boolean
    ReadOnly Property ValidationText() As String
    ReadOnly Property IsChanged As Boolean
    ReadOnly Property IsMandatoryFieldCompleted As Boolean
    ReadOnly Property IsReadOnly As Boolean
End Interface
