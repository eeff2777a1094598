''' <summary>
''' Builds an HTML help page step by step: Add methods start a new line when text already exists,
''' Insert methods append on the same line, and every piece is wrapped in a span whose class picks a
''' style. HTMLToString wraps the accumulated body with a stylesheet defining those classes, and
''' Initialise clears the body for reuse.
''' </summary>
Public Class HelpTextFormatter

    Private mstrHTMLText As String

    Public Sub New()

        mstrHTMLText = ""

    End Sub

    Public Sub Initialise()

        mstrHTMLText = ""

    End Sub

    Public Sub AddHead(ByVal rstrHeading As String)

        ' Produce Headings and Examples

        If mstrHTMLText <> "" Then NewLine()
        AddSpan("head1", rstrHeading)
    End Sub

    Public Sub AddExample(ByVal rstrText As String)

        ' Produce Headings and Examples

        If mstrHTMLText <> "" Then NewLine()
        InsertExample(rstrText)
    End Sub

    Public Sub InsertExample(ByVal rstrText As String)

        AddSpan("example", rstrText)    ' same line

    End Sub

    Public Sub InsertText(ByVal rstrText As String)

        AddSpan("text", rstrText)      ' same line

    End Sub

    Public Sub AddText(ByVal rstrText As String)

        ' Checking for existing text avoids a leading <BR> on the first entry.
        If mstrHTMLText <> "" Then NewLine()
        InsertText(rstrText)      ' New line

    End Sub

    Private Sub AddSpan(ByVal rstrClassName As String, ByVal rstrText As String)

        ' Inline markers let one call mix styles, e.g. "Use #EXdir#/EX here" puts a span of class
        ' example inside the outer span.
        rstrText = rstrText.Replace("#EX", "<span class=""example"">").Replace("#/EX", "</span>")
        mstrHTMLText &= "<span class=""" & rstrClassName & """>" & rstrText & "</span>"

    End Sub

    Public Sub NewLine()

        ' The <BR> makes the visible break; vbNewLine only splits the generated source.
        mstrHTMLText &= "<BR>" & vbNewLine

    End Sub

    Public Function HTMLToString() As String

        Return "<head>" & vbNewLine _
            & "<style type=""text/css"">" & vbNewLine _
            & "<!--" & vbNewLine _
            & ".head1 { color:#000000; font-family:Arial; font-size:14; font-weight:bold; text-decoration:none; }" & vbNewLine _
            & ".text { color:green; font-family:Arial; font-size:12; text-decoration:none; }" & vbNewLine _
            & ".example { color:blue; font-family:courier, arial; font-size:11;  text-decoration:none; }" & vbNewLine _
            & "-->" & vbNewLine _
            & "</style>" & vbNewLine _
            & "</head>" & vbNewLine _
            & "<body bgcolor=""FFFFFF"">" & vbNewLine _
            & mstrHTMLText & vbNewLine _
            & "</body>"

    End Function


End Class
