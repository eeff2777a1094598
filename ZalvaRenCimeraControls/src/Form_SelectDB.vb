'-------------------------------------------------------------------------------------------'
' Class Name:	forms.Form_SelectDB
' 
' Type:		Code-behind class
'
' Parent:	CimeraForm
'
' Purpose:	This class will display a logon-like form but just for selecting an individual
'			database to connect to.
'
'-------------------------------------------------------------------------------------------'

Public Class Form_SelectDB
    Inherits CimeraForm

#Region " Windows Form Designer generated code "

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

    Private mzSelectedDB As Common.CimeraDb

    Public Shared Function DisplayModal(ByVal rzDBList As Common.CimeraDbCollection, ByRef rzSelectedDB As Common.CimeraDb) As DialogResult

        '---------------------------------------------------------------
        ' Purpose:	This function will display the form and then return 
        '			the selected db and the dialog result.	
        '---------------------------------------------------------------

        Using zForm As New Form_SelectDB

            zForm.Initialise(rzDBList)
            Dim DR As DialogResult = zForm.ShowDialog()
            If DR = DialogResult.OK Then
                ' The caller's variable is only assigned on OK, so after Cancel it keeps whatever
                ' value it had before the call.
                rzSelectedDB = zForm.SelectedDB
            End If
            Return DR

        End Using

    End Function

    ''' <summary>
    ''' An empty collection leaves nothing selected, so Logon then fails inside its Try, the error
    ''' is shown and the dialog stays open.
    ''' </summary>
    Public Sub Initialise(ByVal rzDBList As Common.CimeraDbCollection)

        '----------------------------------------------------------------------
        ' Purpose:	This routine initialises the readonly DB combo to show the
        '			databases contained in the passed collection.
        '			It will then try to find the last db used (gzSettings DBID
        '			entry) and, if not, will select the first.

        ' Tables:	gzSettings

        ' Params:	rzDBList -	a collection of db objects that we are going
        '						to allow the user select from.
        '----------------------------------------------------------------------

        cboDBs.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending
        Dim zDefault As Infragistics.Win.ValueListItem = Nothing
        For Each zDB As Common.CimeraDb In rzDBList

            '	Add to the combo.
            '	Note: Add the whole db as the data value which makes it easier to get.

            Dim zItem As New Infragistics.Win.ValueListItem
            zItem.DataValue = zDB
            zItem.DisplayText = zDB.DBID
            cboDBs.Items.Add(zItem)

            '	If the db id matches the value we stored in gzSettings as the
            '	last logged on database, then record it as the default to select. 
            If zDB.DBID = CimeraGlobal.gzSettings.GetString("DBID", "") Then
                ' If several databases share the stored DBID, the last one matched becomes the
                ' default.
                zDefault = zItem
            End If

        Next

        '	If we haven't found a database to default to selected, then
        '	just select the first one in the list (if there is one).
        If zDefault Is Nothing Then
            If cboDBs.Items.Count > 0 Then
                ' Because SortStyle is Ascending, this is the first item in sorted order, not the
                ' first item in the collection.
                cboDBs.SelectedItem = cboDBs.Items(0)
            End If
        Else
            cboDBs.SelectedItem = zDefault
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try

            ' cmdCancel's DialogResult is Cancel, so DisplayModal returns Cancel and leaves the
            ' selection unassigned.
            Me.Close()

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Private Sub cmdLogon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogon.Click

        Try

            '	Store the selected db and also store
            '	the id of the selected db in gzSettings so that
            '	that it is the default next time we log on.

            mzSelectedDB = CType(cboDBs.SelectedItem.DataValue, Common.CimeraDb)
            ' This is saved before the dialog closes, so the next logon preselects this database.
            CimeraGlobal.gzSettings.SetString("DBID", mzSelectedDB.DBID)

            '	Get out.

            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(ex))
        End Try

    End Sub

    Public ReadOnly Property SelectedDB() As Common.CimeraDb
        Get
            ' Stays Nothing until Logon succeeds.
            Return mzSelectedDB
        End Get
    End Property

End Class
