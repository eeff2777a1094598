''' <summary>
''' The whole file is read and parsed in the constructor. Rows keeps comment and control rows
''' alongside data rows.
''' </summary>
Public Class Csv
  Public Rows As New List(Of CsvRow)
  Sub New(ByVal rstrFilePath As String)
    If Not System.IO.File.Exists(rstrFilePath) Then
      Throw New System.IO.FileNotFoundException("File not found", rstrFilePath)
    End If
    Dim zsInput As System.IO.FileStream = Nothing
    Dim zs As System.IO.StreamReader = Nothing
    Dim strContent As String
    Try
      ' FileShare.ReadWrite allows reading a file that another program still has open for writing.
      zsInput = System.IO.File.Open(rstrFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
      zs = New System.IO.StreamReader(zsInput)
      ' The added line break makes sure the last row is ended and stored even when the file has no
      ' trailing newline.
      strContent = zs.ReadToEnd & vbCrLf
      Parse(strContent)
    Finally
      If zs IsNot Nothing Then zs.Close()
      If zsInput IsNot Nothing Then zsInput.Close()
    End Try
  End Sub
  Private Sub Parse(ByVal rstrText As String)
    'Parses rstrtext into a set of rows of values
    'Values are separated by commas
    'Leading and trailing spaces in a value are ignored unless the value is contained in double-quotes
    'To quote double quotes in the input they ust be represented by two consecutive double quotes
    'Strategy: exhaustively examine each character in the input
    'We use a state machine that moves through the following states:
    '                          input
    '                          char
    'state              comma?  quote?  space?  dblqt?  crlf?  next state      supplementary actions
    '-----              ------  ------  ------  ------  -----  -----------     ----------------------
    'NotInValue         N       N       N       N       N      NotInValue      
    '                   Y       .       .       .       N      notinvalue      rzValue = "", add value
    '                   N       Y       .       .       N      notinvalue      start new String
    '                   N       N       Y       .       N      notinvalue      
    '                   N       N       N       N       Y      NotInValue      
    '                   N       N       N       Y       N      InQuotedValue   start new String
    '-----              ------  ------  ------  ------  -----  -----------     ----------------------
    'InValue            N       N       N       N       N      InValue         rzString += rSchar
    '                   Y       .       .       .       N      NotInValue      rzValue = rzString.trim; add value
    '                   N       Y       .       .       N      (error)       
    '                   N       N       Y       .       N      InValue         rzString += rSchar
    '                   N       N       N       N       Y      NotInValue      rzValue = rzString.trim; add value; add row
    '                   N       N       N       Y       N      (error)       
    '-----              ------  ------  ------  ------  -----  -----------     ----------------------
    'InQuotedValue      N       N       N       N       N      InQuotedValue   rzString += rSchar
    '                   Y       .       .       .       N      InQuotedValue   rzString += rSchar
    '                   N       Y       .       .       N      AfterQuotedValue rzValue = rzString
    '                   N       N       Y       .       N      InQuotedValue   rzString += rSchar
    '                   N       N       N       N       Y      (error)       
    '                   N       N       N       Y       N      InQuotedValue   rzString += rSchar
    '-----              ------  ------  ------  ------  -----  -----------     ----------------------
    'AfterQuotedValue   N       N       N       N       N      (error)       
    '                   Y       .       .       .       N      NotInValue      
    '                   N       Y       .       .       N      (error)       
    '                   N       N       Y       .       N      AfterQuotedValue 
    '                   N       N       N       N       Y      NotInValue      if array not empty add row
    '                   N       N       N       Y       N      (error)       
    '-----              ------  ------  ------  ------  -----  ------------    ----------------------

    Dim rSchar() As Char = (rstrText & " ").ToCharArray
    ' The extra space lets the lookahead for a doubled quote read rSchar(rintI + 1) without
    ' running off the end. The loop stops two characters short. For "a" plus CRLF plus space,
    ' upper bound 3, so only 'a' and CR are examined. The final CR ends the row.
    Dim rintLength As Integer = rSchar.GetUpperBound(0) - 1
    Dim rzValue As New CsvRow
    Dim rintState As ParseStatus = ParseStatus.NotInValue
    Dim rintI As Integer = 0
    Dim rc As Char
    Dim rzString As String = ""
    Dim rintLineNo As Integer = 1
    Dim rintLineStart As Integer = 0


    Do While rintI < rintLength
      rc = rSchar(rintI)
      Select Case rintState
        Case ParseStatus.NotInValue ' State = 0
          Select Case rc
            Case " "
              'leave state unchanged
            Case vbCrLf, vbCr, vbLf
              ' A line break here follows a trailing comma, so "a," gives ["a", ""]. Blank lines,
              ' and the LF of a CRLF, add no row because the count is 0.
              If rzValue.Count > 0 Then
                rzValue.Add("")
                Rows.Add(rzValue)
                rzValue = New CsvRow
              End If
            Case ","
              ' A comma with nothing before it gives an empty value, so ",b" gives ["", "b"].
              rzValue.Add("")
              'leave state at 0
            Case """"
              rzString = ""
              rintState = ParseStatus.InQuotedValue
            Case Else
              ' Leading spaces were skipped in NotInValue, so the value starts at its first
              ' non-space character.
              rzString = rc
              rintState = ParseStatus.InValue
          End Select
        Case ParseStatus.InValue ' State = 1
          Select Case rc
            Case ","
              rzValue.Add(rzString.Trim)
              rintState = ParseStatus.NotInValue
            Case vbCrLf, vbCr, vbLf
              rzValue.Add(rzString.Trim)
              Rows.Add(rzValue)
              rzValue = New CsvRow
              rintState = ParseStatus.NotInValue
            Case """"
              Throw New CsvParseException(rintLineNo, ExtractLine(rstrText, rintLineStart), "Quote found mid-value. Quotes must be represented by two consecutive quotes within quoted value")
            Case Else
              rzString &= rc
              'leave state unchanged
          End Select
        Case ParseStatus.InQuotedValue ' State = 2
          Select Case rc
            ' A bare LF inside quotes is stored as CRLF, so embedded line breaks always end up as
            ' CRLF.
            Case vbLf
              If Not rzString.EndsWith(vbCr) Then
                rzString &= vbCr
              End If
              rzString &= rc
            Case """"
              ' Two quotes in a row stand for one quote, and the second is skipped.
              If rSchar(rintI + 1) = """" Then
                rzString &= rc
                rintI += 1
              Else
                ' Quoted values are not trimmed, so their spaces are kept.
                rzValue.Add(rzString)
                rintState = ParseStatus.AfterQuotedValue
              End If
            Case Else
              rzString &= rc
          End Select
        Case ParseStatus.AfterQuotedValue ' State = 3
          Select Case rc
            Case " "
              'leave state unchanged
            Case ","
              rintState = ParseStatus.NotInValue
            Case vbCrLf, vbCr, vbLf
              If rzValue.Count > 0 Then
                Rows.Add(rzValue)
                rzValue = New CsvRow
              End If
              rintState = ParseStatus.NotInValue
            Case Else
              Throw New CsvParseException(rintLineNo, ExtractLine(rstrText, rintLineStart), "Characters found beyond the end of a quoted value")
          End Select
      End Select
      rintI += 1
      ' Line numbers advance only on LF, and rintLineStart then points at the next line's first
      ' character.
      If rc = vbLf Then
        rintLineNo += 1
        rintLineStart = rintI
      End If
    Loop
    If rintState = ParseStatus.InQuotedValue Then
      Throw New CsvParseException(rintLineNo, ExtractLine(rstrText, rintLineStart), "End of file found inside a quoted value. A quoted value must end with a closing quote")
    End If
  End Sub
  ''' <summary>
  ''' Returns the text from rintLineStart up to the next CR, for use in error messages.
  ''' </summary>
  Private Shared Function ExtractLine(ByRef rstrText As String, ByVal rintLineStart As Integer) As String
    Dim rintLineEnd As Integer
    rintLineEnd = rstrText.IndexOf(vbCr, rintLineStart)
    If rintLineEnd = 0 Then
      Return rstrText.Substring(rintLineStart)
    Else
      Return rstrText.Substring(rintLineStart, rintLineEnd - rintLineStart)
    End If
  End Function
  Private Enum ParseStatus
    NotInValue = 0
    InValue = 1
    InQuotedValue = 2
    AfterQuotedValue = 3
  End Enum
End Class
