''' <summary>
''' Creates one group for each CSV data row. Column 1 is the group name, column 2 an optional
''' workflow flag, column 3 the description, column 4 a "|"-separated email list, and each column
''' from 5 onward a "role|group" membership. The constructor accepts no control data beyond the
''' directive cell. ProcessRow resolves every membership before anything is sent, so one bad cell
''' returns 8 and no group is created. Unless ValidateOnly is set, the group is then created through
''' gzSession; an existing-name error is downgraded to a warning when IgnoreExisting is set.
''' </summary>
Public Class GroupController
    Inherits Controller

    ''' <summary>
    ''' Column 0 of the control row is the directive itself, so only later cells are checked. A
    ''' blank or whitespace trailing cell passes, but any other text throws.
    ''' </summary>
    Public Sub New(ByVal rzControlData As CsvRow, ByVal rMessageLog As TextBoxMessageLog, ByVal rblnValidate As Boolean, ByVal rIgnoreExisting As Boolean)
        MyBase.New(rMessageLog, rblnValidate, rIgnoreExisting)

        If rzControlData.Count > 1 Then
            For counter As Integer = 1 To rzControlData.Count - 1
                If (rzControlData.Item(counter).Trim <> "") Then
                    Throw New ControlDataException("Unexpected control data: " & rzControlData.Item(counter))
                End If
            Next
        End If
    End Sub

    Public Overrides Function ProcessRow(ByVal rzValues As CsvRow) As Integer
        Dim zGroupName As String = rzValues.Item(0)
        Dim blnWorkflow As Boolean = False
        Dim zDescription As String = ""
        Dim zEmailList As New Common.Strings

        ' Missing trailing columns keep their defaults: False, "" and an empty email list.
        If rzValues.Count > 1 Then
            ' An empty cell leaves the flag False. Otherwise VB's String-to-Boolean conversion
            ' applies: "True" or "false" convert, and numeric text maps non-zero to True. Any
            ' other text is logged against column 2 and the row returns 8.
            If rzValues.Item(1) <> "" Then
                Try
                    blnWorkflow = CType(rzValues.Item(1), Boolean)
                Catch ex As Exception
                    MessageLog.WriteLine("> Invalid value '" & rzValues.Item(1) & "' in column 2 (Workflow?).", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End Try
            End If
        End If

        If rzValues.Count > 2 Then
            zDescription = rzValues.Item(2)
        End If

        If rzValues.Count > 3 Then
            zEmailList = New Common.Strings(rzValues.Item(3), "|", True)
        End If

        Dim zGroup As New Common.Group(
            "",
            zGroupName,
            zDescription,
            blnWorkflow,
            zEmailList,
            0)

        Dim zMemberPrivileges As New Common.MemberPrivileges

        ' The loop index is 0-based and the log reports index+1. A blank cell is skipped.
        ' "Admin|Finance" resolves both halves by name or object id. "Admin" or "a|b|c" fails the
        ' two-part check and returns 8.
        For colCounter As Integer = 4 To rzValues.Count - 1
            If rzValues.Item(colCounter).Trim <> "" Then
                Dim zParts As String() = Split(rzValues.Item(colCounter), "|")
                If zParts.Length <> 2 Then
                    MessageLog.WriteLine("> Invalid Group Membership in column " & (colCounter + 1) & " '" & rzValues.Item(colCounter) & "'. Format: role|group", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End If
                Dim zRoleId As String = FindRoleId(zParts(0))
                If zRoleId = "" Then
                    MessageLog.WriteLine("> Invalid Role in column " & (colCounter + 1) & " '" & zParts(0) & "'. Expected Role name or object id", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End If
                Dim zGroupID As String = FindGroupId(zParts(1))
                If zGroupID = "" Then
                    MessageLog.WriteLine("> Invalid Group in column " & (colCounter + 1) & " '" & zParts(1) & "'. Expected Group name or object id", TextBoxMessageLog.LogLevel.Error)
                    Return 8
                End If

                ' Memberships are keyed by group id. The log loop below reads each membership's
                ' Roles list, so several role ids can sit under one group.
                zMemberPrivileges.GroupMemberships.Add(zGroupID, zRoleId)
            End If
        Next

        ' The readable dump of parsed values, with group and role names looked up again in the
        ' cache, is written only when MessageLog.Logging is 0.
        If MessageLog.Logging = 0 Then
            Dim lstrValues As New Common.Strings
            lstrValues.Add("Name=" & zGroupName)
            lstrValues.Add("Workflow?=" & blnWorkflow)
            lstrValues.Add("Description=" & zDescription)
            lstrValues.Add("Email List=" & zEmailList.ToString(","))

            For Each lzGroupMembership As Common.GroupMembership In zMemberPrivileges.GroupMemberships
                For Each lzRoleObjectID As String In lzGroupMembership.Roles
                    lstrValues.Add("Group Membership=" & gzSession.Cache.Groups(lzGroupMembership.GroupObjectID).Name & "/" & gzSession.Cache.Roles(lzRoleObjectID).Name)
                Next
            Next

            MessageLog.WriteLine("Values: " & lstrValues.ToString(" "))
        End If

        Dim zErr As Common.ErrorInfo
        Dim rc As Integer = 0

        ' In validate-only mode the row is parsed and resolved but never sent, so rc stays 0.
        If Not ValidateOnly Then
            zErr = New Common.ErrorInfo

            rc = gzSession.CreateGroup(zGroup, zMemberPrivileges, Nothing, zErr)

            ' A positive rc is first checked against the duplicate-name message on the first error
            ' when IgnoreExisting is on. Otherwise the error is logged with rc as its level. An rc
            ' above 4 aborts the row. An rc of 1 to 4 still reaches the "Created Group" message
            ' and is returned to the caller.
            If rc > 0 Then
                If IgnoreExisting Then
                    If zErr.Errors(0).MessageID = "CIM212E" Then
                        MessageLog.WriteLine("> Group with this name already exists. Ignoring", TextBoxMessageLog.LogLevel.Warning)
                        Return 0
                    End If
                End If

                MessageLog.WriteLine("> " & zErr.ToString, rc)

                If rc > 4 Then Return rc
            End If

            MessageLog.WriteLine(String.Format("> Created Group: {0} ({1})", zGroup.Name, zGroup.ObjectID), TextBoxMessageLog.LogLevel.Info)
        End If

        Return rc
    End Function
End Class
