' Extends an Infragistics text editor with a spell-check context menu and a height that follows
' its content. A mouse down records the spelling error under the pointer, and each menu opening
' rebuilds the menu from that error (suggestions, add to dictionary, ignore all) followed by the
' clipboard commands. For multiline text, growing text recalculates the height at once, while
' shrinking restarts ResizeTimer so the recalculation waits for its tick. Width changes and
' MinimumLines changes also recalculate. The height comes from the inner edit control's line count
' times the font height. It is never applied here but is raised through HeightChangeRequested for
' the container to set.
Imports ZalvaRen.Cimera.Common
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinSpellChecker

Public Class TextBoxWithSpellCheck
    Inherits Infragistics.Win.UltraWinEditors.UltraTextEditor

    ''' <summary>
    ''' Carries the wanted height in pixels; a handler must apply it, since the control does not
    ''' resize itself.
    ''' </summary>
    Public Event HeightChangeRequested(ByVal rHeight As Integer)

    ''' <summary>
    ''' Spelling error under the pointer at the last mouse down, Nothing when the click was not on
    ''' one; the menu and its handlers read it.
    ''' </summary>
    Private mLastClickedError As Infragistics.Win.UltraWinSpellChecker.Error

    ''' <summary>
    ''' Text length at the previous TextChanged, used to tell growing text from shrinking text.
    ''' </summary>
    Private mLastLength As Integer
    Private mMinimumLines As Integer = 1
    ''' <summary>
    ''' Caps the listed suggestions; with 8 suggestions and a cap of 5, only the first five appear.
    ''' </summary>
    Public MaxNumberOfSuggestions As Integer = 5
    ''' <summary>
    ''' Last seen width and height, so Resize can tell which dimension actually changed.
    ''' </summary>
    Private mLastWidth As Integer = 0
    Private mLastHeight As Integer = 0

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    Private Sub TextBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim lzPoint As New Point(e.X, e.Y)
        ' Stored on mouse down so that the menu opened by a right-click sees the error that was
        ' clicked.
        mLastClickedError = SpellChecker.GetErrorAtPoint(Me, lzPoint)
    End Sub


    ''' <summary>
    ''' Shadows the base property to expose it as UltraSpellChecker and to attach or detach the
    ''' mouse-down handler that feeds mLastClickedError.
    ''' </summary>
    Public Shadows Property SpellChecker() As UltraSpellChecker
        Get
            Return CType(MyBase.SpellChecker, UltraSpellChecker)
        End Get
        Set(ByVal Value As UltraSpellChecker)
            MyBase.SpellChecker = Value
            If Value Is Nothing Then
                RemoveHandler CType(Me.Editor, Infragistics.Win.EditorWithText).TextBox.MouseDown, AddressOf TextBox_MouseDown
            Else
                AddHandler CType(Me.Editor, Infragistics.Win.EditorWithText).TextBox.MouseDown, AddressOf TextBox_MouseDown
            End If
        End Set
    End Property

    Private Sub contextMenu_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles textboxMenu.Opening
        Dim lzEnumerator As IEnumerator
        Dim lzTempMenu As ToolStripItem

        ' The items are copied into an ArrayList before being disposed, so the loop does not walk
        ' the live Items collection while disposing them.
        lzEnumerator = New System.Collections.ArrayList(textboxMenu.Items).GetEnumerator()
        While lzEnumerator.MoveNext
            lzTempMenu = CType(lzEnumerator.Current, ToolStripItem)
            If lzTempMenu IsNot Nothing Then
                lzTempMenu.Dispose()
            End If
        End While

        ' The menu is rebuilt from empty on every opening, so it always reflects the latest click
        ' and state.
        textboxMenu.Items.Clear()

        If mLastClickedError IsNot Nothing Then
            ' add suggestions
            If mLastClickedError.Suggestions.Count = 0 Then
                lzTempMenu = textboxMenu.Items.Add("No Suggestions")
                CType(lzTempMenu, ToolStripMenuItem).Enabled = False
            Else
                Dim i As Integer = 0
                ' Loops from zero to the smaller of the count and the cap, minus one; for example,
                ' 3 suggestions with a cap of 5 gives i = 0, 1, 2.
                While i <= Math.Min(mLastClickedError.Suggestions.Count, MaxNumberOfSuggestions) - 1
                    textboxMenu.Items.Add(mLastClickedError.Suggestions(i), Nothing, AddressOf contextMenuSuggestion_Click)
                    i = i + 1
                End While
            End If

            ' add sub menu
            textboxMenu.Items.Add("-")
            lzTempMenu = textboxMenu.Items.Add("Add to Dictionary", Nothing, AddressOf Me.contextMenuAddToDictionary_Click)
            ' Enabled only when the spell checker has a non-empty user dictionary set.
            CType(lzTempMenu, ToolStripMenuItem).Enabled = Me.SpellChecker.UserDictionary <> ""
            textboxMenu.Items.Add("Ignore All", Nothing, AddressOf Me.contextMenuIgnoreAll_Click)
        End If

        ' add standard menu
        If textboxMenu.Items.Count > 0 Then
            textboxMenu.Items.Add("-")
        End If
        lzTempMenu = textboxMenu.Items.Add("Cut", Nothing, AddressOf Me.contextMenuCut_Click)
        ' Cut and Delete need an editable box and a selection, Copy needs only a selection, and
        ' Paste needs an editable box and text on the clipboard.
        CType(lzTempMenu, ToolStripMenuItem).Enabled = (Not Me.ReadOnly AndAlso Me.SelectionLength <> 0)
        lzTempMenu = textboxMenu.Items.Add("Copy", Nothing, AddressOf Me.contextMenuCopy_Click)
        CType(lzTempMenu, ToolStripMenuItem).Enabled = (Me.SelectionLength > 0)
        lzTempMenu = textboxMenu.Items.Add("Paste", Nothing, AddressOf Me.contextMenuPaste_Click)
        CType(lzTempMenu, ToolStripMenuItem).Enabled = (Not Me.ReadOnly AndAlso Clipboard.ContainsData(DataFormats.Text))
        lzTempMenu = textboxMenu.Items.Add("Delete", Nothing, AddressOf Me.contextMenuDelete_Click)
        CType(lzTempMenu, ToolStripMenuItem).Enabled = (Not Me.ReadOnly AndAlso Me.SelectionLength <> 0)
        lzTempMenu = textboxMenu.Items.Add("Select All", Nothing, AddressOf Me.contextMenuSelectAll_Click)
    End Sub

    Private Sub contextMenuAddToDictionary_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' add to dictionary
        Try
            ' Uses the word of the error recorded at the last mouse down.
            Me.SpellChecker.AddWordToUserDictionary(mLastClickedError.CheckedWord)
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub contextMenuIgnoreAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' ignore all
        Try
            SpellChecker.IgnoreAll(mLastClickedError.CheckedWord)
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub contextMenuSuggestion_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lzItem As ToolStripItem = CType(sender, ToolStripItem)
            ' EndIndex is treated as inclusive, so StartIndex 4 and EndIndex 7 select 7 - 4 + 1 =
            ' 4 characters.
            MyBase.Select(mLastClickedError.StartIndex, mLastClickedError.EndIndex - mLastClickedError.StartIndex + 1)
            ' The chosen suggestion's text replaces the selected misspelling.
            MyBase.SelectedText = lzItem.Text
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub contextMenuCut_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Clipboard.SetData(DataFormats.Text, Me.SelectedText)
            ' Clearing the selected text after copying it completes the cut.
            Me.SelectedText = ""
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub contextMenuCopy_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Clipboard.SetData(DataFormats.Text, Me.SelectedText)
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub contextMenuPaste_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Me.SelectedText = CStr(Clipboard.GetData(DataFormats.Text))
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))

        End Try
    End Sub

    Private Sub contextMenuDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Me.SelectedText = ""
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub contextMenuSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Selects from the start through the full text length.
            MyBase.Select(0, Me.TextLength)
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Private Sub TextBoxWithSpellCheck_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        'If grew, calculate required height and send height change request
        'Else start reset calculation timer
        Try
            If Me.Multiline Then
                ' Growth recalculates at once; a shorter or same-length change stops and restarts
                ' the timer, so repeated edits keep delaying the recalculation until the timer
                ' ticks.
                If Me.TextLength > mLastLength Then
                    CalculateRequiredHeight()
                Else
                    ResizeTimer.Stop()
                    ResizeTimer.Start()
                End If
                ' Updated only in multiline mode, where the comparison above is used.
                mLastLength = Me.TextLength
            End If
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try

    End Sub

    Private Sub TextBoxWithSpellCheck_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'If multiline and the width changed, recalculate the required height
        'If single line and the height changed, send a height change request
        Try
            Dim lzWidthChanged As Boolean
            Dim lzHeightChanged As Boolean

            ' Both values are stored before branching, so the next Resize compares against the
            ' current size.
            lzWidthChanged = (Me.Width <> mLastWidth)
            mLastWidth = Me.Width

            lzHeightChanged = (Me.Height <> mLastHeight)
            mLastHeight = Me.Height

            If Me.Multiline Then
                ' Width changes wrapping and so the line count; a single-line box just passes its
                ' new height on.
                If lzWidthChanged Then
                    CalculateRequiredHeight()
                End If
            Else
                If lzHeightChanged Then
                    RaiseEvent HeightChangeRequested(Me.Height)
                End If
            End If
        Catch lzException As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(lzException))
        End Try
    End Sub

    Public Property MinimumLines() As Integer
        Get
            Return mMinimumLines
        End Get
        Set(ByVal Value As Integer)
            ' An unchanged value returns early and skips a recalculation.
            If mMinimumLines = Value Then Return
            mMinimumLines = Value
            CalculateRequiredHeight()
        End Set
    End Property

    Private Sub mResizeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResizeTimer.Tick
        'If the calculated height is different than the current height, send a height change request
        CalculateRequiredHeight()
    End Sub

    Private Sub CalculateRequiredHeight()
        Dim lRequiredHeight As Integer

        ' Stops any pending tick so the same height is not recalculated again later.
        ResizeTimer.Stop()
        lRequiredHeight = Me.GetRequiredHeight()
        ' Raised only when the required height differs from the current one.
        If Me.Height <> lRequiredHeight Then
            RaiseEvent HeightChangeRequested(lRequiredHeight)
        End If
    End Sub

#Region "Get Required Height"
    Public Function GetRequiredHeight() As Integer
        ' Without the inner edit control there is no line count to read, so the current height
        ' stands.
        If Me.Controls.Count = 0 Then Return Me.Height

        If Not Me.Multiline Then Return Me.Height

        ' 186 = EM_GETLINECOUNT
        Dim RequiredHeight As Integer = Math.Max(GetTextSize.SendMessageA(Me.Controls(0).Handle, 186, 0, 0), Me.MinimumLines)
        ' Uses the inner control's font; for example, 3 lines at a font height of 15 gives 3 * 15
        ' + 8 = 53 pixels, and MinimumLines raises the line count when it is larger.
        Dim lzFont As Font = Me.Controls(0).Font

        '' Add a few pixels of height for the border around the control.
        Return CInt(CType(lzFont.Height, Single) * RequiredHeight) + 8
    End Function


#End Region 'Get Required Height

End Class
