' Enables each scheduled job selected in the context menu by passing its object ID to the common
' enable routine.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_EnableJob
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Enable")
    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		' Every selected item must be a ScheduledJob, because the loop variable casts each one.
		For Each lzJob As ScheduledJob In rzContextMenu.SelectedItems
			CimeraCommonFunctions.EnableJob(lzJob.ObjectID)
		Next

	End Sub

End Class
