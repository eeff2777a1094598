Imports System.Threading
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The console program that serves the Cimera servers over net.tcp with the settings of
''' CimeraServerHost.exe.config, until Ctrl+C.
''' </summary>
Public Module CimeraServerHost

    ''' <summary>
    ''' Starts the servers configured for this program and writes each error they report to standard
    ''' error, with its diagnostics. If the start code is above RC_WARNING, that code is returned at
    ''' once; otherwise the servers run until Ctrl+C sets the event, and then the host is stopped
    ''' and RC_OK is returned.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        Dim zStopped As New ManualResetEvent(False)
        AddHandler Console.CancelKeyPress, Sub(sender As Object, e As ConsoleCancelEventArgs)
                                               ' Cancelling keeps the process from ending, so the
                                               ' main thread still reaches zHost.Stop.
                                               e.Cancel = True
                                               zStopped.Set()
                                           End Sub
        Dim zHost As ServerHost = ServerHost.FromConfig(Console.Out)
        Dim zErr As New ErrorInfo
        Dim eRC As Integer = zHost.Start(zErr)
        For Each zError As CimeraError In zErr.Errors
            Console.Error.WriteLine(zError.ToString & Environment.NewLine & zError.Diagnostics)
        Next
        If eRC > RC_WARNING Then Return eRC
        Console.WriteLine("Cimera servers running; Ctrl+C stops them")
        zStopped.WaitOne()
        zHost.Stop()
        Console.WriteLine("Cimera servers stopped")
        Return RC_OK
    End Function

End Module
