' Lists the log file names of one scheduled job and lets the user open any of them. The shared
' Display method fetches the names through gzSession and returns a shown form only when the fetch
' succeeds well enough and finds at least one log. Initialise keeps the job ID, which
' Display_LogFile needs later to fetch a log's contents. Display_LogFile writes those contents
' into a temporary "Job Logs" folder and opens the file. LogsListContextMenu supplies the "View"
' item that starts this.
Imports System.IO

Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities


Public Class Form_ScheduledJobLogList
    Inherits CimeraForm
#Region "Variables"
    ''' <summary>
    ''' Set by Initialise and passed back to the session when a log's contents are fetched.
    ''' </summary>
    Private mstrJobObjID As String
#End Region
#Region "Form Methods"
    ''' <summary>
    ''' Any error with RC above 0 is shown first. Return codes up to 4 still build the form, so a
    ''' warning shows its dialog and the list still opens; codes above 4, or an empty list, return
    ''' Nothing.
    ''' </summary>
    Public Shared Function Display(ByVal rstrJobObjID As String) As Form_ScheduledJobLogList
        Dim zLogs As Strings = Nothing

        Dim zError As New ErrorInfo()
        Dim lint_Return As Integer = gzSession.GetScheduledJobLogsList(rstrJobObjID, zLogs, zError)

        If zError.RC > 0 Then
            Form_ErrorDisplay.Display(zError)
        End If


        If lint_Return > 4 Then
            Return Nothing
        End If

        If zLogs.Count = 0 Then
            Form_ErrorDisplay.Display(CimeraGUIError.CIG019())
            Return Nothing
        End If

        Dim zForm As New Form_ScheduledJobLogList
        zForm.Initialise(rstrJobObjID, zLogs)
        zForm.Show()

        Return zForm
    End Function


    ''' <summary>
    ''' Rebuilds the list with one column and one row per log name, then attaches a new context menu
    ''' each time it is called.
    ''' </summary>
    Public Sub Initialise(ByVal rstrJobObjID As String, ByRef rzLogs As Strings)
        mstrJobObjID = rstrJobObjID

        lvwLogFiles.Items.Clear()
        lvwLogFiles.Columns.Clear()

        lvwLogFiles.Columns.Add("Job Log", "JobLog")

        For Each lstrLogFileName As String In rzLogs
            lvwLogFiles.Items.Add(New ListViewItem(lstrLogFileName))
        Next

        lvwLogFiles.ResizeColumnsToFit()


        '*** Init the Context Menu ***'
        Dim lzMenu = New LogsListContextMenu

        lvwLogFiles.ContextMenuStrip = lzMenu
        ' The enum value indexes Items, so ITEM_VIEW (0) refers to the first and only item added
        ' in the menu's constructor.
        AddHandler lzMenu.Items(LogsListContextMenu.MenuItemEntry.ITEM_VIEW).Click, AddressOf mnuView_Click
    End Sub
#End Region
#Region "Context Menu Events"
    ''' <summary>
    ''' SelectedItems(0) throws when nothing is selected; the catch reports any such exception
    ''' through the error dialog.
    ''' </summary>
    Private Sub mnuView_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Display_LogFile(lvwLogFiles.SelectedItems(0).Text)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub Display_LogFile(ByVal rstrLogFileName As String)
        Dim lstrFileData As String = Nothing

        Dim zError As New ErrorInfo()
        Dim lint_Return As Integer = gzSession.GetScheduledJobLogData(mstrJobObjID, rstrLogFileName, lstrFileData, zError)

        ' As in Display, errors are shown for any nonzero code, but the file is still written and
        ' opened for codes up to 4.
        If lint_Return > 0 Then
            Form_ErrorDisplay.Display(zError)
        End If

        If lint_Return <= 4 Then
            Dim lstrTempFolder As String = CreateCimeraTempDirectoryAndSubDir("Job Logs")
            Dim lstrFileName As String = Path.Combine(lstrTempFolder, rstrLogFileName)
            ' Both paths are fully resolved and the temp folder gets a trailing separator, so a
            ' name such as "..\x.log" resolves outside it and raises ArgumentException.
            ' mnuView_Click then catches and shows that exception.
            Dim lstrTempFull As String = Path.GetFullPath(Path.Combine(lstrTempFolder, "."))
            If Not lstrTempFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                lstrTempFull &= Path.DirectorySeparatorChar
            End If
            Dim lstrFileFull As String = Path.GetFullPath(lstrFileName)
            If Not lstrFileFull.StartsWith(lstrTempFull, StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("Invalid log file name '" & rstrLogFileName & "'", "rstrLogFileName")
            End If

            ' Attributes are cleared so read-only copies can be deleted. If deletion fails with
            ' IOException, for example because the file is still open, "1" is appended and the
            ' loop tries again: "a.log" becomes "a.log1", then "a.log11".
            Do While File.Exists(lstrFileName)
                File.SetAttributes(lstrFileName, FileAttributes.Normal)

                Try
                    File.Delete(lstrFileName)
                Catch ex As System.IO.IOException
                    lstrFileName += "1"
                End Try
            Loop

            Dim lz_file As StreamWriter = File.CreateText(lstrFileName)
            lz_file.Write(lstrFileData)
            lz_file.Close()

            Try
                ' Open failures are reported in a message box that includes the path that was
                ' tried.
                FileOperations.OpenFile(lstrFileName)
            Catch ex As Exception
                MsgBox("Open file '" & lstrFileName & "'failed" + vbCrLf & ex.Message, MsgBoxStyle.Critical, "File Error")
            End Try
        End If

    End Sub
#End Region
#Region "Button Events"
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
#End Region
End Class


#Region "CLASS: LogsListContextMenu"
''' <summary>
''' Context menu for the log list whose only item is "View", addressed through MenuItemEntry.
''' </summary>
Public Class LogsListContextMenu
    Inherits CimeraListViewContextMenu

    Public Enum MenuItemEntry As Integer
        ITEM_VIEW
    End Enum


    Public Sub New()
        Me.Items.Add(New ToolStripMenuItem("View"))

        Me.DefaultItem = MenuItemEntry.ITEM_VIEW
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' On Opeing the menu, build the specific menu based on the current selected item[s] in the list
    ''' </summary>
    ''' <param name="rzSelectedListViewItems">The user selection of list view items</param>
    ''' <remarks>If no item is selected, the menu items are left cleared</remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As ListView.SelectedListViewItemCollection)
        MyBase.ClearMenu()

        ' With no selection the method returns before View is made visible.
        If rzSelectedListViewItems.Count = 0 Then
            Return
        End If

        '*** Common Functions - Open file ***'
        Me.Items(MenuItemEntry.ITEM_VIEW).Visible = True
    End Sub
End Class
#End Region
