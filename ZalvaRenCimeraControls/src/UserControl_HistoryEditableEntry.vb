' Edits one history entry's text and its file attachments inside a Windows Forms user control.
' Initialize must run first. It stores the entry, fills the text editor and builds a drop-down
' button for each existing attachment on the button strip. New attachments come from the open-file
' dialog, the clipboard or drag and drop. They pass through ProcessData or AddFile, which check
' the path and then both add a button and add the attachment to the entry. When the strip or
' editor changes height, the control raises HeightChangeRequested with the combined height so its
' host can resize it.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Utilities

Public Class UserControl_HistoryEditableEntry
    ''' <summary>
    ''' Carries the total height the control wants, strip plus editor, so a containing layout can
    ''' resize it.
    ''' </summary>
    Public Event HeightChangeRequested(ByVal rHeight As Integer)
    Public Event Changed(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Set only by Initialize; the handlers below dereference it through HistoryEntry, so they rely
    ''' on Initialize having run.
    ''' </summary>
    Private _HistoryEntry As HistoryEntry

    Public ReadOnly Property HistoryEntry() As HistoryEntry
        Get
            Return _HistoryEntry
        End Get
    End Property

    ''' <summary>
    ''' The entry is kept as given, so later text and attachment edits made here are applied to that
    ''' same object.
    ''' </summary>
    Public Sub Initialize(ByVal rHistoryEntry As HistoryEntry)
        _HistoryEntry = rHistoryEntry
        TextEditor.Text = rHistoryEntry.Text
        For Each Attachment As FileAttachmentsEntry In rHistoryEntry.Attachments
            AddAttachment(Attachment)
        Next
    End Sub

    ''' <summary>
    ''' Every button shares the single AttachmentDropdownMenu. The attachment itself is stored in
    ''' the button's Tag so the menu handlers can recover it.
    ''' </summary>
    Private Sub AddAttachment(ByVal rAttachment As FileAttachmentsEntry)
        Dim DropDownControl As New ToolStripDropDownButton
        DropDownControl.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        DropDownControl.Margin = New System.Windows.Forms.Padding(5, 4, 5, 3)
        DropDownControl.DropDown = AttachmentDropdownMenu
        DropDownControl.Text = rAttachment.Name
        DropDownControl.Tag = rAttachment
        '
        ' Get small icon for file extension
        '
        Dim FileNameNoExt As String = System.IO.Path.GetFileNameWithoutExtension(rAttachment.FilePath)
        Dim MyExt As String = System.IO.Path.GetExtension(rAttachment.FilePath)
        ' Icons are cached in imlSmallIcons by extension, so a second ".pdf" attachment reuses the
        ' first one's image instead of loading the icon again.
        If Not imlSmallIcons.Images.ContainsKey(MyExt) Then
            Dim MyFileIcons As New FileIcons(System.IO.Path.GetFileName(rAttachment.FilePath))
            imlSmallIcons.Images.Add(MyExt, MyFileIcons.SmallIcon.ToBitmap())
        End If
        DropDownControl.ImageKey = MyExt
        '
        ' Add event handler for drop-down
        '
        AddHandler DropDownControl.DropDownOpening, AddressOf DropDownButton_DropDownOpening
        '
        ' Add to strip and notify to resize (if user is resizing the control while adding the attachment's entry)
        '
        Dim StripHeight As Integer = ButtonStrip.Height
        ' The height is captured first because adding a button can wrap the strip onto another
        ' row. A resize is requested only when that happens.
        ButtonStrip.Items.Add(DropDownControl)
        If ButtonStrip.Height <> StripHeight Then
            RaiseEvent HeightChangeRequested(ButtonStrip.Height + TextEditor.Height)
        End If
    End Sub

    ''' <summary>
    ''' Because the menu is shared, it records which button opened it. MenuRemove and MenuOpen read
    ''' that button back from the menu's Tag.
    ''' </summary>
    Private Sub DropDownButton_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
        AttachmentDropdownMenu.Tag = sender
    End Sub

    Private Sub MenuRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuRemove.Click
        RemoveAttachmentControl(CType(AttachmentDropdownMenu.Tag, ToolStripDropDownButton))
    End Sub

    Private Sub MenuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOpen.Click
        ' The lookup unwraps twice: the menu's Tag holds the button, and the button's Tag holds
        ' the FileAttachmentsEntry.
        Dim MyDownloadedFile As FileAttachmentsEntry = DirectCast(DirectCast(AttachmentDropdownMenu.Tag, ToolStripDropDownButton).Tag, FileAttachmentsEntry)
        CimeraCommonFunctions.DisplayAttachment(MyDownloadedFile.Name, MyDownloadedFile.ItemLibraryID)
    End Sub

    ''' <summary>
    ''' Undoes AddAttachment by detaching its handler, removing the attachment from the entry by
    ''' ItemLibraryID and dropping the button, with the same wrap-height check.
    ''' </summary>
    Private Sub RemoveAttachmentControl(ByVal rAttachmentControl As ToolStripDropDownButton)
        Dim rAttachment As FileAttachmentsEntry = DirectCast(rAttachmentControl.Tag, FileAttachmentsEntry)
        RemoveHandler rAttachmentControl.DropDownOpening, AddressOf DropDownButton_DropDownOpening
        HistoryEntry.Attachments.Remove(rAttachment.ItemLibraryID)
        Dim StripHeight As Integer = ButtonStrip.Height
        ButtonStrip.Items.Remove(rAttachmentControl)
        If ButtonStrip.Height <> StripHeight Then
            RaiseEvent HeightChangeRequested(ButtonStrip.Height + TextEditor.Height)
        End If
    End Sub

    Private Sub TextEditor_HeightChangeRequested(ByVal rHeight As Integer) Handles TextEditor.HeightChangeRequested
        ' The editor reports only its own height, so the strip height is added to give the host
        ' the full control height.
        RaiseEvent HeightChangeRequested(rHeight + ButtonStrip.Height)
    End Sub

    Private Sub ButtonStrip_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStrip.SizeChanged
        ' Uses the editor's required height rather than its current height, matching
        ' GetRequiredHeight below.
        RaiseEvent HeightChangeRequested(ButtonStrip.Height + TextEditor.GetRequiredHeight)
    End Sub

    Public Function GetRequiredHeight() As Integer
        Return ButtonStrip.Height + TextEditor.GetRequiredHeight()
    End Function

    Private Sub AddButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Try
            ButtonStrip.Focus()
            If dlgOpenFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            For Each strPath As String In dlgOpenFile.FileNames
                AddFile(strPath)
            Next
        Catch ex As System.Exception
            ' Errors whose text mentions too many files selected get CIG025; every other failure
            ' uses CIG026.
            If ex.ToString.IndexOf("Too many files selected", StringComparison.OrdinalIgnoreCase) > 0 Then
                Call Form_ErrorDisplay.Display(CimeraGUIError.CIG025(ex))
            Else
                Call Form_ErrorDisplay.Display(CimeraGUIError.CIG026(ex))
            End If
        End Try
    End Sub

    Private Sub AddFile(ByVal rstrPath As String)
        Dim FileNamePart As String = System.IO.Path.GetFileName(rstrPath)
        ' Checks run in order: missing path (directory or nonexistent), path length, then
        ' duplicate. Each failure shows a message and returns without adding anything.
        If Not System.IO.File.Exists(rstrPath) Then
            If System.IO.Directory.Exists(rstrPath) Then
                MsgBox("Ignoring directory '" & FileNamePart & "'", MsgBoxStyle.Critical, "Error!")
                Exit Sub
            Else
                MsgBox("Could not attach file '" & FileNamePart & "' as it does not exist", MsgBoxStyle.Critical, "Error!")
                Exit Sub
            End If
        End If
        ' A 300-character path, for example, is rejected here.
        If rstrPath.Length > 256 Then
            MsgBox("The file being added : " & vbCrLf & rstrPath & vbCrLf & "is too long (" & rstrPath.Length & " chars). " & vbCrLf & "Maximum path/filename length is 256 characters.", MsgBoxStyle.Critical, "Error!")
            Exit Sub
        End If
        Dim AlreadyAdded As Boolean = False
        ' An attachment counts as a duplicate if Exists matches the path. Otherwise the code scans
        ' for one with the same path and size whose last-write time matches as a UTC
        ' CimeraDateTime string.
        If HistoryEntry.Attachments.Exists(rstrPath) Then
            AlreadyAdded = True
        Else
            Dim MyFileInfo As New System.IO.FileInfo(rstrPath)
            For Each Attachment As FileAttachmentsEntry In HistoryEntry.Attachments
                If Attachment.FilePath = rstrPath AndAlso Attachment.FileSize = MyFileInfo.Length Then
                    If Attachment.LastUpdated.ToString = New Common.CimeraDateTime(MyFileInfo.LastWriteTimeUtc, Common.CimeraDateTime.TimeZoneMode.UTC).ToString Then
                        AlreadyAdded = True
                        Exit For
                    End If
                End If
            Next
        End If
        If AlreadyAdded Then
            MsgBox("Ignoring file '" & FileNamePart & "' as it has already been attached.", MsgBoxStyle.Critical, "Error!")
            Exit Sub
        End If
        Dim NewFileInfo As New System.IO.FileInfo(rstrPath)
        ' Size and UTC last-write time are recorded so that later duplicate checks in this method
        ' can compare against them.
        Dim AttachmentsEntry As New ZalvaRen.Cimera.Common.FileAttachmentsEntry(FileNamePart, rstrPath, rstrPath, NewFileInfo.Length, New CimeraDateTime(NewFileInfo.LastWriteTimeUtc, CimeraDateTime.TimeZoneMode.UTC))
        AddAttachment(AttachmentsEntry)
        HistoryEntry.Attachments.Add(AttachmentsEntry)
    End Sub

    Private Sub TextEditor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEditor.TextChanged
        ' Only spaces and line breaks at the ends are trimmed; inner line breaks are kept.
        HistoryEntry.Text = TextEditor.Text.Trim(" "c, ControlChars.Cr, ControlChars.Lf)
    End Sub

    ' Add capability to paste mutiple pics / files in discussion windows
    Private Sub PasteButton_Click(sender As Object, e As EventArgs) Handles PasteButton.Click
        ' The inner catch reports clipboard and processing errors as CIG029. The outer catch
        ' reports anything else, such as a focus failure, as CIM001.
        Try
            ButtonStrip.Focus()
            Try
                Dim tmpIData As IDataObject = Clipboard.GetDataObject
                If Not ProcessData(tmpIData) Then
                    MsgBox("Nothing found to paste. You can either paste an image (e.g. a screenshot captured with right-Alt & PrtScn) or files", Microsoft.VisualBasic.MsgBoxStyle.Information, "Nothing to paste")
                End If
            Catch ex As System.Exception
                Call Form_ErrorDisplay.Display(CimeraGUIError.CIG029(ex))
            End Try
        Catch ex As System.Exception
            Call Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    ' Return True if operation was successful; false otherwise (Mono gives no data for an empty clipboard)
    Private Function ProcessData(rzData As IDataObject) As Boolean
        ' Formats are tried in priority order: the application's own attachment list, then bitmap,
        ' then text, then a file list. Only the first format present is handled.
        If rzData Is Nothing Then Return False
        If rzData.GetDataPresent("CimeraFileAttachments") Then
            Dim objFiles As List(Of FileAttachmentsEntry) = DirectCast(rzData.GetData("CimeraFileAttachments"), List(Of FileAttachmentsEntry))
            For Each objFile As FileAttachmentsEntry In objFiles
                ' Entries from the custom format go straight into the collection without AddFile's
                ' existence, length and duplicate checks.
                HistoryEntry.Attachments.Add(objFile)
                AddAttachment(objFile)
            Next
        ElseIf rzData.GetDataPresent(System.Windows.Forms.DataFormats.Bitmap) Then
            Dim tmpfilepath As String
            Using PastedImage As Bitmap = DirectCast(rzData.GetData(System.Windows.Forms.DataFormats.Bitmap), Bitmap)
                ' The temp file is named from the current time to the second in yyyyMMdd HHmmss
                ' form, followed by a fixed suffix.
                tmpfilepath = IO.Path.GetTempPath & Now.ToString("yyyyMMdd HHmmss") & " Pasted Image.jpg"
                ' The image is saved as JPEG and then attached through AddFile like any file the
                ' user chose.
                PastedImage.Save(tmpfilepath, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
            AddFile(tmpfilepath)
        ElseIf rzData.GetDataPresent(System.Windows.Forms.DataFormats.StringFormat) Then
            Dim tmpFilepath As String = IO.Path.GetTempPath & Now.ToString("yyyyMMdd HHmmss") & " Pasted Text.txt"
            ' Pasted text is written to a temp .txt file and attached as a file.
            Call ZalvaRen.Utilities.FileOperations.String_To_File(rzData.GetData(System.Windows.Forms.DataFormats.StringFormat).ToString, tmpFilepath, False)
            AddFile(tmpFilepath)
        ElseIf rzData.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            Dim FileList As String() = CType(rzData.GetData("FileDrop"), String())
            For Each strPath As String In FileList
                AddFile(strPath)
            Next
        Else
            Return False
        End If
        ' True means a known format was found, even if AddFile rejected every file.
        Return True
    End Function

    Private Sub lvwAttachments_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextEditor.DragEnter
        ' Copy is offered for any dragged data; ProcessData decides on drop what to accept.
        e.Effect = System.Windows.Forms.DragDropEffects.Copy
    End Sub

    Private Sub lvwAttachments_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextEditor.DragDrop
        Try
            ' The result is ignored here, so dropped data in an unsupported format is simply not
            ' attached.
            ProcessData(e.Data)
        Catch ex As System.Exception
            Call Form_ErrorDisplay.Display(CimeraGUIError.CIG030(ex))
        End Try
    End Sub


End Class
