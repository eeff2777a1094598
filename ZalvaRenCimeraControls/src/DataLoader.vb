''' <summary>
''' Walks the parsed Csv rows in order and logs each one. Each data row goes to the Controller built
''' from the latest row starting with $$. Rows starting with // are skipped. A data row before any
''' $$ row, or an unrecognised $$ type, stops the pass with result 8. Loading and validating share
''' one private pass, and both treat an overall result above 4 as failure.
''' </summary>
Public Class DataLoader
  Private mCsv As Csv
  Sub New(ByVal rCsv As Csv)
    mCsv = rCsv
  End Sub

  Public Sub LoadData(ByVal rMessageLog As TextBoxMessageLog, ByVal rContinueAfterFailure As Boolean, ByVal rIgnoreExisting As Boolean)
    Dim rintResult As Integer

    rMessageLog.WriteLine("> LOADING")
    rintResult = LoadData(rMessageLog, rContinueAfterFailure, rIgnoreExisting, False)
    If rintResult > 4 Then
      rMessageLog.WriteLine("> LOAD FAILED")
    Else
      rMessageLog.WriteLine("> LOAD SUCCEEDED")
    End If
    rMessageLog.Flush()
  End Sub
  Public Sub ValidateData(ByVal rMessageLog As TextBoxMessageLog)
    Dim rintResult As Integer

    rMessageLog.WriteLine("> VALIDATING")
    ' Validation always continues after failures and never ignores existing entries.
    rintResult = LoadData(rMessageLog, True, False, True)
    If rintResult > 4 Then
      rMessageLog.WriteLine("> VALIDATION FAILED")
    Else
      rMessageLog.WriteLine("> VALIDATION SUCCEEDED")
    End If
    rMessageLog.Flush()
  End Sub
  Private Function LoadData(ByVal rMessageLog As TextBoxMessageLog, ByVal rContinueAfterFailure As Boolean, ByVal rIgnoreExisting As Boolean,
                            ByVal rblnValidate As Boolean) As Integer
    Dim rintResult As Integer
    Dim rzController As Controller = Nothing
    Dim rintOverallResult As Integer = 0

    For rintIndex As Integer = 0 To mCsv.Rows.Count - 1
      Dim rzRow As CsvRow
      rzRow = mCsv.Rows(rintIndex)
      ' Prints the 1-based row number padded to six digits (index 11 prints 000012), then the
      ' fields rejoined with commas.
      rMessageLog.WriteLine((rintIndex + 1).ToString.PadLeft(6, "0"c) + " " + String.Join(",", rzRow), TextBoxMessageLog.LogLevel.Info)

      If Not rzRow(0).StartsWith("//") Then 'ignore comment lines
        If rzRow(0).StartsWith("$$") Then
          'start a new Controller operation
          Try
            rzController = Controller.CreateController(rzRow, rMessageLog, rblnValidate, rIgnoreExisting)
          Catch ex As ControlDataException
            rMessageLog.WriteLine(String.Format("> Invalid Control Data specified{0}{1}", vbCrLf, ex.Message), TextBoxMessageLog.LogLevel.Error)
            Return 8
          End Try
        Else
          If rzController Is Nothing Then
            rMessageLog.WriteLine("> No Control Data has been defined", TextBoxMessageLog.LogLevel.Error)
            Return 8
          Else
            rintResult = rzController.ProcessRow(rzRow)
            'update overall result if necessary
            If rintResult > 4 Then
              ' Results above 8 end the pass at once, whatever rContinueAfterFailure says; results
              ' 5 to 8 end it only when continuing is off.
              If rintResult > 8 Then
                Return rintResult
              End If
              If Not rContinueAfterFailure Then
                Return rintResult
              End If
            End If
            ' Keeps the worst result so far; row results 0, 4, 8 with continue on give 8.
            If rintResult > rintOverallResult Then
              rintOverallResult = rintResult
            End If
          End If
        End If

        ' Lets the UI process pending messages between rows, so the log can repaint during long
        ' runs.
        Application.DoEvents()
      End If
    Next
    Return rintOverallResult
  End Function

End Class
