''' <summary>
''' Contract for toggling a control's selected state with SetSelected and Deselect.
''' </summary>
Public Interface ISelectableControl
    Sub SetSelected()
    Sub Deselect()
End Interface
