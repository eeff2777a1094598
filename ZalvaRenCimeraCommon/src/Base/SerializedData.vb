Imports System.Globalization
Imports System.Text

''' <summary>
''' A list of strings packed into one string and back. Each value is written as its length, a
''' colon and its characters, so any character may appear in a value: "ab","" gives "2:ab0:".
''' </summary>
<Serializable()>
Public Class SerializedData

    Private mstrValues() As String

    Public Sub New(ByVal ParamArray rstrValues() As String)
        mstrValues = If(rstrValues, New String() {})
    End Sub

    ''' <summary>
    ''' Parses the text that ToString wrote.
    ''' </summary>
    Public Sub New(ByVal rstrSerialized As String)
        Dim lzValues As New List(Of String)
        Dim lintPos As Integer = 0
        Dim lstrText As String = If(rstrSerialized, "")
        While lintPos < lstrText.Length
            Dim lintColon As Integer = lstrText.IndexOf(":"c, lintPos)
            If lintColon < 0 Then Throw New FormatException("Missing ':' in serialized data at position " & lintPos)
            Dim lintLength As Integer = Integer.Parse(lstrText.Substring(lintPos, lintColon - lintPos), NumberStyles.None, CultureInfo.InvariantCulture)
            If lintColon + 1 + lintLength > lstrText.Length Then Throw New FormatException("Serialized data value runs past the end")
            lzValues.Add(lstrText.Substring(lintColon + 1, lintLength))
            lintPos = lintColon + 1 + lintLength
        End While
        mstrValues = lzValues.ToArray
    End Sub

    Public ReadOnly Property Values() As String()
        Get
            Return mstrValues
        End Get
    End Property

    Public Overrides Function ToString() As String
        Dim lzSB As New StringBuilder
        For Each lstrValue As String In mstrValues
            Dim lstr As String = If(lstrValue, "")
            lzSB.Append(lstr.Length.ToString(CultureInfo.InvariantCulture)).Append(":"c).Append(lstr)
        Next
        Return lzSB.ToString
    End Function

End Class
