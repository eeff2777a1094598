' Shows a splash form on a background thread started by the constructor; Close asks the form to
' close, then waits for that thread to finish.
Imports System.Threading
Imports ZalvaRen.Weltavel.Controls
Public Class Splasher

    Private mzThread As Thread
    Private mzForm_Splash As Form_Splash

    Public Sub New(ByRef rzForm_Splash As Form_Splash)

        mzForm_Splash = rzForm_Splash

        ' show the splashscreen
        mzThread = New Thread(AddressOf Show)
        mzThread.Start()

    End Sub

    Public Sub Show()

        mzForm_Splash.Splash()

    End Sub

    Public Sub Close()

        mzForm_Splash.CloseSplash()
        mzThread.Join()

    End Sub
End Class
