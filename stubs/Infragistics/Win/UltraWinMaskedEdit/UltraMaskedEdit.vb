' Stands in for Infragistics.Win.UltraWinMaskedEdit.UltraMaskedEdit: a masked text box; the mask
' "{LOC}hh:mm" becomes a two-digit hour and minute entry. Its Value is DBNull until the entry is whole, and
' it takes no impossible time (an hour past 23, a minute or second past 59).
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

        Private WithEvents mzBox As New TimeBox(Me)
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
                If IsTime(value) Then mzBox.Text = value
            End Set
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property Value As Object
            Get
                If Not HasInput() OrElse Not mzBox.MaskCompleted Then Return DBNull.Value
                Return mzBox.Text
            End Get
            Set(ByVal value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString)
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

        ''' <summary>False when an hour past 23, or a minute or second past 59, stands at its place in the mask.</summary>
        Private Function IsTime(ByVal pstrText As String) As Boolean
            Dim lstrMask As String = mstrInputMask.Replace("{LOC}", "")
            For Each lstrPart As String In {"hh", "mm", "ss"}
                If lstrMask.Contains(lstrPart) AndAlso Val(Mid(pstrText, lstrMask.IndexOf(lstrPart) + 1, 2)) > If(lstrPart = "hh", 23, 59) Then Return False
            Next
            Return True
        End Function

        Private Sub mzBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mzBox.TextChanged
            ' An impossible time that a key left for a moment is undone by the inner box, and never reported.
            If Not mblnMasking AndAlso IsTime(mzBox.Text) Then OnValueChanged(e)
        End Sub

        ''' <summary>The inner box: a typed character (WM_CHAR) that would leave an impossible time is not taken; entry and
        ''' caret stay. Delete and Backspace are taken: what they leave is incomplete, so the Value is empty.</summary>
        Private Class TimeBox
            Inherits MaskedTextBox
            Private ReadOnly mzOwner As UltraMaskedEdit

            Public Sub New(ByVal rzOwner As UltraMaskedEdit)
                mzOwner = rzOwner
            End Sub

            Protected Overrides Function ProcessKeyEventArgs(ByRef m As Message) As Boolean
                Dim lstrWas As String = Text, lintAt As Integer = SelectionStart
                ProcessKeyEventArgs = MyBase.ProcessKeyEventArgs(m)
                If m.Msg = &H102 AndAlso m.WParam.ToInt32 <> Keys.Back AndAlso Not mzOwner.IsTime(Text) Then
                    Text = lstrWas
                    SelectionStart = lintAt
                End If
            End Function
        End Class
    End Class

End Namespace
