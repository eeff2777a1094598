' Stands in for Infragistics.Win.EmbeddableEditorBase, EditorWithText and EditorWithMask: the
' editor object behind an editor control or a grid cell, here a view over its Windows Forms TextBox.
Namespace Win

    Public MustInherit Class EmbeddableEditorBase
        Public MustOverride ReadOnly Property SupportsSelectableText As Boolean
        Public MustOverride Property SelectionStart As Integer
        Public MustOverride Property SelectionLength As Integer
        Public MustOverride Property SelectedText As String
        Public MustOverride ReadOnly Property TextLength As Integer
    End Class

    Public Class EditorWithText
        Inherits EmbeddableEditorBase

        Private ReadOnly mzTextBox As TextBoxBase

        Public Sub New(ByVal rzTextBox As TextBoxBase)
            mzTextBox = rzTextBox
        End Sub

        Public ReadOnly Property TextBox As TextBoxBase
            Get
                Return mzTextBox
            End Get
        End Property

        Public Overrides ReadOnly Property SupportsSelectableText As Boolean
            Get
                Return mzTextBox IsNot Nothing
            End Get
        End Property

        Public Overrides Property SelectionStart As Integer
            Get
                Return mzTextBox.SelectionStart
            End Get
            Set(ByVal value As Integer)
                mzTextBox.SelectionStart = value
            End Set
        End Property

        Public Overrides Property SelectionLength As Integer
            Get
                Return mzTextBox.SelectionLength
            End Get
            Set(ByVal value As Integer)
                mzTextBox.SelectionLength = value
            End Set
        End Property

        Public Overrides Property SelectedText As String
            Get
                Return mzTextBox.SelectedText
            End Get
            Set(ByVal value As String)
                mzTextBox.SelectedText = value
            End Set
        End Property

        Public Overrides ReadOnly Property TextLength As Integer
            Get
                Return mzTextBox.TextLength
            End Get
        End Property
    End Class

    Public Class EditorWithMask
        Inherits EditorWithText

        Public Sub New(ByVal rzTextBox As TextBoxBase)
            MyBase.New(rzTextBox)
        End Sub
    End Class

End Namespace
