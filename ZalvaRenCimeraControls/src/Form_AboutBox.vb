Imports ZalvaRen.Cimera.Common

''' <summary>
''' Help > About: the program's name, version and copyright, and where this session is connected.
''' </summary>
Public Class Form_AboutBox

    ''' <summary>
    ''' The form is built, filled and shown modally inside Using, so it is disposed once the dialog
    ''' closes.
    ''' </summary>
    Public Shared Sub Display()
        Using frm As New Form_AboutBox
            frm.Initialise()
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub Initialise()
        Dim lzEntry As Reflection.Assembly = If(Reflection.Assembly.GetEntryAssembly(), GetType(Form_AboutBox).Assembly)
        Dim lzName As Reflection.AssemblyName = lzEntry.GetName()

        lblProduct.Text = Application.ProductName
        lblVersion.Text = "Version " & Application.ProductVersion & "  (client " & gcstrVersion & ", " & lzName.Name & " " & lzName.Version.ToString & ")"
        Dim lzCopyright As Reflection.AssemblyCopyrightAttribute = CType(Attribute.GetCustomAttribute(lzEntry, GetType(Reflection.AssemblyCopyrightAttribute)), Reflection.AssemblyCopyrightAttribute)
        lblCopyright.Text = If(lzCopyright Is Nothing, "", lzCopyright.Copyright)
        Me.Text = "About " & Application.ProductName

        ' The session part is shown only once connected and logged on.
        Dim lzSB As New Text.StringBuilder
        ' AndAlso keeps IsConnected from being read on a Nothing session. Before a connection
        ' exists, only the runtime line appears.
        If gzSession IsNot Nothing AndAlso gzSession.IsConnected Then
            lzSB.AppendLine(gzSession.ServerDisplayName)
            lzSB.AppendLine(gzSession.QueryServerDisplayName)
            lzSB.AppendLine(gzSession.IndexingServerDisplayName)
            lzSB.AppendLine(gzSession.ReportingServerDisplayName)
            If gzSession.IsLoggedIn Then
                lzSB.AppendLine("Database: " & gzSession.CimeraDb.DBID & " - " & gzSession.CimeraDb.Description)
                lzSB.AppendLine("User: " & gzSession.User.ToString & If(gzSession.IsElevatedAdminMode, " (ELEVATED)", ""))
            End If
        End If
        ' Added in every case, so the details box is never empty.
        lzSB.AppendLine("Runtime: " & Environment.Version.ToString & " on " & Environment.OSVersion.ToString)
        txtDetails.Text = lzSB.ToString
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Try
            Me.Close()
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

End Class
