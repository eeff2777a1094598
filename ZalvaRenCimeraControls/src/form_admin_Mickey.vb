' An admin tool form that, for a few fixed user IDs, runs one-off maintenance actions against the
' Cimera session gzSession. Its main action queries every item whose type field equals "TYP:1" and
' creates a version named "16" from each, one after another. Each step is recorded in a LogFile
' instance that is written out when the run ends or when View Log is clicked. Other buttons send a
' fixed test email, open the metadata import form, dump the user's readable buckets and item types
' to a temp file, and show the connections audit.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports ZalvaRen.Cimera
Imports ZalvaRen.Utilities

Public Class Form_Admin_Mickey

#Region "Declarations"

    Private mblnInternalChangeNoEvents As Boolean = False
    ''' <summary>
    ''' Builds the log as one growing string stamped with its creation time; it is kept only in
    ''' memory until DisplayLogFile passes it to FileOperations.String_To_Tempfile.
    ''' </summary>
    Private Class LogFile
        Public mstrLogText As String = "Log Start at: " & Now & vbCrLf
        Public Sub Add(ByVal rstrText As String)
            mstrLogText = mstrLogText & rstrText & vbCrLf
        End Sub

        Public Sub DisplayLogFile()
            ' The display stamp is added to the kept text, so each later display repeats
            ' everything logged so far plus every earlier display stamp.
            mstrLogText = mstrLogText & "Log Display at: " & Now & vbCrLf
            FileOperations.String_To_Tempfile(mstrLogText, "Cimera\Mickey", "MickeyLog-", "txt", True)
        End Sub
    End Class

    Dim mzLog As New LogFile
#End Region

#Region "Constructors and Destructors"

#End Region

