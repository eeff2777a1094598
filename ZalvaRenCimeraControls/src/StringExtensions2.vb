Imports System.Text.RegularExpressions


Module StringExtensions2

#Region "Fields"
    ''' <summary>
    ''' Represents a regular expression to match the optional mail protocol.
    ''' </summary>
    Private Const REGEX_MAIL_PROTOCOL As String = "(mailto:)"

    ''' <summary>
    ''' Represents a regular expression to match the first portion of the mail address.
    ''' </summary>
    ''' <remarks>
    ''' For the reg ex detail see this website.  
    ''' http://www.regular-expressions.info/email.html
    ''' </remarks>
    Private Const REGEX_MAIL_LOCALUSER As String = "[a-z0-9_\.\!\#\$\%\&\'\*\+\-\/\=\?\^\`\{\|\}]+"

    ''' <summary>
    ''' Represents a regular expression to match the protocol. 
    ''' <example>
    ''' <para>http://</para> 
    ''' <para>https://</para> 
    ''' <para>ftp://</para>
    ''' </example>
    ''' </summary>
    ''' <remarks>http</remarks>
    Private Const REGEX_PROTOCOL As String = "((http|https|ftp):\/\/)"

    ''' <summary>
    ''' Represents a regular expressions to match a local host name.
    ''' <example>
    ''' localhost
    ''' </example>
    ''' </summary>
    Private Const REGEX_LOCALHOST As String = "(localhost)"

    ''' <summary>
    ''' Represents a regular expression to match an IPv4 numbers with dots.
    ''' </summary>
    Private Const REGEX_IPV4 As String = "(\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3})"

    ''' <summary>
    ''' Represents a regular expression to match the optional explicit 
    ''' protocol qualifing starter for a domain name.
    ''' <example>
    ''' <para>www.google.com</para>
    ''' <para>ftp.microsoft.com</para>
    ''' </example>
    ''' </summary>
    Private Const REGEX_PROTOCOL_QUALIFIER As String = "(((www)|(ftp))\.)"

    ''' <summary>
    ''' Represents a regular expression to match a domain name.
    ''' </summary>
    Private Const REGEX_DOMAINNAME As String = "(([a-z0-9\-]+\.)+[a-z]{2,})"

    ''' <summary>
    ''' Represents a regular expression to match an optional port.
    ''' </summary>
    Private Const REGEX_PORT As String = "(:[1-9][0-9]{1,4})"

    ''' <summary>
    ''' Represents a regular experssion to match optional website page paths and parameters.
    ''' </summary>
    Private Const REGEX_WEBSITE_PARAMETERS As String = "((\/|\?)[a-z0-9_\~\!\@\#\$\%\^\&\*\-\=\+\\\/\?\.\:\;\'\,]*)"

    ''' <summary>
    ''' Represents a regular expression to match an explicit address
    ''' </summary>
    Private Const REGEX_EXPLICIT_WEBADDRESS As String = REGEX_PROTOCOL + "(" + REGEX_LOCALHOST + "|" + REGEX_IPV4 + "|" + REGEX_DOMAINNAME + ")"

    ''' <summary>
    ''' Represents a regular expression to match an implicit address
    ''' </summary>
    Private Const REGEX_IMPLICIT_WEBADDRESS As String = REGEX_PROTOCOL_QUALIFIER + REGEX_DOMAINNAME

    ''' <summary>
    ''' Represents a regular expression to match email addresses.
    ''' </summary>
    Private Const REGEX_EMAIL As String = "\b" + REGEX_MAIL_PROTOCOL + "?" + REGEX_MAIL_LOCALUSER + "@(" + REGEX_LOCALHOST + "|" + REGEX_IPV4 + "|" + REGEX_DOMAINNAME + ")\b"

    ''' <summary>
    ''' Represents a regular expression to match webpaths and search parameters.
    ''' </summary>
    Private Const REGEX_WEBPATH As String = "\b(" + REGEX_EXPLICIT_WEBADDRESS + "|" + REGEX_IMPLICIT_WEBADDRESS + ")" + REGEX_PORT + "?" + REGEX_WEBSITE_PARAMETERS + "?\b"

#End Region

    <Runtime.CompilerServices.Extension()> _
    Public Function ToHtmlWithLinks(ByVal this As String) As String

        'Resolve mail addresses first otherwise they will be treated as web addresses.
        this = Regex.Replace(this, REGEX_EMAIL, AddressOf ResolveEmailMatch, RegexOptions.IgnoreCase)

        'Resolve web addresses (including searches).
        Return Regex.Replace(this, REGEX_WEBPATH, AddressOf ResolveWebsiteMatch, RegexOptions.IgnoreCase)

    End Function

    ''' <summary>
    ''' Drops a leading "mailto:" (7 characters) from the href so it is not doubled. The visible
    ''' text keeps the match as found.
    ''' </summary>
    Private Function ResolveEmailMatch(ByVal match As Match) As String

        Dim link As String = match.Value
        If (link.StartsWith("mailto:", StringComparison.OrdinalIgnoreCase)) Then link = link.Substring(7)

        Return String.Format("<a href='mailto:{0}'>{1}</a>", link, match.Value)

    End Function

    Private Function ResolveWebsiteMatch(ByVal match As Match) As String

        Dim link As String

        If (match.Value.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse match.Value.StartsWith("https://", StringComparison.OrdinalIgnoreCase) OrElse match.Value.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase)) Then
            link = match.Value
        ElseIf (match.Value.StartsWith("ftp.", StringComparison.OrdinalIgnoreCase)) Then
            link = String.Format("ftp://{0}", match.Value)
        Else
            link = String.Format("http://{0}", match.Value)
        End If

        Return String.Format("<a href='{0}' target='_blank'>{1}</a>", link, match.Value)

    End Function

    ''' <summary>"Yes" for True, blank for False, as list columns show flags.</summary>
    <Runtime.CompilerServices.Extension()> _
    Public Function ToStringYesBlank(ByVal this As Boolean) As String
        Return If(this, "Yes", "")
    End Function

End Module
