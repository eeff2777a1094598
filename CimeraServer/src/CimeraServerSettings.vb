Imports System.Configuration
Imports System.IO

''' <summary>
''' Where the servers keep their files. ServerDir comes from the application setting
''' "CimeraServerDir" and defaults to the folder the installer fills
''' (common application data\ZalvaRen\Cimera\Server). A caller may set it before the servers start.
''' </summary>
Public NotInheritable Class CimeraServerSettings

    Private Shared mstrServerDir As String

    Private Sub New()
    End Sub

    Public Shared Property ServerDir() As String
        Get
            If String.IsNullOrEmpty(mstrServerDir) Then
                Dim lstrSetting As String = ConfigurationManager.AppSettings("CimeraServerDir")
                If String.IsNullOrEmpty(lstrSetting) Then
                    lstrSetting = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ZalvaRen", "Cimera", "Server")
                End If
                mstrServerDir = lstrSetting
            End If
            Return mstrServerDir
        End Get
        Set(ByVal value As String)
            mstrServerDir = value
        End Set
    End Property

    Public Shared ReadOnly Property ConfigFilePath() As String
        Get
            Return Path.Combine(ServerDir, "CimeraDB.config")
        End Get
    End Property

    ''' <summary>
    ''' The folder of the schema, seed and starter config files shipped beside this assembly.
    ''' </summary>
    Public Shared ReadOnly Property ShippedDatabaseDir() As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(CimeraServerSettings).Assembly.Location), "Database")
        End Get
    End Property

    ''' <summary>
    ''' A path from the config: relative paths are taken from ServerDir, and backslashes written
    ''' by the installer become the local separator.
    ''' </summary>
    Public Shared Function ResolvePath(ByVal rstrPath As String) As String
        If String.IsNullOrEmpty(rstrPath) Then Return rstrPath
        Dim lstrPath As String = rstrPath.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        If Path.IsPathRooted(lstrPath) Then Return lstrPath
        Return Path.Combine(ServerDir, lstrPath)
    End Function

End Class
