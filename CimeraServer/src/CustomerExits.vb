Imports System.Configuration
Imports ZalvaRen.Cimera.Common

''' <summary>
''' The customer's exit routines, called by the servers around each request batch. A customer
''' writes a class implementing ICustomerExits and names it (assembly-qualified) in the setting
''' "CimeraCustomerExits", or sets Exits. An exit returns a level: above 4 refuses the batch, and
''' the exit's ExitMessage is reported. The exits may run further requests through the request
''' processor in their args, as ExitClasses' helpers do.
''' </summary>
Public Interface ICustomerExits
    Function UpdateServerPreProcExit(ByVal rzArgs As UpdateServerPreProcExitArgs) As Integer
    Function UpdateServerPostProcExit(ByVal rzArgs As UpdateServerPostProcExitArgs) As Integer
    Function UpdateServerPostCommitExit(ByVal rzArgs As UpdateServerPostCommitExitArgs) As Integer
    Function QueryServerPreProcExit(ByVal rzArgs As QueryServerPreProcExitArgs) As Integer
End Interface

Public NotInheritable Class CustomerExits

    Private Shared miExits As ICustomerExits
    Private Shared mblnLoaded As Boolean

    Private Sub New()
    End Sub

    Public Shared Property Exits() As ICustomerExits
        Get
            If Not mblnLoaded Then
                Dim lstrType As String = ConfigurationManager.AppSettings("CimeraCustomerExits")
                If Not String.IsNullOrEmpty(lstrType) Then miExits = CType(Activator.CreateInstance(Type.GetType(lstrType, True)), ICustomerExits)
                mblnLoaded = True
            End If
            Return miExits
        End Get
        Set(ByVal value As ICustomerExits)
            miExits = value
            mblnLoaded = True
        End Set
    End Property

    Friend Shared Function UpdateServerPreProc(ByVal rzArgs As UpdateServerPreProcExitArgs, ByVal rzErr As ErrorInfo) As Integer
        If Exits Is Nothing Then Return RC_OK
        Return Report("UpdateServerPreProcExit", Exits.UpdateServerPreProcExit(rzArgs), rzArgs, rzErr)
    End Function

    Friend Shared Function UpdateServerPostProc(ByVal rzArgs As UpdateServerPostProcExitArgs, ByVal rzErr As ErrorInfo) As Integer
        If Exits Is Nothing Then Return RC_OK
        Return Report("UpdateServerPostProcExit", Exits.UpdateServerPostProcExit(rzArgs), rzArgs, rzErr)
    End Function

    Friend Shared Function UpdateServerPostCommit(ByVal rzArgs As UpdateServerPostCommitExitArgs, ByVal rzErr As ErrorInfo) As Integer
        If Exits Is Nothing Then Return RC_OK
        Return Report("UpdateServerPostCommitExit", Exits.UpdateServerPostCommitExit(rzArgs), rzArgs, rzErr)
    End Function

    Friend Shared Function QueryServerPreProc(ByVal rzArgs As QueryServerPreProcExitArgs, ByVal rzErr As ErrorInfo) As Integer
        If Exits Is Nothing Then Return RC_OK
        Return Report("QueryServerPreProcExit", Exits.QueryServerPreProcExit(rzArgs), rzArgs, rzErr)
    End Function

    Private Shared Function Report(ByVal rstrExit As String, ByVal rintLevel As Integer, ByVal rzArgs As ExitArgs, ByVal rzErr As ErrorInfo) As Integer
        If rintLevel > RC_WARNING Then rzErr.AddError(CimeraServerError.CIS075(rstrExit, rzArgs.ExitMessage))
        Return rintLevel
    End Function

End Class
