''' <summary>
''' Collects log lines in a StringBuilder and copies them to a TextBox only on Flush or Clear. Each
''' WriteLine triggers a Flush automatically after enough unflushed lines pile up, so callers must
''' Flush at the end to show the rest.
''' </summary>
Public Class TextBoxMessageLog

    Public Enum LogLevel
        Debug = 0
        Info = 1
        Warning = 4
        [Error] = 8
    End Enum

    Public Property Logging As LogLevel = LogLevel.Info

    Private mTextBox As TextBox
    Private mLogMessages As Text.StringBuilder
    Private mAutoFlushLineCount As Integer
    Private mLinesSinceFlush As Integer

    Public Sub New(rzTextbox As TextBox, rintAutoFlushLineCount As Integer)
        mTextBox = rzTextbox
        mAutoFlushLineCount = rintAutoFlushLineCount
        Clear()
    End Sub

    Public Sub Clear()
        mTextBox.Text = ""
        mLogMessages = New Text.StringBuilder
        mLinesSinceFlush = 0
    End Sub

    Public Sub WriteLine(rMsg As String, rLogLevel As LogLevel)
        ' A line is kept when its level is at or above Logging; with Logging at Warning, Info
        ' lines are dropped.
        If rLogLevel >= Logging Then
            mLogMessages.Append(rMsg & vbCrLf)
            mLinesSinceFlush += 1
            ' With a count of 10, the 11th unflushed line triggers the Flush.
            If mLinesSinceFlush > mAutoFlushLineCount Then Flush()
        End If
    End Sub

    ''' <summary>
    ''' A return code is compared to the numeric LogLevel values, so code 4 counts as Warning and 8
    ''' as Error.
    ''' </summary>
    Public Sub WriteLine(rMsg As String, rRc As Integer)
        If rRc >= Logging Then
            mLogMessages.Append(rMsg & vbCrLf)
            mLinesSinceFlush += 1
            If mLinesSinceFlush > mAutoFlushLineCount Then Flush()
        End If
    End Sub

    ''' <summary>
    ''' Written whatever Logging is set to.
    ''' </summary>
    Public Sub WriteLine(rMsg As String)
        mLogMessages.Append(rMsg & vbCrLf)
        mLinesSinceFlush += 1
        If mLinesSinceFlush > mAutoFlushLineCount Then Flush()
    End Sub

    Public Sub Flush()
        ' The whole buffer is rewritten each time and the view is scrolled to the end.
        mTextBox.Text = mLogMessages.ToString
        mTextBox.SelectionStart = mTextBox.Text.Length
        mTextBox.ScrollToCaret()
        mTextBox.Refresh()
        mLinesSinceFlush = 0
    End Sub

End Class
