' Disables each scheduled job selected in the context menu by passing its object ID to the common
' disable routine.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_DisableJob
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Disable")
    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		' Every selected item must be a ScheduledJob, because the loop variable casts each one.
		For Each lzJob As ScheduledJob In rzContextMenu.SelectedItems
			CimeraCommonFunctions.DisableJob(lzJob.ObjectID)
		Next

	End Sub

End Class