#Region "Form Functions"

    ''' <summary>
    ''' Opens the form only when the session user ID matches one of two fixed IDs, compared in upper
    ''' case; for anyone else no form is shown and Nothing is returned, so callers must check for
    ''' Nothing.
    ''' </summary>
    Public Shared Function Display() As Form_Admin_Mickey
        If gzSession.User.Userid.ToUpper = "ALEX" OrElse _
            gzSession.User.Userid.ToUpper = "SAM" Then
            Dim zForm As New Form_Admin_Mickey
            zForm.Show()
            Return zForm
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Default Behaviour"

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Close()
            Dispose()
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

#Region "Button Clicks"

    Private Sub cmdViewLog_Click(sender As Object, e As EventArgs) Handles cmdViewLog.Click
        mzLog.DisplayLogFile()
    End Sub

    Private Sub cmdGoCreateVersions(sender As Object, e As EventArgs) Handles cmdGoCreate.Click
        ' Answering No stops before the log is reset or any button is disabled.
        If MsgBox("Create Version 16 for every PR", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return

        Try
            Dim rzErr As New Common.ErrorInfo
            ' Close and Create stay disabled during the run because DoEvents below lets clicks
            ' through while the loop is still working.
            cmdClose.Enabled = False
            cmdGoCreate.Enabled = False
            Dim rzCIs As New Common.LiveObjects
            Dim rintRC As Integer = GetAllItemsOfItemType("TYP:1", rzCIs, rzErr)
            ' Starts a fresh log for each run, so earlier entries are dropped from what View Log
            ' shows.
            mzLog = New LogFile
            mzLog.Add("Items read: " & rzCIs.Count)

            ' Returning here still runs the Finally block, so the buttons come back and the log
            ' with just the item count is displayed.
            If rintRC > Common.RC_OK Then Return

            For lintCI As Integer = 1 To rzCIs.Count
                txtProgress.Text = "Processing " & lintCI & " of " & rzCIs.Count
                ' Lets the form repaint the progress text between items.
                Windows.Forms.Application.DoEvents()
                Dim rzCI As Common.CIObject = rzCIs.GetLiveObject(lintCI)
                mzLog.Add("Processing " & gzSession.Cache.ResolveObjectReferences(rzCI.ToString) & _
                          " (" & rzCI.ObjectID & ")")

                ' Nothing is passed for the new version, which CreateVersion fills through
                ' GetNewCIVersion; its return code is not checked, so one item's failure only gets
                ' logged or shown and the loop moves on.
                CreateVersion(rzCIs.GetLiveObject(lintCI).ObjectID,
                              gzSession.Cache.ResolveObjectReferences(rzCI.ToString),
                             Nothing, "16")
            Next
        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        Finally
            cmdClose.Enabled = True
            cmdGoCreate.Enabled = True
            txtProgress.Text = "Processing Complete"
            mzLog.DisplayLogFile()
        End Try

    End Sub

    Private Function GetAllItemsOfItemType(ByVal rstrItemTypeID As String,
                                           ByRef rzCIs As Common.LiveObjects,
                                           ByRef rzErr As Common.ErrorInfo) As Integer
        Dim rintRC As Integer

        ' Matches objects whose FLD:O$CITYPE field equals the given item type ID.
        Dim rzQCI As Common.QueryCondition = New ZalvaRen.Cimera.Common.QueryCondition("FLD:O$CITYPE",
            Common.QueryCondition.QueryOperator.Equals, rstrItemTypeID)
        Dim rzCIQuery As New Common.CIQuery(
            Common.CIObject.CIObjectType.NonVersionable,
            Common.ge_CIDetail.None,
            Common.ge_CIDetail.None,
            Common.ge_CIDetail.Summary,
            rzQCI, False, False, Nothing, False)
        rintRC = gzSession.Query(rzCIQuery, rzCIs, rzErr)
        ' An RC above RC_OK shows the error, but only one above RC_WARNING is returned to the
        ' caller.
        If rintRC > Common.RC_OK Then
            Form_ErrorDisplay.Display(rzErr)
            If rintRC > Common.RC_WARNING Then
                Return rintRC
            End If
        End If
    End Function

    Private Function CreateVersion(ByRef rzFromCIObjectID As String,
                                   ByVal rstrFromToString As String,
                                   ByRef rzNewCIVersion As Common.CIVersion,
                                   ByVal rstrNewVersionName As String) As Integer

        Dim rzError As New Common.ErrorInfo
        ' Builds a new version object from the source object ID; a warning is shown but does not
        ' stop the create.
        Dim rintRC As Integer = gzSession.GetNewCIVersion(rzFromCIObjectID, rzNewCIVersion, False, Nothing, rzError)
        If rintRC > Common.RC_OK Then
            Form_ErrorDisplay.Display(rzError)
            If rintRC > Common.RC_WARNING Then
                Return rintRC
            End If
        End If

        rzNewCIVersion.CIVersionName = rstrNewVersionName
        ' The version is handed to CreateCI as a CIObject, and the same variable later supplies
        ' the name and ObjectID logged on success.
        Dim rzCI As Common.CIObject = rzNewCIVersion
        rintRC = gzSession.CreateCI(rzCI, Nothing, rzError)
        If rintRC > Common.RC_OK Then
            ' A failed create counts as a duplicate when the second-to-last message is CIS045E;
            ' with three messages, index 1 is checked. The count test keeps the index from going
            ' below zero.
            If rzError.Errors.Count > 1 AndAlso rzError.Errors(rzError.Errors.Count - 2).MessageID = "CIS045E" Then
                mzLog.Add("    Duplicate Version " & rstrNewVersionName & " " & _
                          "(created from " & rstrFromToString & ")")
            Else
                mzLog.Add("    Error creating Version " & rstrNewVersionName & " " & _
                          "(created from " & rstrFromToString & ")")
                Form_ErrorDisplay.Display(rzError)
                If rintRC > Common.RC_WARNING Then
                    Return rintRC
                End If
            End If
        Else
            mzLog.Add("    Successful create of Version " & rzCI.ToString & " (" & rzCI.ObjectID & ")")

        End If
    End Function

#End Region

    Private Sub grpItem1_Enter(sender As Object, e As EventArgs) Handles grpItem1.Enter

    End Sub

    Private Sub cmdSendEmail_Click(sender As Object, e As EventArgs) Handles cmdSendEmail.Click
        Dim rzErr As New Common.ErrorInfo
        Dim rzEmail As New Common.CimeraMailMessage
        rzEmail.From = "sender@mail.example"
        rzEmail.To = "recipient@mail.example"
        rzEmail.Subject = "nice day"
        rzEmail.Cc = "copy.recipient@company.example"
        rzEmail.Bcc = "hidden.recipient@mail.example,hidden.recipient@mail.example"
        rzEmail.Body = "this is the email body text"
        ' Errors are shown only when the RC is above RC_OK; nothing confirms a successful send.
        Dim rintRC As Integer = gzSession.EmailCustomRequest(rzEmail, rzErr)
        If rintRC > Common.RC_OK Then
            Form_ErrorDisplay.Display(rzErr)
        End If
    End Sub

    Private Sub cmdImportMetadata_Click(sender As Object, e As EventArgs) Handles cmdImportMetadata.Click
        Form_admin_ImportMetadata.Display()
    End Sub

    Private Sub txtUserCredentials_Click(sender As Object, e As EventArgs) Handles txtUserCredentials.Click
        ' Joins the readable buckets and the readable item types, each written by ToStringCRLF,
        ' and sends the result to a temp file named with the UserCreds prefix.
        Dim tstrCIDetail = gzSession.ReadPermittedBucketsAndItemTypes.BucketsUserCanRead.ToStringCRLF
        tstrCIDetail &= gzSession.ReadPermittedBucketsAndItemTypes.ItemTypesUserCanRead.ToStringCRLF
        Utilities.FileOperations.String_To_Tempfile(tstrCIDetail, "", "UserCreds", "txt", True)
    End Sub

    Private Sub cmdAudit_Connections_Click(sender As Object, e As EventArgs) Handles cmdAudit_Connections.Click

        Form_Activities.DisplayConnections()

    End Sub
End Class
