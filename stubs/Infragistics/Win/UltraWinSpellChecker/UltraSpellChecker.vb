' Stands in for Infragistics.Win.UltraWinSpellChecker (UltraSpellChecker, Error, options): checks the
' word under a point of a text editor against the system word list plus a user dictionary file.
Imports System.ComponentModel
Imports System.IO

Namespace Win.UltraWinSpellChecker

    Public Enum SpellCheckingMode
        AsYouType = 0
        AllControlsInForm
    End Enum

    Public Enum UnderlineErrorsStyle
        Straight = 0
        Curvy
    End Enum

    Public Class SpellOptions
        Public Property AllowCapitalizedWords As Boolean
    End Class

    Public Class [Error]
        Public Sub New(ByVal rstrWord As String, ByVal riStart As Integer, ByVal rzSuggestions As List(Of String))
            CheckedWord = rstrWord
            StartIndex = riStart
            EndIndex = riStart + rstrWord.Length - 1
            Suggestions = rzSuggestions
        End Sub

        Public ReadOnly Property CheckedWord As String
        Public ReadOnly Property StartIndex As Integer
        Public ReadOnly Property EndIndex As Integer
        Public ReadOnly Property Suggestions As List(Of String)
    End Class

    Public Class UltraSpellChecker
        Inherits Component
        Implements ISupportInitialize

        Private Shared szWords As HashSet(Of String)
        Private ReadOnly mzIgnored As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private mzUserWords As HashSet(Of String)
        Private ReadOnly mzSpellOptions As New SpellOptions

        Public Sub New(Optional ByVal rzContainer As IContainer = Nothing)
            rzContainer?.Add(Me)
        End Sub

        ''' <summary>
        ''' These are stored only: this stub draws no underlines and does no checking as the user
        ''' types, which the library's AsYouType mode does. Errors come only from calls to
        ''' GetErrorAtPoint.
        ''' </summary>
        Public Property ContainingControl As ContainerControl
        Public Property Mode As SpellCheckingMode
        Public Property UnderlineSpellingErrorColor As Color
        Public Property UnderlineSpellingErrorStyle As UnderlineErrorsStyle
        Public Property UnderlineVerticalOffset As Integer
        Public Property UserDictionary As String = ""

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property SpellOptions As SpellOptions
            Get
                Return mzSpellOptions
            End Get
        End Property

        Private Shared Function MainWords() As HashSet(Of String)
            If szWords Is Nothing Then
                Dim lzWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                ' Words come from the system word list and a words.txt beside the program,
                ' compared without case, not from the library's own dictionary file.
                For Each lstrPath As String In {"/usr/share/dict/words", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "words.txt")}
                    If File.Exists(lstrPath) Then lzWords.UnionWith(File.ReadAllLines(lstrPath))
                Next
                szWords = lzWords
            End If
            Return szWords
        End Function

        Private Function UserWords() As HashSet(Of String)
            If mzUserWords Is Nothing Then
                mzUserWords = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                If UserDictionary <> "" AndAlso File.Exists(UserDictionary) Then mzUserWords.UnionWith(File.ReadAllLines(UserDictionary))
            End If
            Return mzUserWords
        End Function

        Private Function IsKnown(ByVal rstrWord As String) As Boolean
            ' When neither word list is found, every word counts as known, so no error is ever
            ' reported.
            If MainWords.Count = 0 OrElse mzIgnored.Contains(rstrWord) OrElse UserWords.Contains(rstrWord) Then Return True
            If rstrWord.Any(AddressOf Char.IsDigit) Then Return True
            If mzSpellOptions.AllowCapitalizedWords AndAlso rstrWord.ToUpperInvariant = rstrWord Then Return True
            Return MainWords.Contains(rstrWord)
        End Function

        ''' <summary>The misspelt word under a point of an editor (client coordinates), or Nothing.</summary>
        Public Function GetErrorAtPoint(ByVal rzControl As Control, ByVal rzPoint As Point) As [Error]
            Dim lzTextBox As TextBoxBase = TryCast(rzControl, TextBoxBase)
            ' Only a TextBoxBase, or the first TextBoxBase among the control's direct children, is
            ' read; any other editor gives Nothing here.
            If lzTextBox Is Nothing AndAlso rzControl IsNot Nothing Then lzTextBox = rzControl.Controls.OfType(Of TextBoxBase).FirstOrDefault
            If lzTextBox Is Nothing OrElse lzTextBox.TextLength = 0 Then Return Nothing
            Dim lzLocal As Point = lzTextBox.PointToClient(rzControl.PointToScreen(rzPoint))
            Dim lstrText As String = lzTextBox.Text
            Dim liIndex As Integer = lzTextBox.GetCharIndexFromPosition(lzLocal)
            If liIndex < 0 OrElse liIndex >= lstrText.Length OrElse Not Char.IsLetter(lstrText(liIndex)) Then Return Nothing
            Dim liStart As Integer = liIndex
            Do While liStart > 0 AndAlso (Char.IsLetter(lstrText(liStart - 1)) OrElse lstrText(liStart - 1) = "'"c)
                liStart -= 1
            Loop
            Dim liEnd As Integer = liIndex
            Do While liEnd < lstrText.Length - 1 AndAlso (Char.IsLetter(lstrText(liEnd + 1)) OrElse lstrText(liEnd + 1) = "'"c)
                liEnd += 1
            Loop
            Dim lstrWord As String = lstrText.Substring(liStart, liEnd - liStart + 1).Trim("'"c)
            If IsKnown(lstrWord) Then Return Nothing
            Return New [Error](lstrWord, lstrText.IndexOf(lstrWord, liStart, StringComparison.Ordinal), Suggest(lstrWord))
        End Function

        ''' <summary>Known words one edit (delete, swap, change, insert) away from the word.</summary>
        Private Function Suggest(ByVal rstrWord As String) As List(Of String)
            Dim lzFound As New List(Of String)
            Dim lstrLower As String = rstrWord.ToLowerInvariant
            Dim lzCandidates As New List(Of String)
            For liPos As Integer = 0 To lstrLower.Length
                If liPos < lstrLower.Length Then lzCandidates.Add(lstrLower.Remove(liPos, 1))
                If liPos < lstrLower.Length - 1 Then lzCandidates.Add(lstrLower.Substring(0, liPos) & lstrLower(liPos + 1) & lstrLower(liPos) & lstrLower.Substring(liPos + 2))
                For Each lcLetter As Char In "abcdefghijklmnopqrstuvwxyz"
                    If liPos < lstrLower.Length Then lzCandidates.Add(lstrLower.Substring(0, liPos) & lcLetter & lstrLower.Substring(liPos + 1))
                    lzCandidates.Add(lstrLower.Insert(liPos, lcLetter))
                Next
            Next
            For Each lstrCandidate As String In lzCandidates
                If lstrCandidate <> "" AndAlso Not lzFound.Contains(lstrCandidate) AndAlso (MainWords.Contains(lstrCandidate) OrElse UserWords.Contains(lstrCandidate)) Then lzFound.Add(lstrCandidate)
            Next
            Return lzFound
        End Function

        Public Sub AddWordToUserDictionary(ByVal rstrWord As String)
            UserWords.Add(rstrWord)
            If UserDictionary <> "" Then File.AppendAllText(UserDictionary, rstrWord & Environment.NewLine)
        End Sub

        Public Sub IgnoreAll(ByVal rstrWord As String)
            mzIgnored.Add(rstrWord)
        End Sub

        Private Sub Init() Implements ISupportInitialize.BeginInit, ISupportInitialize.EndInit
            mzUserWords = Nothing
        End Sub
    End Class

End Namespace
