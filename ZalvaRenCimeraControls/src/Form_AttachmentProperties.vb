' Shows a non-modal window with the properties of one file attachment. Display creates the form,
' fills it through Initialize and shows it, then returns the open instance to the caller.
' Initialize calls LoadLocationAndSize first, then copies the name, local last-updated time,
' readable size, path, library ID and supplied icon into the controls.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.CimeraDateTimeExtension

Public Class Form_AttachmentProperties
    Inherits CimeraForm

    Private Const mclngGB As Long = 1073741824
    Private Const mclngMB As Long = 1048576
    Private Const mclngKB As Long = 1024

    Public Shared Function Display(ByRef rzAttachment As FileAttachmentsEntry, ByRef rzLargeIcon As Image) As Form_AttachmentProperties

        Dim frmProperties As New Form_AttachmentProperties

        frmProperties.Initialize(rzAttachment, rzLargeIcon)

        frmProperties.Show()

        Return frmProperties

    End Function

    Public Sub Initialize(ByRef rzAttachment As FileAttachmentsEntry, ByRef rzLargeIcon As Image)

        LoadLocationAndSize()

        txtFileName.Text = rzAttachment.Name
        txtLastUpdated.Text = rzAttachment.LastUpdated.ToDateAndTime(CimeraDateTime.TimeZoneMode.Local).ToString()

        ' Comparisons are strictly greater, so exactly 1024 bytes stays "1,024 bytes". For
        ' example, 1,572,864 bytes exceeds the MB threshold and shows "1.50 MB (1,572,864 bytes)".
        If rzAttachment.FileSize > mclngGB Then
            txtFileSize.Text = (rzAttachment.FileSize / mclngGB).ToString("f") & " GB (" & rzAttachment.FileSize.ToString("n0") & " bytes)"
        ElseIf rzAttachment.FileSize > mclngMB Then
            txtFileSize.Text = (rzAttachment.FileSize / mclngMB).ToString("f") & " MB (" & rzAttachment.FileSize.ToString("n0") & " bytes)"
        ElseIf rzAttachment.FileSize > mclngKB Then
            txtFileSize.Text = (rzAttachment.FileSize / mclngKB).ToString("f") & " KB (" & rzAttachment.FileSize.ToString("n0") & " bytes)"
        Else
            txtFileSize.Text = rzAttachment.FileSize.ToString("n0") & " bytes"
        End If

        txtFilePath.Text = rzAttachment.FilePath
        ' Only IDs with the "FIL:" prefix are shown; any other value leaves the field blank.
        If rzAttachment.ItemLibraryID.StartsWith("FIL:") Then
            txtItemLibraryID.Text = rzAttachment.ItemLibraryID
        Else
            txtItemLibraryID.Text = ""
        End If

        Me.Text = rzAttachment.Name & " Properties"

        picIcon.Image = rzLargeIcon

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub Form_AttachmentProperties_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Clears any selection in the file name box once the form appears, leaving the caret at
        ' the start.
        txtFileName.SelectionStart = 0
        txtFileName.SelectionLength = 0

    End Sub

End Class
