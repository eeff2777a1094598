' Edits a field whose value is a serialized list of file attachments, showing one list row per
' entry. SetDisplayValue parses the field value twice: once into a working collection that every
' user action edits, and once into a baseline copy. Adding through the dialog, paste, drag and
' drop, renaming and deleting change the working collection and the list rows together.
' CheckForChangeAndNotify then compares the working collection with the baseline, writes the
' re-serialized value back and raises the field-changed notification. An entry whose ID starts
' with "FIL:" is fetched through gzSession when it is saved or copied, and any other entry's ID is
' a local file path.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities
Imports ZalvaRen.Cimera.UI

Public Class FieldControl_FileAttachments
    Inherits FieldControl_Base

    ''' <summary>
    ''' Row limit used when the display item's ControlHeight is -2.
    ''' </summary>
    Public Const DEFAULT_MAXIMUM_ROWS As Integer = 20
#Region " KB / MB / GB Constants "
    ''' <summary>
    ''' Byte thresholds that choose the unit of the Size column in AddFileToList.
    ''' </summary>
    Const mclngGB As Long = 1073741824 ' 1024 * 1024 * 1024
    Const mclngMB As Long = 1048576 ' 1024 * 1024
    Const mclngKB As Long = 1024
#End Region

    ''' <summary>
    ''' Working collection, looked up by ItemLibraryID. Each list row's Tag holds the entry object
    ''' that was passed to AddFileToList for that row.
    ''' </summary>
    Private mzAttachments As FileAttachmentCollection
    ''' <summary>
    ''' Baseline parsed from the same value as mzAttachments. It is set only in SetDisplayValue and
    ''' is read only by CheckForChangeAndNotify.
    ''' </summary>
    Private mzSavedAttachments As FileAttachmentCollection
    ''' <summary>
    ''' Entry count at load time or at the last change that was detected through a count difference.
    ''' </summary>
    Private mintAttachmentsCount As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub InitialiseControl()
        Try
            ' Lay out
            lvwAttachments.Columns.Clear()
            ' Rows are built in the same column order by AddFileToList: name, then local
            ' last-modified time, then the formatted size.
            lvwAttachments.Columns.Add(New CimeraColumnHeader("Filename", "Filename", CimeraColumnHeader.ColumnFormat.eAlpha))
            lvwAttachments.Columns.Add(New CimeraColumnHeader("Last Modified", "Last Modified", CimeraColumnHeader.ColumnFormat.eDateTime))
            lvwAttachments.Columns.Add(New CimeraColumnHeader("Size", "Size", CimeraColumnHeader.ColumnFormat.eAlpha))
            lvwAttachments.ContextMenuStrip = mnuAttachment

            If mzDisplayItem IsNot Nothing Then
                ' ControlHeight -2 gives 20 rows, any other value of zero or below gives 0, and a
                ' positive value is used as the row count, so 5 shows 5 rows.
                Select Case mzDisplayItem.ControlHeight
                    Case -2
                        lvwAttachments.MaximumRowsToShow = DEFAULT_MAXIMUM_ROWS
                    Case Is <= 0
                        lvwAttachments.MaximumRowsToShow = 0
                    Case Else
                        lvwAttachments.MaximumRowsToShow = mzDisplayItem.ControlHeight
                End Select
                Dim lintWidth As Integer = mzDisplayItem.ControlWidth
                If lintWidth <= 0 Then
                    lintWidth = 500
                End If
                ' SetHeight adds the button strip's height only when the control is editable, so
                ' the height can change again once SetReadOnly runs.
                SetHeight()
                Me.Width = lintWidth
                mzTooltip.SetToolTip(lvwAttachments, mzDisplayItem.HelpText)
            End If

            ' Set value
            SetDisplayValue()

            ' Context menu handlers
            AddHandler mnuAttachment.Items(0).Click, AddressOf mnuOpen_Click
            ' Handlers are wired by menu position, so reordering mnuAttachment's items changes
            ' which action each one runs. Positions 3 and 6 get no handler.
            AddHandler mnuAttachment.Items(1).Click, AddressOf mnuCopy_Click
            AddHandler mnuAttachment.Items(2).Click, AddressOf mnuSave_Click
            AddHandler mnuAttachment.Items(4).Click, AddressOf mnuRename_Click
            AddHandler mnuAttachment.Items(5).Click, AddressOf mnuRemove_Click
            AddHandler mnuAttachment.Items(7).Click, AddressOf mnuProperties_Click

            ' A value that is already flagged as changed is validated now, so the control opens
            ' with its validation state current.
            If mzFieldData.IsChanged Then ValidateInIsolation()

        Catch ex As FieldControl_InitializeException
            ' An initialise exception is rethrown unchanged, so it is not wrapped a second time by
            ' the handler below.
            Throw
        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Attachments Control", ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Reloads everything from mzFieldData.Value, which discards any edits that have not been
    ''' committed and resets the change baseline.
    ''' </summary>
    Protected Overrides Sub SetDisplayValue()

        ' Initialise variables
        mzAttachments = New FileAttachmentCollection(New SerializedData(mzFieldData.Value))
        ' Parsed separately from mzAttachments, so edits to the working collection leave this
        ' baseline untouched.
        mzSavedAttachments = New FileAttachmentCollection(New SerializedData(mzFieldData.Value))
        mintAttachmentsCount = mzAttachments.Count

        ' Initialise list
        lvwAttachments.Items.Clear()
        ' The collection is indexed from 1 to Count here.
        For lintPtr As Integer = 1 To mzAttachments.Count
            AddFileToList(mzAttachments(lintPtr))
        Next
        lvwAttachments.ResizeColumnsToFit()
        mstrValidationText = mzFieldRule.ValidateInIsolation(mzEvaluator, mzFieldData)
        ' An empty validation text means the value is valid.
        mblnIsValidInIsolation = (mstrValidationText = "")
    End Sub

    Protected Overrides Sub SetReadOnly()

        ' Colours are reset before the mode colour is applied, so a colour set earlier by
        ' SetThresholdColour does not carry over.
        lvwAttachments.ForeColor = Color.FromKnownColor(KnownColor.Black)
        If IsReadOnly Then
            lvwAttachments.BackColor = ReadonlyBackColour
            lvwAttachments.AllowDrop = False
            ButtonStrip.Visible = False
            AddButton.Visible = False
            mnuAttachment.ReadOnly = True
            lvwAttachments.LabelEdit = False
        Else
            lvwAttachments.BackColor = UpdateableBackColour
            lvwAttachments.AllowDrop = True
            ButtonStrip.Visible = True
            AddButton.Visible = True
            mnuAttachment.ReadOnly = False
            lvwAttachments.LabelEdit = True
        End If
        ' Runs last because the height depends on whether the button strip is visible.
        SetHeight()

    End Sub

    ''' <summary>
    ''' Height is the list's required height plus 2, plus the strip when editable. For example, a
    ''' list needing 100 with a 25-high strip gives 127 when editable and 102 when read-only. The
    ''' Resize handler then enforces the minimum size.
    ''' </summary>
    Private Sub SetHeight()

        Dim lintHeight As Integer = lvwAttachments.GetRequiredHeight + 2
        If Not IsReadOnly Then
            lintHeight = lintHeight + ButtonStrip.Height
        End If
        Me.Height = lintHeight

    End Sub

    Private Sub lvwAttachments_HeightChangeRequested(ByVal rHeight As Integer) _
                    Handles lvwAttachments.HeightChangeRequested
        ' The requested height is ignored, and the whole height is recomputed from the list and
        ' the strip.
        SetHeight()
    End Sub

    Protected Overrides Sub SetMandatory()
        ' The mandatory indicator is shown only while the field is mandatory and has no rows.
        SetMandatoryIndicator(mblnMandatory AndAlso lvwAttachments.Items.Count = 0)

    End Sub

    Protected Overrides Sub SetThresholdColour(ByVal rzThresholdColours As ZalvaRen.Cimera.Common.ThresholdColours)

        ' Color.Empty means the threshold leaves this colour alone. The values are compared by
        ' ARGB.
        If rzThresholdColours.ForeColour.ToArgb <> Color.Empty.ToArgb Then lvwAttachments.ForeColor = rzThresholdColours.ForeColour
        If rzThresholdColours.BackColour.ToArgb <> Color.Empty.ToArgb Then lvwAttachments.BackColor = rzThresholdColours.BackColour

    End Sub

    Private Sub Attachments_Leave(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                    Handles Me.Leave

        Try
            ' Leaving the control commits any pending edits, which is how renames made through
            ' label editing reach the field value.
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' A read-only control never writes back. With equal counts, a change is found when any entry
    ''' is missing from the baseline or does not start with "FIL:", or when a baseline entry's name
    ''' differs. The baseline is not refreshed here, so such an entry keeps counting as a change on
    ''' each later call until SetDisplayValue runs again.
    ''' </summary>
    Private Sub CheckForChangeAndNotify()

        If IsReadOnly Then Exit Sub

        ' Check if anything has changed
        ' Compare counts
        Dim lblnChanged As Boolean = False
        If mzAttachments.Count <> mintAttachmentsCount Then
            lblnChanged = True
            ' Keeps the stored count in step, so a later call with no new edits takes the member
            ' comparison branch.
            mintAttachmentsCount = mzAttachments.Count
        Else
            ' Compare members
            For Each lzAttachment As FileAttachmentsEntry In mzAttachments
                ' An ID starting with "FIL:" that the loaded value holds is an entry already held
                ' in the item library. Any other entry (the local path of a file added since the
                ' value was loaded, or an entry pasted from another item) counts as a change.
                If lzAttachment.ItemLibraryID.StartsWith("FIL:") AndAlso mzSavedAttachments.Exists(lzAttachment.ItemLibraryID) Then
                    ' File, see if its name has changed
                    If mzSavedAttachments(lzAttachment.ItemLibraryID).Name <> lzAttachment.Name Then
                        lblnChanged = True
                        Exit For
                    End If
                Else
                    ' Not attached yet
                    lblnChanged = True
                    Exit For
                End If
            Next
        End If

        ' See if anything has changed
        If lblnChanged Then
            ' The value is written before validation, so the field holds the new list even when it
            ' turns out to be invalid.
            mzFieldData.Value = mzAttachments.SerializeData.ToString
            Try
                ValidateInIsolation()
                If mstrValidationText <> "" Then
                    ' Only when validation fails, each local-path row is checked on disk. The
                    ' message names the last missing file found, because the loop does not stop
                    ' early.
                    For Each lzItem As ListViewItem In lvwAttachments.Items
                        Dim lstrName As String = CType(lzItem.Tag, FileAttachmentsEntry).ItemLibraryID
                        If Not lstrName.StartsWith("FIL:") Then
                            If Not IO.File.Exists(lstrName) Then
                                mstrValidationText = "File '" & lstrName & "' not found"
                            End If
                        End If
                    Next
                End If
                ' Raised whether or not the new value is valid.
                NotifyFieldChanged()
            Catch ex As Exception
                Form_ErrorDisplay.Display(CimeraGUIError.CIG035(ex, mzDisplayItem))
            End Try
        End If

    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                    Handles AddButton.Click

        Try
            ' Focus moves to the button strip before the dialog opens.
            ButtonStrip.Focus()
            If dlgOpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim lstrPaths() As String = dlgOpenFile.FileNames
                ' The selection is cleared so that only the rows added from this dialog end up
                ' selected.
                lvwAttachments.SelectedItems.Clear()
                For Each lstrPath As String In lstrPaths
                    AddFile(lstrPath)
                Next lstrPath
                lvwAttachments.ResizeColumnsToFit()
                lvwAttachments.Refresh()
                CheckForChangeAndNotify()
            End If
        Catch ex As Exception
            ' IndexOf must be above 0, which the text of ex.ToString meets because it starts with
            ' the exception's type name.
            If ex.ToString.IndexOf("Too many files selected", StringComparison.OrdinalIgnoreCase) > 0 Then
                Form_ErrorDisplay.Display(CimeraGUIError.CIG025(ex))
            Else
                Form_ErrorDisplay.Display(CimeraGUIError.CIG026(ex))
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Rejects a missing path, a directory or a path longer than 256 characters (256 is accepted
    ''' and 257 is not) by showing a message and returning, so callers that loop over files carry on
    ''' with the next one. A path counts as already attached when it is a key of the collection, or
    ''' when an entry has the same FilePath, size and UTC last-write time.
    ''' </summary>
    Private Sub AddFile(ByVal rstrPath As String)

        Dim lstrFilename As String = IO.Path.GetFileName(rstrPath)
        If Not IO.File.Exists(rstrPath) Then
            If IO.Directory.Exists(rstrPath) Then
                MsgBox("Ignoring directory '" & lstrFilename & "'", MsgBoxStyle.Critical, "Error!")
            Else
                MsgBox("Could not attach file '" & lstrFilename & "' as it does not exist", MsgBoxStyle.Critical, "Error!")
            End If
            Exit Sub
        End If
        If rstrPath.Length > 256 Then
            MsgBox("The file being added : " & vbCrLf & rstrPath & vbCrLf & "is too long (" & rstrPath.Length & " chars). " & vbCrLf & "Maximum path/filename length is 256 characters.", MsgBoxStyle.Critical, "Error!")
            Exit Sub
        End If

        Dim lblnAlreadyAttached As Boolean = False
        If mzAttachments.Exists(rstrPath) Then
            lblnAlreadyAttached = True
        Else
            Dim lzInfo As New IO.FileInfo(rstrPath)
            For Each lzEntry As FileAttachmentsEntry In mzAttachments
                If lzEntry.FilePath = rstrPath Then
                    If lzEntry.FileSize = lzInfo.Length Then
                        ' The times are compared through their string forms, both taken in UTC.
                        If lzEntry.LastUpdated.ToString = New CimeraDateTime(lzInfo.LastWriteTimeUtc, CimeraDateTime.TimeZoneMode.Utc).ToString Then
                            lblnAlreadyAttached = True
                            Exit For
                        End If
                    End If
                End If
            Next lzEntry
        End If
        If lblnAlreadyAttached = True Then
            MsgBox("Ignoring file '" & lstrFilename & "' as it has already been attached.", MsgBoxStyle.Critical, "Error!")
            Exit Sub
        End If

        Dim lzInfoWithAttr As New IO.FileInfo(rstrPath)
        Dim lzLastModified As New CimeraDateTime(lzInfoWithAttr.LastWriteTimeUtc, CimeraDateTime.TimeZoneMode.Utc)
        ' For a local file, the name is the bare file name, and both the ID and the FilePath are
        ' the full path. This is why Exists(rstrPath) above finds local duplicates.
        Dim lzEntryWithAttr As New FileAttachmentsEntry(lstrFilename, rstrPath, rstrPath, lzInfoWithAttr.Length, lzLastModified)
        ' The row is added before the collection entry, and both hold the same entry object.
        Dim lzNewItem As ListViewItem = AddFileToList(lzEntryWithAttr)
        lzNewItem.EnsureVisible()
        lzNewItem.Selected = True
        mzAttachments.Add(lzEntryWithAttr)

    End Sub
    ''' <summary>
    ''' Handles entries from the control's own clipboard or drag format. Entries without "FIL:" are
    ''' re-added from their path, so the file must still exist locally.
    ''' </summary>
    Private Sub AddFile(ByVal rzFileAttachment As FileAttachmentsEntry)

        If Not rzFileAttachment.ItemLibraryID.StartsWith("FIL:") Then
            AddFile(rzFileAttachment.ItemLibraryID)
            Exit Sub
        End If

        Dim lblnAlreadyAttached As Boolean = mzAttachments.Exists(rzFileAttachment.ItemLibraryID)
        If lblnAlreadyAttached = True Then
            MsgBox("Ignoring file '" & rzFileAttachment.Name & "' as it has already been attached.", MsgBoxStyle.Critical, "Error!")
            Exit Sub
        End If

        ' A new entry is built from the incoming one's fields, so the pasted or dragged object
        ' itself is not stored.
        Dim lzAttachedFile As New FileAttachmentsEntry(rzFileAttachment.Name, rzFileAttachment.ItemLibraryID, rzFileAttachment.FilePath, rzFileAttachment.FileSize, rzFileAttachment.LastUpdated)
        Dim lzNewItem As ListViewItem = AddFileToList(lzAttachedFile)
        lzNewItem.EnsureVisible()
        lzNewItem.Selected = True
        mzAttachments.Add(lzAttachedFile)

    End Sub


    Private Function AddFileToList(ByRef rzFileAttachment As FileAttachmentsEntry) As ListViewItem

        ' Create item
        Dim lzNewItem As ListViewItem = lvwAttachments.Items.Add(rzFileAttachment.Name)

        ' Set values
        lzNewItem.Tag = rzFileAttachment
        ' The stored time is shown converted to local time.
        lzNewItem.SubItems.Add(rzFileAttachment.LastUpdated.ToDateAndTime(CimeraDateTime.TimeZoneMode.Local).ToString)

        'Size Column
        Dim lstrSize As String = ""
        ' The thresholds are strictly greater, so exactly 1024 bytes shows as "1024 Bytes", 1536
        ' shows as "1.50 KB", and 1048576 shows as "1024.00 KB". The "f" format gives two decimals
        ' with the current culture's separator.
        If rzFileAttachment.FileSize > mclngGB Then
            lstrSize = (rzFileAttachment.FileSize / mclngGB).ToString("f") & " GB"
        ElseIf rzFileAttachment.FileSize > mclngMB Then
            lstrSize = (rzFileAttachment.FileSize / mclngMB).ToString("f") & " MB"
        ElseIf rzFileAttachment.FileSize > mclngKB Then
            lstrSize = (rzFileAttachment.FileSize / mclngKB).ToString("f") & " KB"
        Else
            lstrSize = rzFileAttachment.FileSize & " Bytes"
        End If
        lzNewItem.SubItems.Add(lstrSize)

        ' Add Icon
        Dim lstrBaseName As String = IO.Path.GetFileNameWithoutExtension(rzFileAttachment.FilePath)
        Dim lstrExt As String = IO.Path.GetExtension(rzFileAttachment.FilePath)
        ' Icons are cached per extension in both image lists at once, and only the small list is
        ' checked. A file with no extension uses the empty key.
        If imlSmallIcons.Images.ContainsKey(lstrExt) = False Then
            Dim lzFileIcons As New FileIcons(IO.Path.GetFileName(rzFileAttachment.FilePath))
            imlLargeIcons.Images.Add(lstrExt, lzFileIcons.LargeIcon.ToBitmap)
            imlSmallIcons.Images.Add(lstrExt, lzFileIcons.SmallIcon.ToBitmap)
        End If
        lzNewItem.ImageKey = lstrExt

        Return lzNewItem

    End Function

    ''' <summary>
    ''' Removes each selected row and its collection entry by ID. Callers must then call
    ''' CheckForChangeAndNotify to commit the removal.
    ''' </summary>
    Private Sub RemoveFiles()

        For Each lzItem As ListViewItem In lvwAttachments.SelectedItems
            Dim lzFilAttch As FileAttachmentsEntry = lzItem.Tag
            mzAttachments.Remove(lzFilAttch.ItemLibraryID)
            lzItem.Remove()
        Next lzItem
        lvwAttachments.ResizeColumnsToFit()

    End Sub
    Private Sub OpenFiles()

        For Each lzItem As ListViewItem In lvwAttachments.SelectedItems
            Dim lzAttachment As FileAttachmentsEntry = lzItem.Tag
            ' A return code above 4 stops the loop, so the remaining selected attachments are not
            ' opened.
            If CimeraCommonFunctions.DisplayAttachment(lzAttachment.Name, lzAttachment.ItemLibraryID) > 4 Then Exit Sub
        Next lzItem

    End Sub

    ''' <summary>
    ''' Shows one save dialog per selected row, prefilled with the display name. Cancelling a dialog
    ''' skips only that row, but declining the overwrite prompt or a failed retrieval stops the
    ''' whole loop.
    ''' </summary>
    Private Sub SaveFiles()

        ' Save attachment to local disk
        For Each lzItem As ListViewItem In lvwAttachments.SelectedItems

            Dim lzAttachment As FileAttachmentsEntry = lzItem.Tag
            dlgSaveFile.FileName = lzAttachment.Name
            If dlgSaveFile.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                If IO.File.Exists(dlgSaveFile.FileName) = True Then
                    If MsgBox("File '" & dlgSaveFile.FileName & "' already exists. Do you want to overwrite it?", MsgBoxStyle.OkCancel, "Confirm File Replace") <> MsgBoxResult.Ok Then Exit Sub
                End If

                'Get file
                If lzAttachment.ItemLibraryID.StartsWith("FIL:") Then
                    Dim lzErrorInfo As New ErrorInfo
                    Dim lintRC As Integer = gzSession.GetItemLibraryMember _
                                    (lzAttachment.Name, lzAttachment.ItemLibraryID, dlgSaveFile.FileName, lzErrorInfo)
                    ' Any error information is shown when RC is above 0, but only a return code
                    ' above 4 stops the loop.
                    If lzErrorInfo.RC > 0 Then Form_ErrorDisplay.Display(lzErrorInfo)
                    If lintRC > 4 Then Exit Sub
                Else
                    ' Overwrite is passed as True because the user has already confirmed the
                    ' replacement above.
                    IO.File.Copy(lzAttachment.ItemLibraryID, dlgSaveFile.FileName, True)
                End If
                ' Runs on every saved copy from either source.
                FileOperations.File_ReadOnlyOff(dlgSaveFile.FileName)
            End If

        Next lzItem

    End Sub
    Private Sub ShowProperties()

        For Each lzItem As ListViewItem In lvwAttachments.SelectedItems
            Dim lzAttachment As FileAttachmentsEntry = lzItem.Tag
            ' The row's image key is its extension, which AddFileToList used to add the icon to
            ' both lists.
            Dim lzIcon As Image = imlLargeIcons.Images.Item(lzItem.ImageKey)
            Form_AttachmentProperties.Display(lzAttachment, lzIcon)
        Next

    End Sub

    Private Sub FileAttachmentsControl_Resize(ByVal sender As Object, _
                    ByVal e As System.EventArgs) _
                    Handles Me.Resize

        Try
            ' Enforces a minimum width of 120 and a minimum height of the button strip.
            If Me.Width < 120 Then Me.Width = 120
            If Me.Height < ButtonStrip.Height Then Me.Height = ButtonStrip.Height
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' True only while this control's own drag is in progress. DoDragDrop blocks until the drop
    ''' ends, and DragEnter reads this flag to refuse a drop back onto the same list.
    ''' </summary>
    Private mblnDragging As Boolean = False
    Private Sub lvwAttachments_ItemDrag(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.ItemDragEventArgs) _
                    Handles lvwAttachments.ItemDrag

        Try
            ' Get selected files
            Dim lzFileNames As DataObject = GetSelectedFilesToCopy()
            ' Nothing means a retrieval from the item library failed, so no drag starts.
            If lzFileNames Is Nothing Then Exit Sub

            ' Start the drag / drop
            mblnDragging = True
            DoDragDrop(lzFileNames, DragDropEffects.Copy)
            mblnDragging = False
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub
    ''' <summary>
    ''' Builds two formats for the selected rows. A file drop list of real paths serves other
    ''' applications, and "CimeraFileAttachments" carries the entries themselves, which ProcessData
    ''' checks first. Item-library entries are fetched into the temp folder under their display
    ''' name, and any return code above 4 abandons the whole set.
    ''' </summary>
    Private Function GetSelectedFilesToCopy() As DataObject

        Dim lzFileNames As New Specialized.StringCollection
        Dim llstAttchmnt As New List(Of FileAttachmentsEntry)
        For Each lzItem As ListViewItem In lvwAttachments.SelectedItems
            Dim lzFileAttchmnt As FileAttachmentsEntry = lzItem.Tag
            Dim lstrName As String = ""
            If lzFileAttchmnt.ItemLibraryID.StartsWith("FIL:") Then
                ' It is a file rather than an attachment, retrieve from itemlibrary
                lstrName = IO.Path.GetTempPath() & lzFileAttchmnt.Name
                Dim lzErrorInfo As New ErrorInfo
                Dim lintRC As Integer = gzSession.GetItemLibraryMember _
                                (lzFileAttchmnt.Name, lzFileAttchmnt.ItemLibraryID, lstrName, lzErrorInfo)
                If lzErrorInfo.RC > 0 Then Form_ErrorDisplay.Display(lzErrorInfo)
                If lintRC > 4 Then Return Nothing
                FileOperations.File_ReadOnlyOff(lstrName)
            Else

                lstrName = lzFileAttchmnt.ItemLibraryID
            End If

            lzFileNames.Add(lstrName)
            llstAttchmnt.Add(lzFileAttchmnt)
        Next

        Dim lzNewData As New DataObject
        lzNewData.SetFileDropList(lzFileNames)
        lzNewData.SetData("CimeraFileAttachments", llstAttchmnt)

        Return lzNewData

    End Function

    Private Sub lvwAttachments_KeyUp(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.KeyEventArgs) _
                    Handles lvwAttachments.KeyUp
        Try
            ' A read-only control ignores both F2 and Delete.
            If IsReadOnly Then Exit Sub
            If e.KeyData = Keys.F2 Then
                If lvwAttachments.LabelEdit Then
                    lvwAttachments.FocusedItem.BeginEdit()
                End If
            ElseIf e.KeyData = Keys.Delete Then
                RemoveFiles()
                CheckForChangeAndNotify()
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub lvwAttachments_AfterLabelEdit(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.LabelEditEventArgs) _
                    Handles lvwAttachments.AfterLabelEdit

        Try
            ' A Nothing label means the edit was cancelled.
            If e.Label Is Nothing Then Exit Sub 'Edit was cancelled

            'Get filename extension
            Dim lzFileAttchmnt As FileAttachmentsEntry = lvwAttachments.Items(e.Item).Tag
            Dim lintInvalidChars As IEnumerable(Of Char) = e.Label.Intersect(IO.Path.GetInvalidFileNameChars())
            If lintInvalidChars.Any Then
                MsgBox("Filename contains one or more of the following invalid characters: " & _
                                New String(lintInvalidChars.ToArray), , "Edit Attachment Name")
                e.CancelEdit = True
                Exit Sub
            End If

            ' The extension comes from FilePath, not from the current name. For example, with
            ' "report.pdf", typing "summary." gives "summary.pdf". EndsWith is case-sensitive, so
            ' typing "x.PDF" gives "x.PDF.pdf".
            Dim lstrExt As String = IO.Path.GetExtension(lzFileAttchmnt.FilePath)
            If lstrExt <> "" Then 'If file has extension
                If Not e.Label.EndsWith(lstrExt) Then 'extension not entered
                    lzFileAttchmnt.Name = e.Label.TrimEnd(".") & lstrExt
                    lvwAttachments.Items(e.Item).Text = lzFileAttchmnt.Name
                    ' The row text has already been set to the corrected name, so the edit is
                    ' cancelled to stop the list from replacing it with the typed label.
                    e.CancelEdit = True
                Else 'extension entered 
                    lzFileAttchmnt.Name = e.Label
                End If
            Else
                lzFileAttchmnt.Name = e.Label
            End If

            ' Also updates the collection entry found by ID. No change notification is raised
            ' here, so the rename is committed by the Leave handler.
            mzAttachments(lzFileAttchmnt.ItemLibraryID).Name = lzFileAttchmnt.Name
            lvwAttachments.ResizeColumnsToFit()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Each menu handler shows errors through the error dialog instead of letting them escape the
    ''' click event.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)
        Try
            OpenFiles()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub mnuCopy_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)
        Try
            CopyAttachments()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub mnuSave_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)
        Try
            SaveFiles()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub mnuRemove_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)
        Try
            RemoveFiles()
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub mnuRename_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)
        Try
            lvwAttachments.FocusedItem.BeginEdit()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub
    Private Sub mnuProperties_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)
        Try
            ShowProperties()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub


    Private Sub PasteButton_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                    Handles PasteButton.Click

        Try
            ButtonStrip.Focus()
            ' A paste failure is reported by the inner handler, and execution still continues. As
            ' a result, any files added before the failure are still committed below.
            Try
                Dim lzClip As IDataObject = Clipboard.GetDataObject
                If Not ProcessData(lzClip) Then
                    MsgBox("Nothing found to paste. You can either paste an image (e.g. a screenshot captured with right-Alt & PrtScn) or files", MsgBoxStyle.Information, "Nothing to paste")
                End If
            Catch ex As Exception
                Form_ErrorDisplay.Display(CimeraGUIError.CIG029(ex))
            End Try
            lvwAttachments.ResizeColumnsToFit()
            lvwAttachments.Refresh()
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub lvwAttachments_DragEnter(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.DragEventArgs) _
                    Handles lvwAttachments.DragEnter

        ' External drags are offered Copy. During this control's own drag the effect is left
        ' unset, so no drop is accepted.
        If Not mblnDragging Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    Private Sub lvwAttachments_DragDrop(ByVal sender As System.Object, _
                    ByVal e As System.Windows.Forms.DragEventArgs) _
                    Handles lvwAttachments.DragDrop

        Try
            ' The result is ignored, so an unrecognised drop is silently dropped.
            ProcessData(e.Data)
            CheckForChangeAndNotify()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG030(ex))
        End Try

    End Sub
    ''' <summary>
    ''' Formats are tried in this order: the control's own entries, then a bitmap, then text, then a
    ''' file list. Only the first format present is used.
    ''' </summary>
    Private Function ProcessData(ByVal rzData As IDataObject) As Boolean

        ' Returns True for any recognised format, even when every file in it is rejected. False
        ' only means no usable format was found (Mono gives no data object for an empty clipboard).
        If rzData Is Nothing Then Return False
        ' Assigns the return value, so every branch that reaches End Function returns True.
        ProcessData = True
        If rzData.GetDataPresent("CimeraFileAttachments") Then
            Dim llstAttchmnts As List(Of FileAttachmentsEntry) = rzData.GetData("CimeraFileAttachments")
            lvwAttachments.SelectedItems.Clear()
            For Each lzAtchmnt As FileAttachmentsEntry In llstAttchmnts
                AddFile(lzAtchmnt)
            Next
        ElseIf rzData.GetDataPresent(DataFormats.Bitmap) Then
            Dim lstrPath As String
            Using lzImage As System.Drawing.Bitmap = rzData.GetData(DataFormats.Bitmap)
                ' The temp name is timestamped to the second. A second paste within the same
                ' second overwrites this file and is then reported by AddFile as already attached.
                lstrPath = IO.Path.GetTempPath & Now.ToString("yyyyMMdd HHmmss") & " Pasted Image.jpg"
                lzImage.Save(lstrPath, Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            lvwAttachments.SelectedItems.Clear()
            AddFile(lstrPath)
        ElseIf rzData.GetDataPresent(DataFormats.StringFormat) Then
            Dim lstrPath As String = IO.Path.GetTempPath & Now.ToString("yyyyMMdd HHmmss") & " Pasted Text.txt"
            FileOperations.String_To_File(rzData.GetData(DataFormats.StringFormat).ToString, lstrPath, False)
            lvwAttachments.SelectedItems.Clear()
            AddFile(lstrPath)
        ElseIf rzData.GetDataPresent(DataFormats.FileDrop) Then
            Dim lstrFilenames() As String = rzData.GetData("FileDrop")
            lvwAttachments.SelectedItems.Clear()
            For Each lstrName As String In lstrFilenames
                AddFile(lstrName)
            Next
        Else
            Return False
        End If

        lvwAttachments.ResizeColumnsToFit()

    End Function

    ''' <summary>
    ''' Puts the selected rows on the clipboard in both formats from GetSelectedFilesToCopy. The
    ''' message counts the selected rows, so 1 gives "1 attachment copied to clipboard" and 3 gives
    ''' "3 attachments copied to clipboard".
    ''' </summary>
    Private Sub CopyAttachments()

        Dim lzFileNames As DataObject = GetSelectedFilesToCopy()
        If lzFileNames Is Nothing Then Exit Sub
        Clipboard.SetDataObject(lzFileNames)
        Dim lintNumberOfSelectedAttachments As Integer = lvwAttachments.SelectedItems.Count
        Dim lstrMessage As String = lintNumberOfSelectedAttachments & " attachment"
        If lintNumberOfSelectedAttachments <> 1 Then lstrMessage = lstrMessage & "s"
        lstrMessage = lstrMessage & " copied to clipboard"
        gzMainForm.DisplayNotification("Cimera", lstrMessage)

    End Sub

    Private Sub lvwAttachments_KeyDown_CTRL_C() _
                    Handles lvwAttachments.KeyDown_CTRL_C

        ' Copying is allowed even when the control is read-only.
        CopyAttachments()

    End Sub

    Private Sub lvwAttachments_KeyDown_CTRL_V() _
                    Handles lvwAttachments.KeyDown_CTRL_V
        ' Pasting with Ctrl+V is ignored when read-only, the same as the hidden Paste button.
        If Not IsReadOnly Then
            ProcessData(Clipboard.GetDataObject)
            CheckForChangeAndNotify()
        End If
    End Sub

End Class
