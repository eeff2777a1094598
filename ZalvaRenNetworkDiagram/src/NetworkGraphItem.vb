''' <summary>
''' An item on a NetworkGraph
''' </summary>
Public MustInherit Class NetworkGraphItem

    Protected Sub New()
        mIsSelected = False
    End Sub

    ''' <summary>
    ''' Identifies whether this item is currently selected in the diagram
    ''' </summary>
    Public ReadOnly Property IsSelected As Boolean
        Get
            Return mIsSelected
        End Get
    End Property
    Private mIsSelected As Boolean = False

    ''' <summary>
    ''' Select this item
    ''' </summary>
    Friend Sub [Select]()
        mIsSelected = True
        ' SetStyle runs even when the state is unchanged, and DeselectAll calls Deselect on every
        ' item, so overrides must allow repeated calls.
        SetStyle()
    End Sub

    ''' <summary>
    ''' Deselect this item
    ''' </summary>
    Friend Sub Deselect()
        mIsSelected = False
        SetStyle()
    End Sub

    ''' <summary>
    ''' Set the style for this item
    ''' Either selected or not selected, as appropriate
    ''' </summary>
    Protected MustOverride Sub SetStyle()

End Class
