Imports System.IO
Imports System.Reflection
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' Base of the GUI tests. They run under Xvfb one at a time, and every form is created on the
''' test thread. The client globals are set up as CimeraGUI's Main sets them, against a fresh
''' starter database in a folder of its own (LOCAL mode). A dialog shown modally is answered from
''' a timer that ticks inside its message loop (WhenShown, Answer): an error form nobody waits for
''' is closed and its text kept in ErrorsShown, and any other form left unanswered for 20 s is
''' closed, so a test fails instead of hanging.
''' </summary>
<Collection("CimeraServer")>
Public MustInherit Class GuiTest
    Implements IDisposable

    Protected ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraGuiTests", Guid.NewGuid.ToString("N"))
    Protected ReadOnly ErrorsShown As New List(Of String)
    Private ReadOnly mzWaiting As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private ReadOnly mzSeen As New Dictionary(Of Form, Date)
    Private mzFailure As Exception
    Private WithEvents mzTimer As New Timer With {.Interval = 100}

    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
        ' The client's settings and plug-in folders (ApplicationData, LocalApplicationData) of this test alone.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(mstrDir, "config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(mstrDir, "client"))
        gzOpenForms = New List(Of CimeraForm)
        gzUpdateHandlers = New List(Of IUpdateHandler)
        gzSettings = New CimeraSettings(mstrDir, "CimeraClient.config")
        gzSession = New Session
    End Sub

    ''' <summary>Starts the answering timer on the thread that runs the test (Mono ties a timer to the thread that starts it).</summary>
    Protected Sub Watch()
        If Not mzTimer.Enabled Then mzTimer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' With the dialogs that closed (ShowDialog hides them): undisposed, the finalizer would dispose them on its own thread.
        For Each lzForm As Form In Application.OpenForms.Cast(Of Form).Concat(mzSeen.Keys).ToList
            lzForm.Dispose()
        Next
        mzTimer.Dispose()
        ' What the test left for the finalizer (fonts, graphics) is freed now, while this thread waits, not on the finalizer's
        ' own thread while the next test draws: runs ended so, now and then, in a native double free in libgdiplus's GdipDeleteFont.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' Takes the quit message Application.Exit leaves (ExitCimera), which would end the next test's dialogs.
        Application.DoEvents()
        If gzSession.IsConnected Then gzSession.Disconnect()
        CimeraServerSettings.ServerDir = Nothing
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Nothing)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Nothing)
        Try
            Directory.Delete(mstrDir, True)
        Catch ex As IOException
        End Try
        If mzFailure IsNot Nothing Then Throw New Exception("A step on a shown form failed", mzFailure)
    End Sub

    ''' <summary>Connects in LOCAL mode and logs on as the starter administrator.</summary>
    Protected Sub LogOn()
        Watch()
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(gzSession.Logon("CIMERA", "ADMIN", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) = RC_OK, lzErr.ToString)
    End Sub

    Protected Shared Function NewUser(rstrUserid As String, rstrPassword As String, Optional rzPrivileges As MemberPrivileges = Nothing) As User
        Dim lzUser As New User("", rstrUserid, "Jane", "Doe", "", "", "", "", "", "", "", "", "", False, True, User.eAccessLevel.FullAccess, 0)
        Dim lzErr As New ErrorInfo
        Assert.True(gzSession.CreateUser(lzUser, If(rzPrivileges, New MemberPrivileges), rstrPassword, Nothing, lzErr) = RC_OK, lzErr.ToString)
        Return lzUser
    End Function

    Protected Shared Function Logon(rstrUserid As String, rstrPassword As String, rzErr As ErrorInfo) As Session
        Dim lzSession As New Session
        lzSession.Connect(rzErr)
        lzSession.Logon("CIMERA", rstrUserid, rstrPassword, LocalCacheMemory.INMEMORY_CACHE_KEYWORD, rzErr)
        Return lzSession
    End Function

    ''' <summary>Logs on, loads the plug-ins and opens the main window, as Main does.</summary>
    Protected Function OpenMain() As Form_Main
        LogOn()
        gzPlugInManager = New PlugInManager
        Dim lzErr As New ErrorInfo
        Assert.True(gzPlugInManager.LoadPlugIns(lzErr) <= RC_WARNING, lzErr.ToString)
        gzMainForm = Form_Main.Display()
        Application.DoEvents()
        Return gzMainForm
    End Function

    ''' <summary>
    ''' Runs ract once on the first visible, enabled form of type T (a form under a modal child is
    ''' disabled, so it waits for the child to close). Handlers run in the order given.
    ''' </summary>
    Protected Sub WhenShown(Of T As Form)(ract As Action(Of T))
        Watch()
        WhenShown(Of T)(Function(f) True, ract)
    End Sub

    ''' <summary>The same, for the first form of type T that rfnMatch picks.</summary>
    Protected Sub WhenShown(Of T As Form)(rfnMatch As Func(Of T, Boolean), ract As Action(Of T))
        Watch()
        mzWaiting.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T AndAlso rfnMatch(CType(f, T)), Sub(f) ract(CType(f, T))))
    End Sub

    ''' <summary>Presses the button with this text on the next message box.</summary>
    Protected Sub AnswerMessageBox(rstrButton As String)
        Watch()
        mzWaiting.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType.Name = "MessageBoxForm",
            Sub(f) f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = rstrButton).PerformClick()))
    End Sub

    Private Sub Answer() Handles mzTimer.Tick
        For Each lzForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If lzForm.IsDisposed OrElse Not lzForm.Visible OrElse Not lzForm.Enabled Then Continue For
            Dim lintHandler As Integer = mzWaiting.FindIndex(Function(h) h.Key(lzForm))
            If lintHandler >= 0 Then
                Dim lzAct As Action(Of Form) = mzWaiting(lintHandler).Value
                mzWaiting.RemoveAt(lintHandler)
                ' Run from the message loop, not inside Tick: the timer does not tick again while
                ' its handler runs, and the step may open a modal form of its own.
                lzForm.BeginInvoke(Sub()
                                       Try
                                           lzAct(lzForm)
                                       Catch ex As Exception
                                           If mzFailure Is Nothing Then mzFailure = ex
                                           lzForm.Close()
                                       End Try
                                   End Sub)
                Return
            End If
            If TypeOf lzForm Is Form_ErrorDisplay Then
                ErrorsShown.Add(AllText(lzForm))
                lzForm.Close()
                Return
            End If
            If Not lzForm.Modal Then Continue For
            If Not mzSeen.ContainsKey(lzForm) Then mzSeen(lzForm) = Now
            If Now - mzSeen(lzForm) > TimeSpan.FromSeconds(20) Then
                ErrorsShown.Add("Unanswered: " & lzForm.GetType.Name & " " & AllText(lzForm))
                lzForm.Close()
            End If
        Next
    End Sub

    ''' <summary>The texts of a control and all it holds.</summary>
    Protected Shared Function AllText(rzControl As Control) As String
        Return rzControl.Text & " " & String.Join(" ", rzControl.Controls.Cast(Of Control).Select(Function(c) AllText(c)))
    End Function

    ''' <summary>A control or component of a form by its designer name (the designer's fields are Friend).</summary>
    Protected Shared Function Part(Of T)(rzOwner As Object, rstrName As String) As T
        Dim lzType As Type = rzOwner.GetType
        While lzType IsNot Nothing
            Dim lzProperty = lzType.GetProperty(rstrName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If lzProperty IsNot Nothing Then Return CType(lzProperty.GetValue(rzOwner), T)
            Dim lzField = lzType.GetField(rstrName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If lzField IsNot Nothing Then Return CType(lzField.GetValue(rzOwner), T)
            lzType = lzType.BaseType
        End While
        Throw New ArgumentException(rstrName)
    End Function

    ''' <summary>Types into an editor as a user would: the text, then the key-up its form listens to.</summary>
    Protected Shared Sub TypeInto(rzControl As Control, rstrText As String)
        rzControl.Text = rstrText
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(rzControl, {New KeyEventArgs(Keys.A)})
    End Sub

End Class
