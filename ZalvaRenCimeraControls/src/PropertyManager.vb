''' <summary>
''' How an editor and its property managers show an object: read-only, being created or being
''' updated.
''' </summary>
Public Enum DisplayMode
    Display
    Create
    Update
End Enum

''' <summary>
''' Property manager stores the information required to render a property into a grid.
''' </summary>
''' <remarks></remarks>
Public Class PropertyManager

    Private mPropGroup As PropertyGroup
    Private mMode As DisplayMode

    Protected Sub New(rTitle As String, rMode As DisplayMode)
        ' Display mode marks the title, e.g. "Lifecycle" becomes "Lifecycle (read-only)".
        If rMode = DisplayMode.Display Then
            rTitle += " (read-only)"
        End If
        mPropGroup = New PropertyGroup(rTitle)
        mMode = rMode
    End Sub

    Public ReadOnly Property PropertyGroup As PropertyGroup
        Get
            Return mPropGroup
        End Get
    End Property

    Public ReadOnly Property Mode As DisplayMode
        Get
            Return mMode
        End Get
    End Property

End Class
