' Holds parameter definitions, upper-casing the name before every add, lookup and existence test,
' so callers can use any letter case. Main fills it once and then reads and sets values through
' the name indexer.
Imports ZalvaRen.Cimera.Common
''' <summary>
''' Keyed collection of Parameter objects, keyed by each parameter's Name in upper case, so that
''' "-server:" on the command line finds "Server".
''' </summary>
Public Class Parameters
    Inherits KeyedCollectionBase

    Public Sub Add(ByVal rzParm As Parameter)
        Call MyBase.AddItem(rzParm, rzParm.Name.ToUpper)
    End Sub

    ''' <summary>
    ''' Keeps the first parameter added under a name and silently ignores later ones.
    ''' </summary>
    Public Sub AddIfNotPresent(ByVal rzParm As Parameter)
        If MyBase.Exists(rzParm.Name.ToUpper) Then Return

        MyBase.AddItem(rzParm, rzParm.Name.ToUpper)
    End Sub

    ''' <summary>
    ''' Removes any entry with the same name first, so the new object replaces it.
    ''' </summary>
    Public Sub AddOrUpdate(ByVal rzParm As Parameter)
        Dim strParmName As String = rzParm.Name.ToUpper
        If MyBase.Exists(strParmName) Then MyBase.Remove(strParmName)
        MyBase.AddItem(rzParm, strParmName)
    End Sub

    Public Shadows Function Exists(ByVal strParmName As String) As Boolean
        Return MyBase.Exists(strParmName.ToUpper)
    End Function

    Default Public ReadOnly Property Item(ByVal strParmName As String) As Parameter
        Get
            Return DirectCast(MyBase.GetItem(strParmName.ToUpper), Parameter)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As Parameter
        Get
            Return DirectCast(MyBase.GetItem(rintIndex), Parameter)
        End Get
    End Property
End Class
