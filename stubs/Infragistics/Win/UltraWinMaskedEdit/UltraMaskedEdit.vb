' Stands in for Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit: a masked text box; the mask
' "{LOC}hh:mm" becomes a two-digit hour and minute entry. Its Value is DBNull until the entry is whole.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors

Namespace Win.UltraWinMaskedEdit

    Public Enum MaskMode
        Raw = 0
    End Enum

    Public Enum EditAsType
        UseSpecifiedMask = 0
        Time
        FormsTime
    End Enum

    Public Class UltraMaskedEdit
        Inherits TextEditorControlBase

        Private WithEvents mzBox As New MaskedTextBox
        Private mstrInputMask As String = ""
        Private mblnMasking As Boolean

        Public Sub New()
            mzBox.TextMaskFormat = MaskFormat.IncludeLiterals
            mzBox.CutCopyMaskFormat = MaskFormat.IncludeLiterals
            AttachInner()
            Size = New Size(100, 21)
        End Sub

        Protected Overrides ReadOnly Property InnerControl As Control
            Get
                Return mzBox
            End Get
        End Property

        Public Property EditAs As EditAsType
        Public Property NonAutoSizeHeight As Integer

        Public Property InputMask As String
            Get
                Return mstrInputMask
            End Get
            Set(ByVal value As String)
                mstrInputMask = If(value, "")
                Dim lstrMask As String = mstrInputMask.Replace("{LOC}", "")
                For Each lstrPart As String In {"hh", "mm", "ss", "dd", "yyyy", "yy"}
                    lstrMask = lstrMask.Replace(lstrPart, New String("0"c, lstrPart.Length))
                Next
                ' A new mask shows its literals; the value is unchanged, so no ValueChanged.
                mblnMasking = True
                mzBox.Mask = lstrMask
                mblnMasking = False
            End Set
        End Property

        ''' <summary>The entered text with its literals, or "" when nothing is entered.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overrides Property Text As String
            Get
                If Not HasInput() Then Return ""
                Return mzBox.Text
            End Get
            Set(ByVal value As String)
                mzBox.Text = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                If Not HasInput() OrElse Not mzBox.MaskCompleted Then Return DBNull.Value
                Return mzBox.Text
            End Get
            Set(ByVal value As Object)
                mzBox.Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
            End Set
        End Property

        Private Function HasInput() As Boolean
            mzBox.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals
            Dim lblnHas As Boolean = mzBox.Text.Trim <> ""
            mzBox.TextMaskFormat = MaskFormat.IncludeLiterals
            Return lblnHas
        End Function

        Public Property [ReadOnly] As Boolean
            Get
                Return mzBox.ReadOnly
            End Get
            Set(ByVal value As Boolean)
                mzBox.ReadOnly = value
            End Set
        End Property

        Private Sub mzBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mzBox.TextChanged
            If Not mblnMasking Then OnValueChanged(e)
        End Sub
    End Class

End Namespace
