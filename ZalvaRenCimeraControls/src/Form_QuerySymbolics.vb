Imports ZalvaRen.Cimera.Common

Public Class Form_QuerySymbolics

    Private mblnOkToClose As Boolean = False

    ''' <summary>
    ''' The caller's collection is replaced only on OK. On Cancel it keeps its original reference.
    ''' </summary>
    Public Shared Function DisplayModal(ByRef rzSymbolics As Common.QuerySymbolicCollection) As DialogResult

        Using rzdlg As New Form_QuerySymbolics
            rzdlg.Initialize(rzSymbolics)

            DisplayModal = rzdlg.ShowDialog()

            If DisplayModal = Windows.Forms.DialogResult.OK Then
                rzSymbolics = rzdlg.lvwSymbolics.Symbolics
            End If

        End Using

    End Function

    Private Overloads Sub Initialize()

        ' Initialise the shared dialog 
        LoadLocationAndSize()

        ' The list view is created here, not by the designer, so Initialize must run before
        ' lvwSymbolics is used.
        lvwSymbolics = New QuerySymbolicListView
        lvwSymbolics.ContextMenuStrip = New QuerySymbolicContextMenu(lvwSymbolics)

        lvwSymbolics.MultiSelect = True

        SymbolicListControl.Initialise(lvwSymbolics, False)

    End Sub

    Private Overloads Sub Initialize(ByVal rzSymbolics As Common.QuerySymbolicCollection)

        Initialize()
        lvwSymbolics.Load(rzSymbolics)

    End Sub

    Private Sub Form_QuerySymbolics_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Try

            ' Look to see if we are allowed to close.
            If mblnOkToClose = True Then Exit Sub

            ' See if we have changed anything
            If lvwSymbolics.IsSymbolicsChanged = False Then
                ' With no changes, closing counts as Cancel and the caller's collection is left as
                ' it was.
                DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            End If

            ' We have an edit in progress - get them to confirm if they want to keep the change
            Select Case MsgBox("Symbolics have been changed, do you want to keep the changes?", MsgBoxStyle.YesNoCancel, "Query Symbolics")

                ' OK makes DisplayModal copy the edited symbolics back to the caller.
                Case MsgBoxResult.Yes
                    DialogResult = Windows.Forms.DialogResult.OK

                Case MsgBoxResult.No
                    DialogResult = Windows.Forms.DialogResult.Cancel

                Case MsgBoxResult.Cancel
                    ' Cancel on the prompt keeps the dialog open with the edits intact.
                    e.Cancel = True

            End Select

        Catch Ex As Exception

            ' Display Error
            Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))

        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Try

            ' Escape also comes here through CancelButton, so it discards edits without a prompt.
            mblnOkToClose = True
            DialogResult = Windows.Forms.DialogResult.Cancel

        Catch Ex As Exception

            ' Display Error
            Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))

        End Try

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click

        Try

            ' The flag lets FormClosing pass without asking, since Apply already keeps the
            ' changes. It is set first: Mono raises the closing events as the result is set.
            mblnOkToClose = True
            DialogResult = Windows.Forms.DialogResult.OK

        Catch Ex As Exception

            ' Display Error
            Form_ErrorDisplay.Display(CimeraError.CIM001(Ex))

        End Try

    End Sub

End Class
