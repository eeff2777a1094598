' Builds an HTML history view from a HistoryEntryList, newest entry first, and shows it in
' HistoryBrowser. Each attachment link carries an index into mAttachments, which Initialise
' rebuilds. This lets the RequestData handler map a clicked "DATA:OPEN:n" URL back to that
' attachment and open it. Height requests from the browser are capped at MaxHeight before being
' passed to the host. Initialise must run before any link is clicked, because mAttachments is only
' created there.
Imports ZalvaRen.Cimera.Common

Public Class UserControl_History

#Region "Variables"

  ''' <summary>
  ''' Holds attachments in the order their links were written, so a link's number is its position
  ''' here; this list and the HTML must always be rebuilt together.
  ''' </summary>
  Private mAttachments As List(Of FileAttachmentsEntry)

#End Region

#Region "Constructors"

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Caps both the raised height and GetRequiredHeight; if never set it is 0, so Math.Min returns
    ''' at most 0.
    ''' </summary>
    Public Property MaxHeight As Integer

#End Region

#Region "Events"

  Public Event HeightChangeRequested(ByVal rHeight As Integer)

#End Region

#Region "Methods"

  Public Sub Initialise(ByVal rHistory As HistoryEntryList)

    Dim zHTML As New Text.StringBuilder
    mAttachments = New List(Of FileAttachmentsEntry)

    ' Walks the list backwards so the last entry in it appears at the top of the view.
    For intIndex As Integer = rHistory.Count - 1 To 0 Step -1

      Dim zEntry As HistoryEntry = rHistory(intIndex)

      zHTML.Append("<div class=header>")
      Dim zTime As DateTime = zEntry.GetOriginalTimestamp(System.TimeZoneInfo.Local)
      zHTML.Append(String.Format(
                   "<strong>{0}</strong> {1}",
                   System.Net.WebUtility.HtmlEncode(zEntry.OriginalUserName),
                   zTime.ToString("dd MMM yyyy HH:mm")
                   ))

      If zEntry.EditedTimestamp.IsNotNull Then
        zTime = zEntry.GetEditedTimestamp(System.TimeZoneInfo.Local)
        zHTML.Append(String.Format(
                "<br>Edited: {0} {1}",
                System.Net.WebUtility.HtmlEncode(zEntry.EditedUserName),
                zTime.ToString("dd MMM yyyy HH:mm")
                ))
      End If
      zHTML.Append("</div>")

      ' Text is HTML-encoded before CRLF pairs become <br>, so the inserted tags are not escaped;
      ' a lone LF is left unchanged.
      If zEntry.Text <> "" Then
        zHTML.Append(String.Format(
                "<div class=body><div class=text>{0}</div></div>",
                System.Net.WebUtility.HtmlEncode(zEntry.Text).Replace(vbCrLf, "<br>")
               ))
      End If

      If zEntry.Attachments.Count > 0 Then
        zHTML.Append("<div class=attachments>")
        For Each zAttachment As FileAttachmentsEntry In zEntry.Attachments
          mAttachments.Add(zAttachment)
          ' Count - 1 right after Add is this attachment's index, e.g. the third attachment
          ' overall gets DATA:OPEN:2.
          zHTML.Append(String.Format(
            "<a class='attachment' href='DATA:OPEN:{0}'>{1}</a><br>",
            mAttachments.Count - 1,
            System.Net.WebUtility.HtmlEncode(zAttachment.Name)
            ))
        Next
        zHTML.Append("</div>")
      End If

    Next

    Dim zReport As New HTMLReport

    'Apply stylesheet and template file
    zReport.ReportBody = zHTML.ToString.ToHtmlWithLinks

    'Load final output into final string
    Dim strHTML As String = ""

    Dim zErr As New ErrorInfo()
    Dim intResult As Integer = zReport.GetHTML("History Control\HistoryControl Template.htm", strHTML, zErr)
    ' Any error above none is shown, but only one above ERR_DIALOG stops the browser from being
    ' updated.
    If intResult > ErrorInfo.ERR_LIVELEVEL_NONE Then
      Form_ErrorDisplay.Display(zErr)
      If intResult > ErrorInfo.ERR_DIALOG Then
        Exit Sub
      End If
    End If

    HistoryBrowser.DisplayHTML(strHTML, "", False)

  End Sub

  Private Sub HistoryBrowser_RequestData(ByVal rstrDataURL As String, ByRef rstrHTML As String) Handles HistoryBrowser.RequestData

    Try
      ' The prefix is cut by length without being checked, and a URL shorter than it throws into
      ' the handler below, as do a non-numeric or out-of-range index; other prefixes are ignored.
      Dim strURL As String = rstrDataURL.Substring("DATA:".Length)

      If strURL.StartsWith("OPEN:") Then
        OpenFile(CInt(strURL.Substring("OPEN:".Length)))
        Return
      End If

    Catch ex As Exception
      Form_ErrorDisplay.Display(CimeraError.CIM001(ex))

    End Try

  End Sub

  Private Sub OpenFile(ByVal rAttachmentIndex As Integer)
    Dim zAttachment As FileAttachmentsEntry = mAttachments(rAttachmentIndex)
    CimeraCommonFunctions.DisplayAttachment(zAttachment.Name, zAttachment.ItemLibraryID)
  End Sub

  Private Sub HistoryBrowser_ContentHeightChanged(rHeight As Integer) Handles HistoryBrowser.HeightChangeRequested
    RaiseEvent HeightChangeRequested(Math.Min(rHeight, Me.MaxHeight))
  End Sub

  Public Function GetRequiredHeight() As Integer
    Return Math.Min(Me.HistoryBrowser.GetRequiredHeight, Me.MaxHeight)
  End Function

#End Region

End Class
