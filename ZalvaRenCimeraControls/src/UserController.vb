' Turns CSV rows into users. Columns 0 to 7 hold the user ID, first name, surname, email, the
' admin, logon and read-only flags, and the password. Any later columns give role|group
' memberships. ProcessRow checks every value and returns 8 with a logged error at the first bad
' one. Then it logs the values at Debug level and calls gzSession.CreateUser unless ValidateOnly
' is set. The constructor accepts control data only in its first column.
Imports ZalvaRen.Cimera.Common.User
Imports ZalvaRen.Cimera.Common


Public Class UserController
    Inherits Controller

    Public Sub New(rzControlData As CsvRow, rMessageLog As TextBoxMessageLog, rblnValidate As Boolean, rIgnoreExisting As Boolean)

        MyBase.New(rMessageLog, rblnValidate, rIgnoreExisting)

        If rzControlData.Count > 1 Then
            'User task only check the record name in the second column
            For i As Integer = 1 To rzControlData.Count - 1 Step 1
                ' Any control column from index 1 on that is not blank after trimming throws
                ' ControlDataException.
                If rzControlData.Item(i).Trim <> "" Then
                    Throw New ControlDataException("Unexpected control data: " & rzControlData.Item(i))
                End If
            Next
        End If

    End Sub

    Public Overrides Function ProcessRow(rzValues As CsvRow) As Integer
        ' With fewer than 8 columns, reading the password at index 7 would fail, so a short row is
        ' rejected up front.
        If rzValues.Count < 8 Then
            MessageLog.WriteLine("> Invalid number of columns. Expected at least 8 but found " & rzValues.Count, TextBoxMessageLog.LogLevel.Error)
            Return 8
        End If

        Dim strUserid As String = rzValues(0)
        Dim strFirstname As String = rzValues(1)
        Dim strSurname As String = rzValues(2)
        Dim strEmail As String = rzValues(3)

        ' A blank flag keeps its default. CBool accepts "True", "False" or a number such as "1",
        ' and any other text ends up in the Catch.
        Dim blnAdministrator As Boolean = False : If rzValues(4) <> "" Then
            Try
                blnAdministrator = CBool(rzValues(4))
            Catch exc As Exception
                MessageLog.WriteLine("> Invalid value '" & rzValues(4) & "' in column 5 (Is User Administrator?).", TextBoxMessageLog.LogLevel.Error)
                Return 8
            End Try
        End If

        ' Logon defaults to True, unlike the other two flags.
        Dim blnCanLogon As Boolean = True : If rzValues(5) <> "" Then
            Try
                blnCanLogon = CBool(rzValues(5))
            Catch exc As Exception
                MessageLog.WriteLine("> Invalid value '" & rzValues(5) & "' in column 6 (Can User Logon?).", TextBoxMessageLog.LogLevel.Error)
                Return 8
            End Try
        End If

        Dim blnReadOnlyUser As Boolean = False : If rzValues(6) <> "" Then
            Try
                blnReadOnlyUser = CBool(rzValues(6))
            Catch exc As Exception
                MessageLog.WriteLine("> Invalid value '" & rzValues(6) & "' in column 7 (Read Only User?).", TextBoxMessageLog.LogLevel.Error)
                Return 8
            End Try
        End If

        Dim strPassword As String = rzValues(7)

        Dim zAccessLevel As eAccessLevel = eAccessLevel.FullAccess
        If blnReadOnlyUser Then zAccessLevel = eAccessLevel.ReadOnly
        ' NoAccess is set last, so it wins over read-only. A user who is read-only and cannot log
        ' on gets NoAccess.
        If Not blnCanLogon Then zAccessLevel = eAccessLevel.NoAccess

        Dim zUser As New User("", strUserid, strFirstname, strSurname, strEmail, "", "", "", "", "", "", "", "", blnAdministrator, True, zAccessLevel, 0)

        Dim zMemberPrivileges As New MemberPrivileges
        For i As Integer = 8 To rzValues.Count - 1 Step 1
            If rzValues(i).Trim <> "" Then
                ' The value must split into exactly two parts. "Admin" and "Admin|Team|X" are both
                ' rejected.
                Dim strValues() As String = Split(rzValues(i), "|")
                If strValues.Length <> 2 Then
                    MessageLog.WriteLine("> Invalid Group Membership in column " & i + 1 & " '" & rzValues(i) & "'. Format: role|group", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End If
                Dim strRoleObjectID As String = FindRoleId(strValues(0))
                ' An empty ID from the lookup means the role was not found.
                If strRoleObjectID = "" Then
                    MessageLog.WriteLine("> Invalid Role in column " & i + 1 & " '" & strValues(0) & "'. Expected Role name or object id", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End If
                Dim strGroupObjectId As String = FindGroupId(strValues(1))
                If strGroupObjectId = "" Then
                    MessageLog.WriteLine("> Invalid Group in column " & i + 1 & " '" & strValues(1) & "'. Expected Group name or object id", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End If

                ' The group ID comes first and the role second, the reverse of the column order.
                zMemberPrivileges.GroupMemberships.Add(strGroupObjectId, strRoleObjectID)
            End If
        Next

        If MessageLog.Logging = TextBoxMessageLog.LogLevel.Debug Then
            Dim zValues As New Strings
            zValues.Add("Userid=" & strUserid)
            zValues.Add("Firstname=" & strFirstname)
            zValues.Add("Surname=" & strSurname)
            zValues.Add("Email=" & strEmail)
            zValues.Add("Admin?=" & blnAdministrator)
            zValues.Add("Logon?=" & blnCanLogon)
            zValues.Add("ReadOnly?=" & blnReadOnlyUser)
            zValues.Add("Password=********")
            zValues.Add("Surname=" & strSurname)
            For Each mbr As GroupMembership In zMemberPrivileges.GroupMemberships
                For Each role As String In mbr.Roles
                    ' Names are looked up in the session cache by the IDs that were just resolved.
                    zValues.Add("Group Membership=" & gzSession.Cache.Groups(mbr.GroupObjectID).Name & "/" & gzSession.Cache.Roles(role).Name)
                Next
            Next
            MessageLog.WriteLine("Values: " & zValues.ToString(" "))
        End If

        Dim lngRC As Integer = 0
        If Not ValidateOnly Then
            Dim zEi As New ErrorInfo
            ' Debug logging happens before this call, so even rows that are only being validated
            ' get listed.
            lngRC = gzSession.CreateUser(zUser, zMemberPrivileges, strPassword, Nothing, zEi)

            If lngRC > 0 Then
                ' Only the first error's message ID is checked. A match returns 0 only when
                ' IgnoreExisting was requested.
                If IgnoreExisting AndAlso zEi.Errors(0).MessageID = "CIM212E" Then
                    'User with this userid already exists
                    MessageLog.WriteLine("> User with this userid already exists. Ignoring", TextBoxMessageLog.LogLevel.Warning)
                    Return 0
                End If

                ' The return code is used as the log level. A code of 4 is logged and still
                ' reaches the "Created" line; codes above 4 return here.
                MessageLog.WriteLine("> " & zEi.ToString, lngRC)
                If lngRC > 4 Then Return lngRC
            End If

            MessageLog.WriteLine("> Created User: " & zUser.Userid, TextBoxMessageLog.LogLevel.Info)
        End If

        Return lngRC
    End Function
End Class
