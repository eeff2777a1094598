Imports System.IO

Public Class HelpTextReader

    Public HtmlIsFilePath As Boolean
    Public HtmlHelpDetails As String

    Public Shared Sub Display(ByVal rHelpTextElement As HelpTextElement, ByVal rTitle As String, ByVal rWebBrowser As GUIUtilities.WebBrowser)

        ' The path is built under the executable's folder, not the current working directory.
        Dim rPath As String = GetLocalHelpFilePath(rHelpTextElement)
        ' If the file is missing, a message is shown in the browser instead of raising an
        ' error.
        If File.Exists(rPath) = False Then
            rWebBrowser.DisplayHTML("Unable to display '" & rPath & "'. File not found", rTitle, False)
        Else
            rWebBrowser.Navigate(rPath, rTitle, False, True)
        End If

    End Sub

    Public Shared Function GetLocalHelpFilePath(ByVal rHelpTextElementName As HelpTextElement) As String

        ' Builds Manuals\<manual name text>\Local\<ElementId>.html; for example, manual text
        ' "Guide" and ElementId 12 give ...\Manuals\Guide\Local\12.html.
        Return GetManualsDirectoryPath() & "\" _
                & EnumExtensions.ToText(DirectCast(rHelpTextElementName.GetHelpTextElementContainer().ExternalManual, System.Enum), HelpTextElementAttributes.ExternalManual) _
                & "\Local\" _
                & rHelpTextElementName.GetHelpTextElementContainer().ElementId & ".html"

    End Function

    ''' <summary>
    ''' Both path building and URL mapping use this one prefix, so the part GetWebsiteUrl strips
    ''' matches the part GetLocalHelpFilePath adds.
    ''' </summary>
    Private Shared Function GetManualsDirectoryPath() As String

        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Manuals")

    End Function

    ''' <summary>
    ''' The argument must begin with the manuals directory path, as paths from GetLocalHelpFilePath
    ''' do; a shorter string makes Substring throw.
    ''' </summary>
    Public Shared Function GetWebsiteUrl(rLocalHelpTextFilePath As String) As String

        ' Tracing "...\Manuals\Guide\Local\12.html": the prefix is cut to "\Guide\Local\12.html",
        ' the Local segment becomes "/index.html?", and the remaining backslash turns into
        ' "/Guide/index.html?12.html".
        Return "http://www.zalvaren.com/Manuals/Cimera/4.4" _
                & rLocalHelpTextFilePath.Substring(GetManualsDirectoryPath().Length).Replace("\Local\", "/index.html?").Replace("\", "/")

    End Function

End Class
