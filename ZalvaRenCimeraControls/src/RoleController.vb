' Turns CSV rows into roles. The constructor rejects control data with anything beyond the first
' column. ProcessRow builds a Role from a row, logs it at Debug level, and calls
' gzSession.CreateRole unless ValidateOnly is set. It returns the resulting code, where 0 means
' success.
Imports ZalvaRen.Cimera.Common


Public Class RoleController
    Inherits Controller

    Public Sub New(rzControlData As CsvRow, rMessageLog As TextBoxMessageLog, rblnValidate As Boolean, rIgnoreExisting As Boolean)

        MyBase.New(rMessageLog, rblnValidate, rIgnoreExisting)

        ' Any control column from index 1 on that is not blank after trimming throws
        ' ControlDataException.
        If rzControlData.Count > 1 Then
            'Role task only check the record name in the second column
            For i As Integer = 1 To rzControlData.Count - 1 Step 1
                If rzControlData.Item(i).Trim <> "" Then
                    Throw New ControlDataException("Unexpected control data: " & rzControlData.Item(i))
                End If
            Next
        End If

    End Sub

    Public Overrides Function ProcessRow(rzValues As CsvRow) As Integer
        Dim strRoleName As String = rzValues(0)
        Dim strRoleDescription As String = ""
        ' Column 1 is skipped and the description comes from column 2. A row with only two columns
        ' gets an empty description.
        If rzValues.Count > 2 Then strRoleDescription = rzValues(2)

        Dim zRole As New Role("", strRoleName, strRoleDescription, 0)
        If MessageLog.Logging = TextBoxMessageLog.LogLevel.Debug Then
            Dim zValues As New Strings
            zValues.Add("Name=" & strRoleName)
            zValues.Add("Description=" & strRoleDescription)
            MessageLog.WriteLine("Values: " & zValues.ToString(" "))
        End If

        Dim lngRC As Integer = 0
        If Not ValidateOnly Then
            Dim zEi As New ErrorInfo
            lngRC = gzSession.CreateRole(zRole, Nothing, zEi)
            If lngRC > 0 Then
                ' Only the first error's message ID is checked. A match returns 0 only when
                ' IgnoreExisting was requested.
                If IgnoreExisting AndAlso zEi.Errors(0).MessageID = "CIM212E" Then
                    'Role with this name already exists
                    MessageLog.WriteLine("> Role with this name already exists. Ignoring", TextBoxMessageLog.LogLevel.Warning)
                    Return 0
                End If

                ' The return code is used as the log level. A code of 4 shows when Logging is Info
                ' or Debug and then falls through to the "Created" message; codes above 4 return
                ' at once.
                MessageLog.WriteLine("> " & zEi.ToString, lngRC)
                If lngRC > 4 Then Return lngRC
            End If
            MessageLog.WriteLine(String.Format("> Created Role: {0} ({1})", zRole.Name, zRole.ObjectID), TextBoxMessageLog.LogLevel.Info)
        End If

        Return lngRC
    End Function
End Class
