' Runs each selected scheduled job immediately, one after another, and shows any error a run
' reports.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_RunAdhocJob
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Run adhoc")
    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

	End Sub

	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		For Each lzJob As CimeraObject In rzContextMenu.SelectedItems

			Dim lzErrorInfo As New ErrorInfo()

			' Each job gets its own ErrorInfo; a return code above RC_OK shows that job's error,
			' and the loop still continues with the next job.
			If gzSession.RunScheduledJob(lzJob.ObjectID, lzErrorInfo) > RC_OK Then
				Form_ErrorDisplay.Display(lzErrorInfo)
			End If

		Next

    End Sub

End Class
