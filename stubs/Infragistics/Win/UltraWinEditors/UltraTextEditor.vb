' Stands in for Infragistics.Win.UltraWinEditors.UltraTextEditor: a text box editor control.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinSpellChecker

Namespace Win.UltraWinEditors

    Public Class UltraTextEditor
        Inherits TextEditorControlBase

        Private ReadOnly mzTextBox As New TextBox
        Private ReadOnly mzEditor As EditorWithText

        Public Sub New()
            mzEditor = New EditorWithText(mzTextBox)
            AttachInner()
            Size = New Size(100, 21)
            AddHandler mzTextBox.TextChanged, Sub(s, e) OnValueChanged(e)
        End Sub

        Protected Overrides ReadOnly Property InnerControl As Control
            Get
                Return mzTextBox
            End Get
        End Property

        Public ReadOnly Property Editor As EditorWithText
            Get
                Return mzEditor
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                Return mzTextBox.Text
            End Get
            Set(ByVal value As Object)
                mzTextBox.Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return mzTextBox.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                mzTextBox.ReadOnly = value
            End Set
        End Property

        Public Property MaxLength As Integer
            Get
                Return mzTextBox.MaxLength
            End Get
            Set(ByVal value As Integer)
                ' Zero or less becomes the TextBox's 32767-character limit in this stub, whereas
                ' in Infragistics a MaxLength of zero means no limit at all.
                mzTextBox.MaxLength = If(value <= 0, 32767, value)
            End Set
        End Property

        Public Property Multiline As Boolean
            Get
                Return mzTextBox.Multiline
            End Get
            Set(ByVal value As Boolean)
                mzTextBox.Multiline = value
            End Set
        End Property

        Public Property Scrollbars As ScrollBars
            Get
                Return mzTextBox.ScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                mzTextBox.ScrollBars = value
            End Set
        End Property

        Public Property AcceptsReturn As Boolean
            Get
                Return mzTextBox.AcceptsReturn
            End Get
            Set(ByVal value As Boolean)
                mzTextBox.AcceptsReturn = value
            End Set
        End Property

        Public Property WordWrap As Boolean
            Get
                Return mzTextBox.WordWrap
            End Get
            Set(ByVal value As Boolean)
                mzTextBox.WordWrap = value
            End Set
        End Property

        Public Property HideSelection As Boolean
            Get
                Return mzTextBox.HideSelection
            End Get
            Set(ByVal value As Boolean)
                mzTextBox.HideSelection = value
            End Set
        End Property

        Public Property PasswordChar As Char
            Get
                Return mzTextBox.PasswordChar
            End Get
            Set(ByVal value As Char)
                mzTextBox.PasswordChar = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectionStart As Integer
            Get
                Return mzTextBox.SelectionStart
            End Get
            Set(ByVal value As Integer)
                mzTextBox.SelectionStart = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectionLength As Integer
            Get
                Return mzTextBox.SelectionLength
            End Get
            Set(ByVal value As Integer)
                mzTextBox.SelectionLength = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SelectedText As String
            Get
                Return mzTextBox.SelectedText
            End Get
            Set(ByVal value As String)
                mzTextBox.SelectedText = value
            End Set
        End Property

        Public ReadOnly Property TextLength As Integer
            Get
                Return mzTextBox.TextLength
            End Get
        End Property

        Public Sub SelectAll()
            mzTextBox.SelectAll()
        End Sub

        Public Overloads Sub [Select](ByVal riStart As Integer, ByVal riLength As Integer)
            mzTextBox.Select(riStart, riLength)
        End Sub

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property SpellChecker As UltraSpellChecker
    End Class

End Namespace
