Imports System.IO
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.Server
Imports ZalvaRen.Cimera.UI

''' <summary>
''' Group D jobs (working with an item) through 001's functions and forms, LOCAL mode, a fresh
''' starter database. Forms are made on the test thread (xvfb); modal dialogs are answered on Idle.
''' </summary>
<Collection("CimeraServer")>
Public Class ItemJobsTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "CimeraItemJobs", Guid.NewGuid.ToString("N"))
    ' Each modal dialog met is handed to mzDialog (which may answer it), then closed; its text is kept.
    Private mzDialog As Action(Of Form)
    Private ReadOnly mzSeen As New List(Of String)

    Public Sub New()
        CimeraServerSettings.ServerDir = mstrDir
        Dim lzErr As New ErrorInfo
        gzSession = New Session
        Assert.True(gzSession.Connect(lzErr) <= RC_WARNING, lzErr.ToString)
        Assert.True(gzSession.Logon("CIMERA", "ADMIN", "admin", LocalCacheMemory.INMEMORY_CACHE_KEYWORD, lzErr) = RC_OK, lzErr.ToString)
        gzPlugInManager = New PlugInManager
        gzSettings = New CimeraSettings(mstrDir, "CimeraClient.config")
        gzUpdateHandlers = New List(Of IUpdateHandler)
        AddHandler Application.Idle, AddressOf OnIdle
        gzMainForm = Form_Main.Display()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf OnIdle
        For Each lzForm As Form In Application.OpenForms.Cast(Of Form).ToList
            lzForm.Dispose()
        Next
        gzSession.Disconnect()
        CimeraServerSettings.ServerDir = Nothing
        Directory.Delete(mstrDir, True)
    End Sub

    Private Sub OnIdle(ByVal sender As Object, ByVal e As EventArgs)
        For Each lzForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not lzForm.Modal OrElse Not lzForm.Visible OrElse lzForm.DialogResult <> DialogResult.None Then Continue For
            Dim lzErr As Object = If(TypeOf lzForm Is Form_ErrorDisplay, GetType(Form_ErrorDisplay).GetField("mzErr", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lzForm), Nothing)
            mzSeen.Add(lzForm.GetType.Name & ": " & If(lzErr Is Nothing, DialogText(lzForm), DirectCast(lzErr, ErrorInfo).ToString))
            If mzDialog IsNot Nothing Then mzDialog(lzForm)
            If lzForm.DialogResult = DialogResult.None Then lzForm.DialogResult = DialogResult.Cancel
        Next
    End Sub

    Private Shared Function DialogText(ByVal rzControl As Control) As String
        Dim lstrText As String = rzControl.Text
        For Each lzChild As Control In rzControl.Controls
            lstrText &= " " & DialogText(lzChild)
        Next
        Return lstrText
    End Function

    Private Function NewServer(ByVal rstrName As String) As CIObject
        Dim lzCI As CIObject = Nothing, lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.GetNewCI("TYP:SERVER", "BKT:GENERAL", lzCI, lzErr))
        lzCI.Fields.SetValue(CIObject.FLD_NAME, rstrName)
        Return lzCI
    End Function

    ''' <summary>Calls a form's own handler (a menu or button click) by its name.</summary>
    Private Shared Sub Click(ByVal rzForm As Object, ByVal rstrHandler As String)
        rzForm.GetType.GetMethod(rstrHandler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public).Invoke(rzForm, {rzForm, EventArgs.Empty})
    End Sub

    Private Function Find(ByVal rstrName As String) As LiveObjects
        Dim lzResults As LiveObjects = Nothing, lzErr As New ErrorInfo
        Assert.True(gzSession.Query(CQLParser.Parse("FIND Server WHERE name = '" & rstrName & "'", gzSession.Cache).Query, lzResults, lzErr) <= RC_WARNING, lzErr.ToString)
        Return lzResults
    End Function

    ''' <summary>Creates a Server through the item form's Save; returns its object ID.</summary>
    Private Function CreateServer(ByVal rstrName As String) As String
        Dim lzForm As Form_DisplayItem = Form_DisplayItem.Display(NewServer(rstrName), Nothing, Form_DisplayItem.DisplayMode.Create, Nothing)
        Assert.True(lzForm IsNot Nothing, String.Join(vbLf, mzSeen))
        Click(lzForm, "Save_Click")
        Assert.True(lzForm.IsDisposed, String.Join(vbLf, mzSeen))
        Return Find(rstrName).GetLiveObject(1).ObjectID
    End Function

    <Fact>
    Public Sub CreateItemThroughTheItemForm()
        Assert.StartsWith("CI:", CreateServer("alpha"))
    End Sub

    <Fact>
    Public Sub DisplayEditAndSaveAnItem()
        Dim lstrID As String = CreateServer("beta")
        CimeraCommonFunctions.DisplayCI(lstrID, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        Assert.Contains("beta", lzForm.Text)
        Click(lzForm, "Edit_Click")
        lzForm = Application.OpenForms.OfType(Of Form_DisplayItem).Single(Function(f) Not f.IsDisposed)
        DirectCast(lzForm.Object, CIObject).Fields.SetValue(CIObject.FLD_NAME, "gamma")
        Click(lzForm, "Save_Click")
        Assert.Equal(1, Find("gamma").Count)
    End Sub

    <Fact>
    Public Sub CopyAnItem()
        Dim lstrID As String = CreateServer("delta")
        CimeraCommonFunctions.CreateCopiedCI(lstrID, Nothing)
        Dim lzForm As Form_DisplayItem = Application.OpenForms.OfType(Of Form_DisplayItem).Single
        ' The copy keeps the name, which the server refuses with its own message; the form stays.
        Click(lzForm, "Save_Click")
        Assert.Contains(mzSeen, Function(s) s.Contains("CIS045E"))
        DirectCast(lzForm.Object, CIObject).Fields.SetValue(CIObject.FLD_NAME, "delta 2")
        Click(lzForm, "Save_Click")
        Assert.Equal(1, Find("delta 2").Count)
    End Sub

    <Fact>
    Public Sub DeleteAnItemWithAReason()
        CreateServer("epsilon")
        mzDialog = Sub(f)
                       If TypeOf f Is Form_Delete Then Click(f, "cmdDelete_Click")
                   End Sub
        Dim lblnCancelled As Boolean, lzObjects As New CimeraObjects
        lzObjects.Add(Find("epsilon").GetLiveObject(1))
        CimeraCommonFunctions.DeleteCIs_Prompt(lzObjects, Nothing, lblnCancelled)
        Assert.False(lblnCancelled, String.Join(vbLf, mzSeen))
        Assert.Equal(0, Find("epsilon").Count)
    End Sub

    <Fact>
    Public Sub HistoryOfAnItem()
        Dim lstrID As String = CreateServer("zeta")
        CimeraCommonFunctions.DisplayActionHistory(lstrID, Nothing)
        Assert.Single(Application.OpenForms.OfType(Of Form_DisplayHistory))
    End Sub

    <Fact>
    Public Sub ClipboardExplorerAndReport()
        Dim lstrID As String = CreateServer("eta")
        Assert.Equal(RC_OK, CimeraCommonFunctions.CopyItemsToCimeraClipboard(Find("eta")))
        Assert.Equal(lstrID, gzSession.CimeraClipboard.GetCIObjects.GetLiveObject(1).ObjectID)
        CimeraCommonFunctions.ExploreCI(lstrID)
        Assert.Single(Application.OpenForms.OfType(Of Form_ConfigExplorer))
        mzSeen.Clear()
        Form_DisplayItem.ReportItems(New KeyList(lstrID))
        Assert.DoesNotContain(mzSeen, Function(s) s.Contains("CIG003"))
    End Sub

End Class
