' Keeps the scheduler controls of the system information form in step with the status text and
' forces a garbage collection on request. Each status change recomputes the Start/Stop button's
' caption and enabled state and recolours the status box. The collect button frees memory before
' DisplayMemoryInUse refreshes the figure.
Option Strict On
Option Explicit On

Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.UI

Partial Public Class Form_SystemInfo
    Inherits CimeraForm

Private Sub txtSchedStatus_ValueChanged(sender As Object, e As EventArgs) Handles txtSchedStatus.ValueChanged
Try
' Matches against enum names, so the text must equal a name exactly. "Paused" gives "&Stop", while
' empty or unknown text disables the button.
Select Case txtSchedStatus.Text
	Case CimeraServiceStatus.Running.ToString,
		CimeraServiceStatus.RunningInactive.ToString,
		CimeraServiceStatus.Paused.ToString
		cmdStartStopScheduler.Text = "&Stop"
		cmdStartStopScheduler.Enabled = True
	Case CimeraServiceStatus.Stopped.ToString
		cmdStartStopScheduler.Text = "&Start"
		cmdStartStopScheduler.Enabled = True
	Case Else
		cmdStartStopScheduler.Enabled = False
End Select
' Any status other than Running, including Paused and RunningInactive, is shown as white on red.
If txtSchedStatus.Text <> CimeraServiceStatus.Running.ToString Then
	txtSchedStatus.Appearance.ForeColor = System.Drawing.Color.White
	txtSchedStatus.Appearance.BackColor = System.Drawing.Color.Red
Else
	txtSchedStatus.Appearance.ForeColor = System.Drawing.Color.Black
	txtSchedStatus.Appearance.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
End If
Catch ex As System.Exception
Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
End Try
End Sub

Private Sub cmdCollectGarbage_Click(sender As System.Object, e As System.EventArgs) Handles cmdCollectGarbage.Click
Try
' Collects, waits for finalizers, then collects again so that objects released by finalizers are
' reclaimed before memory is read.
GC.Collect()
GC.WaitForPendingFinalizers()
GC.Collect()

DisplayMemoryInUse()
Catch ex As System.Exception
Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
End Try
End Sub

End Class
