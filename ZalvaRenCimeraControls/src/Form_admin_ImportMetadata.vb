' Lets an administrator load exported metadata XML files, see how each object differs from what
' the current session's cache holds, and apply chosen objects to the connected database. Files
' picked one by one or as a whole folder are read into strings, each string is turned into a cache
' object, and one list row is built per object with a TagStructure in its Tag holding the imported
' object, the live counterpart and the comparison result. Every context-menu action and button
' then works from the selected rows and their Tag. The Status column doubles as the record of what
' has been applied: a row with any Status text is skipped by both apply menus and dropped by
' Remove No Changes.
Imports ZalvaRen.Utilities
Imports ZalvaRen.Cimera
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI

''' <summary>
''' Form used to Import Metadata from XML format files.  These files are exported using the form_admin_ExportMetadata form.
''' </summary>
''' <remarks></remarks>
Public Class Form_admin_ImportMetadata
    Inherits CimeraForm

	Private Enum CreateUpdateMode
		eUpdate = 1
		eCreate
	End Enum

    ''' <summary>
    ''' Stored in each row's Tag. CurrentCacheObject stays Nothing for a New object until the
    ''' item-type-without-display-items menu creates it and fills it in.
    ''' </summary>
    Friend Class TagStructure
        Public ImportedCacheObject As CacheObject
        Public CurrentCacheObject As CacheObject
        Public eCacheObjectCompare As CacheObjectCompare
    End Class

    ''' <summary>
    ''' Updated is 0, so a freshly made TagStructure reads as Updated until BuildListViewItem sets
    ''' the real value. The names appear as text in the Changed column.
    ''' </summary>
    Friend Enum CacheObjectCompare
        Updated = 0
        [New]
        NoChange
    End Enum

    Private mzCimeraXMLSerializer As New CimeraXMLSerializer()

    ''' <summary>
    ''' Program started by the Compare menu with the current file, then the imported file, then a /n
    ''' switch.
    ''' </summary>
    Public Const mcstrExamDiffProExe As String = "C:\Program Files\ExamDiff Pro\ExamDiff.exe"

    ''' <summary>
    ''' Key of the status-bar panel that shows read progress and row counts.
    ''' </summary>
    Private Const mcstrSTATUS = "STATUS"

    ''' <summary>
    ''' Empty until the first file selection, then holds the last folder chosen, including one
    ''' picked in a dialog that was cancelled.
    ''' </summary>
    Private mstrSelectFilesInitialDir As String ' Folder to start in on Select Files

	''' <summary>
	''' Values follow the order in which Initialize adds the context-menu entries, counting both
	''' separators, so Compare is entry 8.
	''' </summary>
	Public Enum MenuItemEntry
		ITEM_AddOrUpdate = 0
		ITEM_AddOrUpdateTYPWithoutFDI
		ITEM_Sep1
		ITEM_DisplayCurrentMTD_txt
		ITEM_DisplayCurrentMTD_xml
		ITEM_DisplayImportedMTD_txt
		ITEM_DisplayImportedMTD_xml
		ITEM_Sep2
		ITEM_DisplayCompare
	End Enum

	''' <summary>
	''' Displays a Form_admin_ImportMetadata
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function Display() As Form_admin_ImportMetadata
        ' Initialize runs before Show, so the status bar and context menu are set up before the
        ' form first appears.
        Dim zForm As New Form_admin_ImportMetadata
        zForm.Initialize()
        zForm.Show()
        Return zForm
    End Function

    ''' <summary>
    ''' Initializes a Form_admin_ImportMetadata
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()

        ' Called before the Try, so an exception from restoring the window layout is not caught by
        ' this method's handler.
        LoadLocationAndSize()

        Try
            txtHeader.Text = "Press <Select Files> to select previously exported metadata items (Lifecycles, Statuses, Item Types etc) that have been saved as XML files." & vbCrLf & _
          "These can then be applied to the Cimera Database." & vbCrLf & _
          "Because metadata items are interdependent it may be necessary to apply the changes in the order : Status > Lifecycle > Link > Valid Link > Item Type > Bucket > User > Group > Role" & vbCrLf & _
          "New Item Types must be added in their inherited order, i.e the parent must exist before the child that inherits from it." & vbCrLf & _
          "Item Types and Valid Links can have cyclic dependencies. The validation will then stop either being created until the other exists. Deadlock. To import cyclic dependencies create the Item Type WITHOUT THE DISPLAY ITEMS (this is a separate menu item), i.e. without the reference to the Valid Link, then create the Valid Link, then Update the Item Type to have the correct values."


            ' Both panels spring, so they share the width of the status bar.
            staStatusBar.Panels(mcstrSTATUS).SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
            staStatusBar.Panels(mcstrSTATUS).Text = ""
            staStatusBar.Panels("DBID").SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
            staStatusBar.Panels("DBID").Text = "Database : " & CimeraGlobal.gzSession.CimeraDb.DBID

            ' Each entry is wired to one of the mnu handlers below, and each handler acts on the
            ' rows selected when it is clicked.
            Dim lContextMenu = New ImportMetadataContextMenu()

            Dim lItem = New System.Windows.Forms.ToolStripMenuItem("Add / Update", Nothing, New EventHandler(AddressOf mnuAddOrUpdate))
            lContextMenu.Items.Add(lItem)
            lItem = New System.Windows.Forms.ToolStripMenuItem("Add Item Type without Display Items - i.e. with no references to Valid Links", Nothing, New EventHandler(AddressOf mnuAddOrUpdateTYPwithNoFDI))
            lContextMenu.Items.Add(lItem)

            Dim lItemToolStripSeparator As New System.Windows.Forms.ToolStripSeparator()
            lContextMenu.Items.Add(lItemToolStripSeparator)

            lItem = New System.Windows.Forms.ToolStripMenuItem("Display current Metadata Object (txt)", Nothing, New EventHandler(AddressOf mnuDisplayCurrentMTD_txt))
            lContextMenu.Items.Add(lItem)
            lItem = New System.Windows.Forms.ToolStripMenuItem("Display current Metadata Object (xml)", Nothing, New EventHandler(AddressOf mnuDisplayCurrentMTD_xml))
            lContextMenu.Items.Add(lItem)

            lItem = New System.Windows.Forms.ToolStripMenuItem("Display Imported Metadata Object (txt)", Nothing, New EventHandler(AddressOf mnuDisplayImportedMTD_txt))
            lContextMenu.Items.Add(lItem)
            lItem = New System.Windows.Forms.ToolStripMenuItem("Display Imported Metadata Object (xml)", Nothing, New EventHandler(AddressOf mnuDisplayImportedMTD_xml))
            lContextMenu.Items.Add(lItem)

            Dim lItemToolStripSeparator2 As New System.Windows.Forms.ToolStripSeparator()
            lContextMenu.Items.Add(lItemToolStripSeparator2)

            lItem = New System.Windows.Forms.ToolStripMenuItem("Compare", Nothing, New EventHandler(AddressOf mnuDisplayCompare))
            lContextMenu.Items.Add(lItem)

            lvwMTDObjects.ContextMenuStrip = lContextMenu

        Catch ex As Exception
            ' A failure here leaves any remaining menu setup undone, and the form stays open.
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Populates the listview, given the Metadata Objects passed in.
    ''' </summary>
    ''' <param name="rzMTDObjects_Text"></param>
    ''' <remarks></remarks>
    Private Sub PopulateListview(rzMTDObjects_Text As Strings)

        ' Columns and rows are cleared first, so each new selection of files replaces the whole
        ' previous list rather than adding to it.
        lvwMTDObjects.HeaderStyle = ColumnHeaderStyle.Clickable
        lvwMTDObjects.View = View.Details
        lvwMTDObjects.Items.Clear()
        lvwMTDObjects.Columns.Clear()

        'NOTE: Names of fields must be UNIQUE!!
        lvwMTDObjects.Columns.Add("Type")
        ' Column order fixes the sub-item indices used across the form: 2 is Changed, 3 ID, 4
        ' Status, 5 Notes, 6 Order to Apply.
        lvwMTDObjects.Columns.Add("Name")
        lvwMTDObjects.Columns.Add("Changed")
        lvwMTDObjects.Columns.Add("ID")
        lvwMTDObjects.Columns.Add("Status", mcstrSTATUS)
        lvwMTDObjects.Columns.Add("Notes")
        lvwMTDObjects.Columns.Add("Order to Apply")

        ' Sorting on Order to Apply lists statuses before lifecycles and so on, in the dependency
        ' order shown in the header text.
        lvwMTDObjects.SortedColumn = 6
        lvwMTDObjects.Sorting = Windows.Forms.SortOrder.Ascending

        ' The Finally restores the cursor even if LoadList throws.
        CimeraGlobal.SetCursorBusy()
        Try
            LoadList(rzMTDObjects_Text)
        Finally
            CimeraGlobal.SetCursorNotBusy()
        End Try

        ' Filter and column sizing run only after LoadList has rebuilt AllItems.
        lvwMTDObjects.Filter()
        lvwMTDObjects.ResizeColumnsToFit()


    End Sub

    ''' <summary>
    ''' Loads the list from the strings (XML metadata objects really)
    ''' </summary>
    ''' <param name="rzMTDObjects_Text"></param>
    ''' <remarks></remarks>
    Private Sub LoadList(rzMTDObjects_Text As Strings)

        ' A new collection replaces any rows from an earlier load, even when the input is Nothing.
        lvwMTDObjects.AllItems = New CimeraListViewItemCollection()
        Dim lintCount As Integer

        If rzMTDObjects_Text IsNot Nothing Then
            lvwMTDObjects.SuspendLayout()

            For Each lstrMTDObjects_Text As String In rzMTDObjects_Text
                lintCount += 1
                ' DoEvents lets the progress text repaint between files, which can take a while
                ' each.
                staStatusBar.Panels(mcstrSTATUS).Text = "Reading " & lintCount & " of " & rzMTDObjects_Text.Count
                Application.DoEvents()
                Dim zXMLSerializedObject = New XMLSerializedObject(lstrMTDObjects_Text)

                Dim zImportedCacheObject As CacheObject = Nothing
                Dim zCurrentCacheObject As CacheObject = Nothing
                Try
                    zImportedCacheObject = CacheObject.DeXMLSerializeCacheObject(zXMLSerializedObject)

                    ' An object counts as existing only if the session cache has its ID. Item
                    ' types are taken from the type definitions and everything else from the
                    ' general cached-object lookup.
                    If CimeraGlobal.gzSession.Cache.Exists(zImportedCacheObject.ObjectID) Then
                        If CacheBase.IsItemType(zImportedCacheObject.ObjectID) Then
                            zCurrentCacheObject = CimeraGlobal.gzSession.Cache.CITypes.GetTypeDef(zImportedCacheObject.ObjectID).Clone
                        Else
                            zCurrentCacheObject = CimeraGlobal.gzSession.Cache.GetCachedObject(zImportedCacheObject.ObjectID).Clone
                        End If
                    End If

                Catch ex As Exception
                    ' One bad file ends the whole load. Rows added before it stay in AllItems, and
                    ' PopulateListview still filters and shows them.
                    Form_ErrorDisplay.Display(CimeraGUIError.CIG007(ex))
                    Exit Sub
                End Try

                ' Rows are keyed by ObjectID.
                lvwMTDObjects.AllItems.Add(BuildListViewItem(zImportedCacheObject, zCurrentCacheObject), zImportedCacheObject.ObjectID)
            Next

            lvwMTDObjects.ResumeLayout()

            staStatusBar.Panels(mcstrSTATUS).Text = rzMTDObjects_Text.Count & " objects read"

        End If

    End Sub

    ''' <summary>
    ''' Decides New, NoChange or Updated for one imported object and builds its row. For example, a
    ''' user found in the cache whose XML differs becomes Updated, is shown grey and gets Status
    ''' text, so neither apply menu touches it and Remove No Changes drops it.
    ''' </summary>
    Private Function BuildListViewItem(rzImportCacheObject As CacheObject, rzExistingCacheObject As CacheObject) As CimeraListViewItem

        Dim lzTagStructure As New TagStructure
        lzTagStructure.ImportedCacheObject = rzImportCacheObject

        If rzExistingCacheObject IsNot Nothing Then
            lzTagStructure.CurrentCacheObject = rzExistingCacheObject
            ' The imported object takes the live object's update level before the XML strings are
            ' compared, so the two strings agree on that value whenever it is part of the
            ' formatted XML.
            rzImportCacheObject.CacheUpdateLevel = rzExistingCacheObject.CacheUpdateLevel
            If rzImportCacheObject.GetXMLFormattedString = rzExistingCacheObject.GetXMLFormattedString Then
                lzTagStructure.eCacheObjectCompare = CacheObjectCompare.NoChange
            Else
                lzTagStructure.eCacheObjectCompare = CacheObjectCompare.Updated
            End If
        Else
            ' An object that does not exist yet starts at update level 0.
            rzImportCacheObject.CacheUpdateLevel = 0
            lzTagStructure.eCacheObjectCompare = CacheObjectCompare.[New]
        End If


        ' The first column holds the cache type, and the sub-items follow in the column order set
        ' in PopulateListview.
        Dim lItem As New CimeraListViewItem(rzImportCacheObject.CacheType)
        lItem.Tag = lzTagStructure
        lItem.SubItems.Add(rzImportCacheObject.CacheObjectName)
        lItem.SubItems.Add(lzTagStructure.eCacheObjectCompare.ToString)
        lItem.SubItems.Add(rzImportCacheObject.ObjectID)
        ' Status and Notes start empty. An empty Status is what marks a row as still to be
        ' applied.
        lItem.SubItems.Add("")
        lItem.SubItems.Add("")
        lItem.SubItems.Add(GetOrderToApplyCacheObjects(rzImportCacheObject.ObjectID))

        ' Only Updated security objects are blocked. A New user, group or role still goes through
        ' CreateOrUpdate, where creation has its own path for each.
        If lzTagStructure.eCacheObjectCompare = CacheObjectCompare.Updated _
               AndAlso (CacheBase.IsUser(rzImportCacheObject.ObjectID) _
                   OrElse CacheBase.IsGroup(rzImportCacheObject.ObjectID) _
                   OrElse CacheBase.IsRole(rzImportCacheObject.ObjectID)) Then
            lItem.ForeColor = Color.Gray
            lItem.SubItems(4).Text = "Cannot update security Objects"
        Else
            ' Green means new, black unchanged and red changed. Grey is used for rows that are
            ' blocked or already applied.
            Select Case lzTagStructure.eCacheObjectCompare
                Case CacheObjectCompare.New
                    lItem.ForeColor = Color.Green
                    If CacheBase.IsUser(rzImportCacheObject.ObjectID) Then
                        ' Matches the random password passed to CreateUser in CreateOrUpdate.
                        lItem.SubItems(5).Text = "Users are created with a random password; an administrator sets it with Set Password"
                    End If
                Case CacheObjectCompare.NoChange
                    lItem.ForeColor = Color.Black
                Case CacheObjectCompare.Updated
                    lItem.ForeColor = Color.Red
            End Select
        End If
        Return lItem

    End Function

    ''' <summary>
    ''' Maps an object ID to its step in the apply order given in the header text. Each value is a
    ''' single digit, so ordering by text gives the same result as ordering by number.
    ''' </summary>
    Private Function GetOrderToApplyCacheObjects(rstrCacheObjectID As String) As String

        If CacheBase.IsStatus(rstrCacheObjectID) Then
            Return "1"
        ElseIf CacheBase.IsLifeCycle(rstrCacheObjectID) Then
            Return "2"
        ElseIf CacheBase.IsLink(rstrCacheObjectID) Then
            Return "3"
        ElseIf CacheBase.IsValidLink(rstrCacheObjectID) Then
            Return "4"
        ElseIf CacheBase.IsItemType(rstrCacheObjectID) Then
            Return "5"
        ElseIf CacheBase.IsBucket(rstrCacheObjectID) Then
            Return "6"
        ElseIf CacheBase.IsUser(rstrCacheObjectID) Then
            Return "7"
        ElseIf CacheBase.IsGroup(rstrCacheObjectID) Then
            Return "8"
        ElseIf CacheBase.IsRole(rstrCacheObjectID) Then
            Return "9"
        End If

        ' An ID of none of the nine kinds gets an empty order value.
        Return ""

    End Function

    ''' <summary>
    ''' Dispose follows Close, so the form cannot be shown again once this has run.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Try
            Me.Close()
            Me.Dispose()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' The four display handlers write the chosen object of each selected row to a temporary file
    ''' and open it. For a New row the current object is Nothing, so ExportCacheObject writes
    ''' nothing for it.
    ''' </summary>
    Private Sub mnuDisplayCurrentMTD_txt(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            For Each lItem As CimeraListViewItem In lvwMTDObjects.SelectedItems
                ExportCacheObject(CType(lItem.Tag, TagStructure).CurrentCacheObject, "txt", "Current", True)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuDisplayImportedMTD_txt(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            For Each lItem As CimeraListViewItem In lvwMTDObjects.SelectedItems
                ExportCacheObject(CType(lItem.Tag, TagStructure).ImportedCacheObject, "txt", "Imported", True)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuDisplayCurrentMTD_xml(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            For Each lItem As CimeraListViewItem In lvwMTDObjects.SelectedItems
                ExportCacheObject(CType(lItem.Tag, TagStructure).CurrentCacheObject, "xml", "Current", True)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub mnuDisplayImportedMTD_xml(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            For Each lItem As CimeraListViewItem In lvwMTDObjects.SelectedItems
                ExportCacheObject(CType(lItem.Tag, TagStructure).ImportedCacheObject, "xml", "Imported", True)
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Writes the object's formatted XML to a temporary file in a folder per database ID under
    ''' Compare, named from the object ID with colons replaced by hyphens plus the label. For
    ''' example, an ID a:b with label Current gives a-b(Current). Returns the string from
    ''' String_To_Tempfile, or "" for Nothing.
    ''' </summary>
    Private Function ExportCacheObject(zCacheObject As CacheObject, rstrExtension As String, rstrLabel As String, rblnOpen As Boolean) As String

        If zCacheObject Is Nothing Then Return ""
        Return FileOperations.String_To_Tempfile(zCacheObject.GetXMLFormattedString, "Cimera\Admin Metadata Export\" & CimeraGlobal.gzSession.CimeraDb.DBID & "\Compare", zCacheObject.ObjectID.Replace(":", "-") & "(" & rstrLabel & ")", rstrExtension, rblnOpen)

    End Function

    ''' <summary>
    ''' Only Updated rows are compared, because New rows have no current object and NoChange rows
    ''' have nothing to show.
    ''' </summary>
    Private Sub mnuDisplayCompare(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            For Each lItem As CimeraListViewItem In lvwMTDObjects.SelectedItems
                If (CType(lItem.Tag, TagStructure)).eCacheObjectCompare = CacheObjectCompare.Updated Then

                    Dim strImportedCompare As String = ExportCacheObject((CType(lItem.Tag, TagStructure)).ImportedCacheObject, "txt", "Imported", False)
                    Dim strExistingCompare As String = ExportCacheObject((CType(lItem.Tag, TagStructure)).CurrentCacheObject, "xml", "Current", False)
                    ' The inner Try reports a failed launch in a message box and moves on to the
                    ' next selected row.
                    Try
                        FileOperations.ActionFile("", mcstrExamDiffProExe, """" & strExistingCompare & """ """ & strImportedCompare & """ /n")

                    Catch ex As Exception
                        MsgBox("Error comparing the files" & vbCrLf & ex.Message)
                    End Try

                End If
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Applies the selected rows in their current order and stops at the first failure, so rows
    ''' further down that may depend on it are not tried.
    ''' </summary>
    Public Sub mnuAddOrUpdate(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim lzErrInfo As ErrorInfo
        Dim lstrError As String

        Try


            ' One ErrorInfo is passed to every CreateOrUpdate call and shown once after the loop,
            ' as well as when a failure ends the loop early.
            lzErrInfo = New ErrorInfo()

            lstrError = "* * * Error * * *"


            For Each lItem As CimeraListViewItem In lvwMTDObjects.SelectedItems
                Dim lzTagStructure As TagStructure = CType(lItem.Tag, TagStructure)

                ' Rows already marked in Status, blocked security objects and unchanged rows are
                ' skipped, so applying the same selection twice does nothing the second time.
                If lItem.SubItems(4).Text = "" AndAlso lzTagStructure.eCacheObjectCompare <> CacheObjectCompare.NoChange Then

                    Dim intResult = CreateOrUpdate(lzTagStructure, lzErrInfo)

                    ' Results up to 4 count as success. This includes the 0 that CreateOrUpdate
                    ' returns when it takes no action.
                    If intResult > 4 Then
                        lItem.SubItems(5).Text = lstrError
                        lvwMTDObjects.ResizeColumnsToFit()
                        Form_ErrorDisplay.Display(lzErrInfo)
                        Exit Sub
                    Else
                        ' Writing Status marks the row as done for later clicks and for Remove No
                        ' Changes.
                        If lzTagStructure.eCacheObjectCompare = CacheObjectCompare.New Then
                            lItem.SubItems(4).Text = "Added"
                        Else
                            lItem.SubItems(4).Text = "Updated"
                        End If
                        lItem.SubItems(5).Text = ""
                        lItem.ForeColor = Color.Gray ' Set it so can be seen it has been added
                    End If
                    lvwMTDObjects.ResizeColumnsToFit()
                End If

            Next
            ' Shown even when every row succeeded.
            Form_ErrorDisplay.Display(lzErrInfo)
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Creates a New item type with both display-item lists emptied, so it does not refer to valid
    ''' links that may not exist yet. The row is then turned into an Updated row, so a later Add /
    ''' Update applies the full definition.
    ''' </summary>
    Public Sub mnuAddOrUpdateTYPwithNoFDI(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim lzErrInfo As ErrorInfo
        Dim lstrError As String

        Try


            lzErrInfo = New ErrorInfo()

            lstrError = "* * * Error * * *"


            For Each lItem As CimeraListViewItem In lvwMTDObjects.SelectedItems
                Dim lzTagStructure As TagStructure = CType(lItem.Tag, TagStructure)

                ' Only New item type rows with an empty Status column are created, so a row already
                ' set to Added or Updated, or already created here, is never recreated.
                If lItem.SubItems(4).Text = "" AndAlso lzTagStructure.eCacheObjectCompare = CacheObjectCompare.New _
                       AndAlso CacheBase.IsItemType(lzTagStructure.ImportedCacheObject.ObjectID) Then

                    ' The imported object in the Tag is cast to ItemType and cloned, and the
                    ' display items are cleared on the object returned by Clone.
                    Dim lzTypeDef As ItemType = CType(lzTagStructure.ImportedCacheObject, ItemType).Clone
                    lzTypeDef.CIDisplayItems.RemoveAll()
                    lzTypeDef.CIVDisplayItems.RemoveAll()

                    Dim lzCO As CacheObject = lzTypeDef
                    ' CreateCacheObject takes lzCO ByRef-style, and its ObjectID and update level
                    ' are read back just below.
                    Dim intResult = CimeraGlobal.gzSession.CreateCacheObject(lzCO, Nothing, lzErrInfo)

                    If intResult > 4 Then
                        lItem.SubItems(5).Text = lstrError
                        Form_ErrorDisplay.Display(lzErrInfo)
                        Exit Sub
                    Else
                        ' Have created the Itemtype. Have to set the tag up because the 'Existing' is returned as Nothing.
                        lzTagStructure.CurrentCacheObject = CimeraGlobal.gzSession.Cache.CITypes.GetTypeDef(lzCO.ObjectID).Clone
                        ' The imported object takes the new item type's update level, so the later
                        ' Update call is made against the version that now exists.
                        lzTagStructure.ImportedCacheObject.CacheUpdateLevel = lzCO.CacheUpdateLevel
                        lItem.SubItems(5).Text = "Temporary Item Type Added with no Display Items (e.g. no references to Valid Links)"
                        ' Status is left empty, so the standard Add / Update menu still picks up
                        ' this row and sends the full imported definition as an update.
                        lzTagStructure.eCacheObjectCompare = CacheObjectCompare.Updated
                        lItem.SubItems(2).Text = lzTagStructure.eCacheObjectCompare.ToString
                        lItem.ForeColor = Color.Red ' Set it so can be seen it is behaving differently to standard MENU
                    End If
                    lvwMTDObjects.ResizeColumnsToFit()
                End If

            Next

            Form_ErrorDisplay.Display(lzErrInfo)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try


    End Sub

    ''' <summary>
    ''' Routes one object to the matching session call and returns that call's result. Any path
    ''' without a Return, such as an Updated user or a NoChange object, yields the Integer default
    ''' 0.
    ''' </summary>
    Private Function CreateOrUpdate(rzTagStructure As TagStructure, ByRef rzErr As ErrorInfo) As Integer

        Dim lzCO As CacheObject = rzTagStructure.ImportedCacheObject


        ' Select Case True takes the first branch whose test is True, so users, groups and roles
        ' never reach the general create and update calls.
        Select Case True

            Case CacheBase.IsUser(lzCO.ObjectID)

                Select Case rzTagStructure.eCacheObjectCompare

                    ' Security objects are only ever created here; updating them is blocked
                    ' earlier in BuildListViewItem.
                    Case CacheObjectCompare.Updated, CacheObjectCompare.NoChange

                    Case CacheObjectCompare.New
                        ' New users get a random password, as a user added on the user form who cannot
                        ' log on does, and as shown in the Notes column; an administrator sets it.
                        Return CimeraGlobal.gzSession.CreateUser(CType(lzCO, User), New MemberPrivileges, Guid.NewGuid().ToString().Substring(1, 20), Nothing, rzErr)


                End Select


            Case CacheBase.IsGroup(lzCO.ObjectID)

                Select Case rzTagStructure.eCacheObjectCompare

                    Case CacheObjectCompare.Updated, CacheObjectCompare.NoChange

                    Case CacheObjectCompare.New
                        Return CimeraGlobal.gzSession.CreateGroup(CType(lzCO, Group), New MemberPrivileges, Nothing, rzErr)


                End Select

            Case CacheBase.IsRole(lzCO.ObjectID)

                Select Case rzTagStructure.eCacheObjectCompare

                    Case CacheObjectCompare.Updated, CacheObjectCompare.NoChange

                    Case CacheObjectCompare.New
                        Return CimeraGlobal.gzSession.CreateRole(CType(lzCO, Role), Nothing, rzErr)

                End Select

            ' Every kind other than users, groups and roles is created or updated through the
            ' general cache-object calls.
            Case Else

                Select Case rzTagStructure.eCacheObjectCompare
                    Case CacheObjectCompare.New
                        Return CimeraGlobal.gzSession.CreateCacheObject(lzCO, Nothing, rzErr)

                    Case CacheObjectCompare.Updated
                        Return CimeraGlobal.gzSession.UpdateCacheObject(lzCO, Nothing, rzErr)

                    Case CacheObjectCompare.NoChange

                End Select


        End Select

    End Function

    ''' <summary>
    ''' Using the File Dialog select dialog to select previously exported XML format files.
    ''' </summary>
    ''' <param name="rzFileContents"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SelectFiles(ByRef rzFileContents As Strings, rblnFiles As Boolean) As Integer

        ' Returns 0 when files were read, 4 when the dialog was cancelled and 8 after an error.
        ' rzFileContents is replaced with an empty list before anything else, so it is empty on
        ' cancel or on an early error.
        Try
            Dim lzFilesArrayList = New Strings
            rzFileContents = New Strings

            ' The default starting folder is created on first use and kept in the field from then
            ' on.
            If mstrSelectFilesInitialDir = "" Then
                mstrSelectFilesInitialDir = CimeraCommonFunctions.CreateCimeraTempDirectoryAndSubDir("Admin Metadata Export")
            End If

            If rblnFiles Then

                Dim OpenFileDialog1 As New OpenFileDialog()
                OpenFileDialog1.InitialDirectory = mstrSelectFilesInitialDir
                OpenFileDialog1.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*"
                OpenFileDialog1.FilterIndex = 1
                OpenFileDialog1.RestoreDirectory = True
                OpenFileDialog1.Multiselect = True
                OpenFileDialog1.Title = "Select the Metadata (XML) files to Import"

                Dim dlRes = OpenFileDialog1.ShowDialog()

                ' The folder is remembered whether or not the dialog was confirmed.
                If OpenFileDialog1.FileNames.Length > 0 Then mstrSelectFilesInitialDir = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileNames(0))

                If dlRes = DialogResult.OK Then
                    For Each lstrFileName In OpenFileDialog1.FileNames
                        If lstrFileName IsNot Nothing Then lzFilesArrayList.Add(lstrFileName)
                    Next
                Else
                    ' A cancel returns 4, which callers do not treat as a failure. The empty
                    ' contents list then stops the reload.
                    Return 4
                End If

            Else

                Using FolderBrowserDialog1 As New FolderBrowserDialog

                    FolderBrowserDialog1.Description = "Select the directory containing the metadata XML files to import"
                    FolderBrowserDialog1.SelectedPath = mstrSelectFilesInitialDir

                    Dim dlRes = FolderBrowserDialog1.ShowDialog()

                    ' The chosen path is stored even when the dialog is cancelled, so the next
                    ' open starts there.
                    mstrSelectFilesInitialDir = FolderBrowserDialog1.SelectedPath

                    If dlRes = DialogResult.OK Then
                        For Each lstrFileName In System.IO.Directory.GetFiles(FolderBrowserDialog1.SelectedPath, "*xml")
                            If lstrFileName IsNot Nothing Then lzFilesArrayList.Add(lstrFileName)
                        Next
                    Else
                        Return 4
                    End If
                End Using

            End If

            ' Every listed file is read whole into one string, and each string is parsed later by
            ' LoadList.
            For Each lstrFileName As String In lzFilesArrayList
                If lstrFileName IsNot Nothing Then
                    rzFileContents.Add(FileOperations.File_To_String(lstrFileName))

                End If
            Next

            Return 0

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            ' The error has already been shown here, so the caller simply stops.
            Return 8
        End Try

    End Function


    ''' <summary>
    ''' Changes selection only on rows in Items, which may be fewer than AllItems after filtering.
    ''' </summary>
    Private Sub cmdUnSelectAll_Click(sender As Object, e As EventArgs) Handles cmdUnSelectAll.Click

        Try

            For Each lItem As CimeraListViewItem In lvwMTDObjects.Items
                lItem.Selected = False
            Next

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Return

        End Try

    End Sub

    Private Sub cmdSelectAll_Click_1(sender As Object, e As EventArgs) Handles cmdSelectAll.Click

        Try
            For Each lItem As CimeraListViewItem In lvwMTDObjects.Items
                lItem.Selected = True
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Return
        End Try


    End Sub


    ''' <summary>
    ''' Each row is removed from the visible Items. The count shown afterwards is of the rows left,
    ''' whatever their state.
    ''' </summary>
    Private Sub cmdRemoveNoChanges_Click(sender As Object, e As EventArgs) Handles cmdRemoveNoChanges.Click


        Try

            CimeraGlobal.SetCursorBusy()
            Me.SuspendLayout()
            lvwMTDObjects.SuspendLayout()


            ' Removes unchanged rows and any row whose Status is set, i.e. already Added or
            ' Updated, or a security object that cannot be updated.
            ' A copy is walked (as the framework's own enumerator does), so each removal skips no row.
            For Each lItem As CimeraListViewItem In lvwMTDObjects.Items.Cast(Of CimeraListViewItem).ToList
                Dim lzTagStructure As TagStructure = CType(lItem.Tag, TagStructure)
                lvwMTDObjects.SuspendLayout()
                ' A NoChange row is also removed by the next test if its Status is set, so a row
                ' may be removed twice.
                If lzTagStructure.eCacheObjectCompare = CacheObjectCompare.NoChange Then lItem.Remove()
                If lItem.SubItems(4).Text <> "" Then lItem.Remove()
                lvwMTDObjects.ResumeLayout()
            Next

            lvwMTDObjects.ResumeLayout()
            Me.ResumeLayout()

            staStatusBar.Panels(mcstrSTATUS).Text = lvwMTDObjects.Items.Count & " objects with changes"
            CimeraGlobal.SetCursorNotBusy()

        Catch ex As Exception
            CimeraGlobal.SetCursorNotBusy()
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub

    ''' <summary>
    ''' Picks individual files.
    ''' </summary>
    Private Sub cmdSelectFiles_Click(sender As Object, e As EventArgs) Handles cmdSelectFiles.Click

        Try

            SelectFiles(True)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Return

        End Try


    End Sub
    ''' <summary>
    ''' Picks a folder and imports every matching file in it.
    ''' </summary>
    Private Sub cmdSelectDir_Click(sender As Object, e As EventArgs) Handles cmdSelectDir.Click

        Try

            SelectFiles(False)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
            Return

        End Try


    End Sub
    ''' <summary>
    ''' Reloads the list only when files were actually read. An error or cancel leaves the current
    ''' rows as they are.
    ''' </summary>
    Private Sub SelectFiles(rblnFiles As Boolean)

        Try

            Dim lFileStrings As New Strings

            ' A result of 8 means the error was already shown by the function.
            If SelectFiles(lFileStrings, rblnFiles) > 4 Then Exit Sub

            ' A cancel returns 4 with an empty list, so this check keeps the existing rows rather
            ' than clearing them.
            If lFileStrings.Count = 0 Then Exit Sub
            PopulateListview(lFileStrings)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

        End Try

    End Sub


End Class
