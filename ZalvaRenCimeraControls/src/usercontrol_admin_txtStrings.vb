' Edits a list of strings in a text box, one entry per line, with an optional title and read-only
' mode; Initialise loads the list and GetStringList builds a new one from the box's current text.
Imports ZalvaRen.Cimera.Common

Public Class usercontrol_admin_txtStrings

#Region "--------------------------------------------------[ Member Variables ]--------------------------------------------------"

    Private mzStringList As ZalvaRen.Cimera.Common.Strings
    Private mblnReadOnly As Boolean

#End Region

#Region "--------------------------------------------------[ Initialisation ]--------------------------------------------------"

    Public Sub Initialise(ByVal rstrStringList As ZalvaRen.Cimera.Common.Strings, ByVal rstrItemDescription As String, ByVal rblnReadOnly As Boolean)

        mblnReadOnly = rblnReadOnly
        mzStringList = rstrStringList

        lblTitle.Text = rstrItemDescription
        ' An empty description collapses the title label to zero height.
        If lblTitle.Text = "" Then
            lblTitle.Height = 0
        End If

        txtStringList.ReadOnly = mblnReadOnly

        If rstrStringList Is Nothing Then
            '// Display Empty String List.
            txtStringList.Text = ""
        Else
            '// Display Supplied String List.
            txtStringList.Text = mzStringList.ToStringCRLF()
        End If

    End Sub

    Public Function GetStringList() As ZalvaRen.Cimera.Common.Strings

        Dim lstrText As String
        ' Each CRLF becomes a comma, so lines "a" and "b" give "a,b"; the result reflects edits,
        ' not the list passed to Initialise.
        lstrText = txtStringList.Text.Replace(vbCrLf, ",")

        Return New ZalvaRen.Cimera.Common.Strings(lstrText, True)

    End Function

#End Region

End Class
