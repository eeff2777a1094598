' Hosts a browser control under an optional header panel that shows a title and page title, with
' back, forward and open-external buttons backed by its own URL history list. DisplayHTML and
' Navigate set the starting point and decide whether the history is cleared. The Navigating
' handler adds URLs to the history, passes data: URLs to the host through RequestData, and lets
' the host cancel other URLs through BeforeNavigate. NavigateBack and NavigateForward set a flag
' so that the handler moves the position without adding an entry, and the position is restored if
' the navigation is cancelled. After loads and resizes the control raises HeightChangeRequested
' with the header height plus the document body's scroll height.
Imports System.ComponentModel
Imports mshtml
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Infragistics.Win.Misc

Public Class WebBrowser

    ''' <summary>
    ''' Holds visited URLs in order. mHistoryPos is the index of the current entry and is -1 while
    ''' the list is empty; entries after it are the forward entries.
    ''' </summary>
    Private mHistory As List(Of String)
    Private mHistoryPos As Integer
    Private mShowHeader As Boolean = True
    ''' <summary>
    ''' Set by NavigateBack/NavigateForward so the next Navigating event moves the position without
    ''' adding an entry. mintManualFromPos keeps the earlier position so it can be restored if that
    ''' navigation is cancelled.
    ''' </summary>
    Private mblnManualNavigation As Boolean = False
    Private mintManualFromPos As Integer

    Const DISABLE_SOUNDS = 21

    <DllImport("urlmon.dll", EntryPoint:="CoInternetSetFeatureEnabled")> _
    Public Shared Function CoInternetSetFeatureEnabled( _
        ByVal FeatureEntry As Integer, _
        <MarshalAs(UnmanagedType.U4)> ByVal dwFlags As Integer, _
        ByVal fEnable As Boolean) As Integer
    End Function


    Const SET_FEATURE_ON_PROCESS = &H2

    Public Event BeforeNavigate(ByVal rstrURL As String, ByRef rblnCancel As Boolean)
    'Following event is raised when the browser encounters a data url (data:) that it doesn't know how to handle.
    'i.e. data:audio/wav;base64, where it contains embedded binary that maybe has to be processed by VB
    'in some way and passed back as data to a HTML5 audio tag. This would be done by having the code in this VB
    'receive an event and process the data and then set the event's html reference to a block of text that 
    'would set the appropriate data, i.e. <audio src=""data:audio/wav;base64,###binaryhere###">
    'and have the VB parse out the binary, save the file to the app's data folder, and set
    'the ref param to the path to the new file.
    Public Event RequestData(ByVal rstrDataURL As String, ByRef rstrHTML As String)
    ''' <summary>
    ''' ByRef, so a handler can replace the URL before Process.Start opens it.
    ''' </summary>
    Public Event BeforeOpenExternal(ByRef url As String)
    Public Event HeightChangeRequested(ByVal rHeight As Integer)
    ''' <summary>
    ''' Assigning ShowHeader through the property also hides pnlHeader, so the header starts hidden
    ''' along with all three buttons.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.ShowHeader = False
        lblTitle.Text = ""
        lblPageTitle.Text = ""
        cmdBack.Visible = False
        cmdForward.Visible = False
        cmdOpenExternal.Visible = False
    End Sub
    Private Sub UserControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The flag applies the setting to the whole process, not just this control. urlmon exists
        ' only on Windows.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then CoInternetSetFeatureEnabled(DISABLE_SOUNDS, SET_FEATURE_ON_PROCESS, True)

    End Sub
    ''' <summary>
    ''' Clears the history, so Back, Forward and Open External stay hidden for inline HTML. The
    ''' Navigating handler ignores about:blank, so the shown HTML never becomes a history entry.
    ''' </summary>
    Public Sub DisplayHTML(ByVal rstrHTML As String, Optional ByVal rstrTitle As String = "", Optional ByVal rblnWaitForLoadToComplete As Boolean = False)
        mHistory = New List(Of String)
        mHistoryPos = -1
        If Me.ShowHeader Then lblTitle.Text = rstrTitle
        BrowserControl.DocumentText = rstrHTML
        cmdBack.Visible = False
        cmdForward.Visible = False
        cmdOpenExternal.Visible = False
        If rblnWaitForLoadToComplete Then WaitForDocumentLoad()
    End Sub
    Public Shadows Function Focus() As Boolean
        'https://msdn.microsoft.com/en-us/library/system.windows.forms.webbrowser.document(v=vs.110).aspx
        ' With no browser engine (Mono) there is no document, so the control itself takes the focus.
        If BrowserControl.Document Is Nothing Then Return BrowserControl.Focus()
        BrowserControl.Document.Focus()

    End Function
    Public Sub ScriptErrorsSuppressed(ByVal value As Boolean)
        BrowserControl.ScriptErrorsSuppressed = value
    End Sub

    ''' <summary>
    ''' With rblnClearHistory False the list is kept, and the new URL is added after the current
    ''' position, replacing any forward entries. Back visibility is set here from the old position,
    ''' and the Navigating handler updates it again.
    ''' </summary>
    Public Sub Navigate(ByVal rstrURL As String, Optional ByVal rstrTitle As String = "", Optional ByVal rblnWaitForLoadToComplete As Boolean = False, Optional ByVal rblnClearHistory As Boolean = True)
        If mHistory Is Nothing OrElse rblnClearHistory Then
            mHistory = New List(Of String)
            mHistoryPos = -1
        End If
        cmdBack.Visible = mHistoryPos > 0
        If Me.ShowHeader Then lblTitle.Text = rstrTitle

        BrowserControl.Navigate(rstrURL)

        ' In a single-line If every statement after the colon belongs to Then, so Focus is called
        ' only when waiting for the load.
        If rblnWaitForLoadToComplete Then WaitForDocumentLoad() : Me.Focus()
        cmdOpenExternal.Visible = True
    End Sub


    Public Sub NavigateBack()
        If mHistoryPos > 0 Then
            mintManualFromPos = mHistoryPos
            mHistoryPos -= 1
            mblnManualNavigation = True
            BrowserControl.Navigate(mHistory(mHistoryPos))
        End If
    End Sub
    Public Sub NavigateForward()
        If mHistoryPos < mHistory.Count - 1 Then
            mintManualFromPos = mHistoryPos
            mHistoryPos += 1
            mblnManualNavigation = True
            BrowserControl.Navigate(mHistory(mHistoryPos))
        End If
    End Sub

    ''' <summary>
    ''' Trace: history [A,B,C], position 2. Back moves to B at position 1 and the flag makes this
    ''' handler exit early. Clicking a link to D then sets position 2; entry 2 is C, not D, so C is
    ''' removed and D is appended, giving [A,B,D]. A link to C would keep the list as it is, forward
    ''' entry included.
    ''' </summary>
    Private Sub BrowserControl_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles BrowserControl.Navigating

        If e.Url.OriginalString <> "about:blank" Then
            ' The comparison is case-insensitive because of ToUpper. The browser never loads a
            ' data URL. If a handler returns HTML, it is shown through DisplayHTML, which clears
            ' the history and keeps the current title.
            If e.Url.OriginalString.ToUpper.StartsWith("DATA:") Then
                Dim html As String = ""

                RaiseEvent RequestData(e.Url.OriginalString, html)

                If html <> "" Then
                    DisplayHTML(html, lblTitle.Text)
                End If
                e.Cancel = True
            Else
                RaiseEvent BeforeNavigate(e.Url.OriginalString, e.Cancel)
            End If

            If Not e.Cancel Then
                Try
                    ' Exit Sub inside Try still runs Finally, so the buttons are refreshed for the
                    ' moved position.
                    If mblnManualNavigation Then mblnManualNavigation = False : Exit Sub
                    mHistoryPos += 1
                    If mHistoryPos < 0 OrElse mHistoryPos > mHistory.Count - 1 OrElse mHistory(mHistoryPos) <> e.Url.OriginalString Then
                        Do While mHistoryPos <= mHistory.Count - 1
                            mHistory.RemoveAt(mHistoryPos)
                        Loop
                        mHistory.Add(e.Url.OriginalString)
                    End If
                Finally
                    cmdBack.Visible = mHistoryPos > 0
                    cmdForward.Visible = mHistoryPos < mHistory.Count - 1
                End Try
            ElseIf mblnManualNavigation Then
                mblnManualNavigation = False
                mHistoryPos = mintManualFromPos
            End If
        End If
    End Sub

    Private Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
        NavigateBack()
    End Sub

    Private Sub cmdForward_Click(sender As Object, e As EventArgs) Handles cmdForward.Click
        NavigateForward()
    End Sub

    ''' <summary>
    ''' Checks at most 10 times, 50 ms apart, so it waits about half a second and then returns even
    ''' if loading is unfinished. DoEvents pumps messages so that the browser can make progress
    ''' meanwhile.
    ''' </summary>
    Private Sub WaitForDocumentLoad()
        For i As Integer = 0 To 9 'Don't wait too long
            If Me.BrowserControl.ReadyState = WebBrowserReadyState.Complete Then
                Exit For
            End If
            Thread.Sleep(50)
            Application.DoEvents()
        Next
    End Sub


    ''' <summary>
    ''' Toggling this changes the header panel's visibility and whether its height counts in
    ''' GetRequiredHeight.
    ''' </summary>
    <CategoryAttribute("Sub Controls"), BrowsableAttribute(True)> _
      Public Property ShowHeader() As Boolean
        Get
            Return Me.mShowHeader
        End Get
        Set(ByVal value As Boolean)
            mShowHeader = value
            pnlHeader.Visible = value
        End Set
    End Property
    <CategoryAttribute("Sub Controls"), BrowsableAttribute(True)> _
      Public Property Title() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the current history entry. Any failure, including an index of -1 on an empty history,
    ''' is shown in a message box rather than thrown.
    ''' </summary>
    Private Sub cmdOpenExternal_Click(sender As Object, e As EventArgs) Handles cmdOpenExternal.Click
        Try
            Dim url As String = mHistory(mHistoryPos)
            RaiseEvent BeforeOpenExternal(url)
            Process.Start(url)
        Catch ex As Exception
            MsgBox("Exception occurred when attempting to open in browser" & vbNewLine & ex.ToString)
        End Try

    End Sub

    Private Sub BrowserControl_DocumentTitleChanged(sender As Object, e As EventArgs) Handles BrowserControl.DocumentTitleChanged
        If ShowHeader Then lblPageTitle.Text = Me.BrowserControl.DocumentTitle
    End Sub

    ''' <summary>
    ''' The header shows the top strip, plus the page-title label only when a title is set.
    ''' </summary>
    Private Sub lblPageTitle_TextChanged(sender As Object, e As EventArgs) Handles lblPageTitle.TextChanged
        If lblPageTitle.Text = "" Then
            pnlHeader.Height = pnlHeaderTop.Height
        Else
            pnlHeader.Height = pnlHeaderTop.Height + lblPageTitle.Height
        End If
    End Sub

    Private Sub BrowserControl_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles BrowserControl.DocumentCompleted
        RaiseEvent HeightChangeRequested(GetRequiredHeight())
    End Sub
    ''' <summary>
    ''' Raises the event only when the required height differs from the control's current height.
    ''' </summary>
    Private Sub BrowserControl_Resize(sender As Object, e As EventArgs) Handles BrowserControl.Resize
        Dim currWidthRequired As Integer = GetRequiredHeight()
        If Me.Height <> currWidthRequired Then
            RaiseEvent HeightChangeRequested(currWidthRequired)
        End If
    End Sub
    ''' <summary>
    ''' Adds the header height when the header is shown to the body's scrollHeight; for example, a
    ''' 40-pixel header and a body with a scrollHeight of 600 give 640. With no document or no body,
    ''' only the header height is returned.
    ''' </summary>
    Public Function GetRequiredHeight() As Integer
        Dim iHTMLDoc2 As IHTMLDocument2
        Dim iHTMLDoc3 As IHTMLDocument3
        Dim iHTMLElement2 As IHTMLElement2
        Dim iHTMLElementRoot2 As IHTMLElement2
        Dim RequiredHeight As Integer = 0
        If ShowHeader Then RequiredHeight += pnlHeader.Height
        If BrowserControl.Document Is Nothing Then Return RequiredHeight
        iHTMLDoc2 = CType(BrowserControl.Document.DomDocument, IHTMLDocument2)
        iHTMLDoc3 = CType(BrowserControl.Document.DomDocument, IHTMLDocument3)
        iHTMLElement2 = CType(iHTMLDoc2.body, IHTMLElement2)

        If iHTMLElement2 Is Nothing Then Return RequiredHeight

        iHTMLElementRoot2 = CType(iHTMLDoc3.documentElement, IHTMLElement2)

        RequiredHeight = RequiredHeight + iHTMLElement2.scrollHeight
        Return RequiredHeight

    End Function
End Class
