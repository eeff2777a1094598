Imports System.Configuration.Install
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Xml
Imports System.IO

''' <summary>
''' Custom install action picked up through RunInstaller(True). It copies each bundled database into
''' the common application data folder, registers it in CimeraDB.config and copies shared data
''' files.
''' </summary>
<System.ComponentModel.RunInstaller(True)> Public Class Installer
    Inherits System.Configuration.Install.Installer

#Region " Component Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Installer overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    Public Overrides Sub Install(ByVal savedState As System.Collections.IDictionary)
        Try

            MyBase.Install(savedState)

            ' Trailing backslashes are trimmed so that appending "\databases" gives exactly
            ' one separator.
            Dim lstrSourceDir As String = Me.Context.Parameters("SourceDir").TrimEnd(New Char() {"\"c})

            Dim lstrCommonDir As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\ZalvaRen\Cimera"
            Dim lstrClientDir As String = lstrCommonDir & "\Client"
            Dim lstrServerDir As String = lstrCommonDir & "\Server"

            ' Only FULL, in any letter case, installs databases. Any other value skips straight to
            ' the common data copy. A missing InstallType throws here and fails the install
            ' through the catch below.
            Select Case Me.Context.Parameters("InstallType").ToUpper
                Case "FULL"
                    Dim lstrSourceDataDir As String = lstrSourceDir & "\databases"
                    If Directory.Exists(lstrSourceDataDir) = True Then
                        'for each directory we find, treat it as a database to install
                        For Each lstrSourceDbDir As String In Directory.GetDirectories(lstrSourceDataDir)
                            'fetch the mdb file in that directory
                            Dim lstrDbFiles() As String = Directory.GetFiles(lstrSourceDbDir, "*.mdb")
                            'if we didn't find any mdb files, move on
                            If lstrDbFiles.Length <= 0 Then Continue For
                            'set a variable to reference the name of the custom
                            Dim lstrCustom As String = lstrSourceDbDir.Substring(lstrSourceDataDir.Length + 1)
                            'get the name of that database from the name of the mdb file (or from the directory, they should both match)
                            Dim lstrDatabaseFilename As String = lstrDbFiles(0).Substring(lstrSourceDbDir.Length + 1)
                            'this will be the destination directory for that database under the common data folder
                            Dim lstrInstallDbDir As String = lstrServerDir & "\" & lstrCustom
                            'copy the files in that directory under the common app data
                            CopyDirectory(lstrSourceDbDir, lstrInstallDbDir, True)
                            'copy the plugins folder contents into the new common application data plugins folder, 
                            '- this will create all the new directories and files in the common app data folder
                            Dim lstrSourcePluginsDir As String = lstrInstallDbDir & "\PlugIns"
                            ' The plug-ins source is the copy just made under Server, so this must
                            ' run after that CopyDirectory call. The Client target is merged into,
                            ' not cleared first.
                            Dim lstrTargetPluginsDir As String = lstrClientDir & "\" & lstrCustom & "\PlugIns"
                            If Directory.Exists(lstrSourcePluginsDir) = True Then
                                ' Example: the Sales database gets Server\Sales\PlugIns copied
                                ' into Client\Sales\PlugIns.
                                CopyDirectory(lstrSourcePluginsDir, lstrTargetPluginsDir, False)
                            End If

                            '////////////////////////////////////////////////////////////////////////////////////
                            '// create an entry for this database in the CimeraDB.config file
                            '// copy the existing one and add to it
                            '////////////////////////////////////////////////////////////////////////////////////
                            'now, update the existing config file if it exists and append an entry for the
                            'new database.
                            Dim lstrConfigFullname As String = lstrServerDir & "\CimeraDB.config"
                            ' The config is loaded and saved once per database, so each pass adds
                            ' to what the previous pass wrote.
                            Dim ldomOutput As New XmlDocument()
                            ' With no resolver, loading never fetches external DTDs or entities.
                            ldomOutput.XmlResolver = Nothing
                            Dim lxelOutput As XmlNode
                            If File.Exists(lstrConfigFullname) = True Then
                                ldomOutput.Load(lstrConfigFullname)
                                ' The root element must be named Databases. Any other root leaves
                                ' lxelOutput as Nothing and the loop below throws.
                                lxelOutput = ldomOutput.SelectSingleNode("Databases")
                            Else
                                'create a databases file
                                lxelOutput = ldomOutput.CreateElement("Databases")
                                ldomOutput.AppendChild(lxelOutput)
                            End If
                            'remove the database entry if it exists
                            For Each lxelDatabase As XmlNode In lxelOutput.ChildNodes
                                ' IDs are matched case-insensitively against the folder name. A
                                ' child node with no ID attribute throws here.
                                If lxelDatabase.Attributes("ID").Value.ToUpper = lstrCustom.ToUpper Then
                                    'the database entry already exists
                                    'remove it
                                    lxelOutput.RemoveChild(lxelDatabase)
                                    ' Leaving right after RemoveChild avoids enumerating
                                    ' ChildNodes after it has changed. Only the first matching
                                    ' entry is removed.
                                    Exit For
                                End If
                            Next
                            'now, create a database entry for the database
                            Dim lxelDb As XmlNode = ldomOutput.CreateElement("Database")
                            Dim lxaAttribute As XmlAttribute = ldomOutput.CreateAttribute("ID")
                            lxaAttribute.Value = lstrCustom
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("DBType")
                            lxaAttribute.Value = "JET"
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("ConnectionType")
                            lxaAttribute.Value = "OLEDB"
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("Unicode")
                            lxaAttribute.Value = "True"
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("ConnectionString")
                            ' Example: a folder Sales holding Sales.mdb gives
                            ' "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=<common app
                            ' data>\ZalvaRen\Cimera\Server\Sales\Sales.mdb".
                            lxaAttribute.Value = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source="
                            lxaAttribute.Value &= lstrInstallDbDir & "\" & lstrDatabaseFilename
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("Owner")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("PluginsMasterDir")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("UpdateUserid")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("UpdatePassword")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("QueryUserid")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("QueryPassword")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("ItemLibrary")
                            lxaAttribute.Value = lstrInstallDbDir & "\Item Library"
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("SchedulerUserID")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("Enabled")
                            lxaAttribute.Value = "True"
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("Indexed")
                            lxaAttribute.Value = "True"
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("IndexDir")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            lxaAttribute = ldomOutput.CreateAttribute("Description")
                            lxaAttribute.Value = ""
                            lxelDb.Attributes.Append(lxaAttribute)
                            ' The new entry goes last, after any entries kept from the existing
                            ' file.
                            lxelOutput.AppendChild(lxelDb)
                            'Now, save the file
                            ldomOutput.Save(lstrConfigFullname)

                            ' One modal box per database. The install waits until each box is
                            ' dismissed.
                            MessageBox.Show("Installed database: " & lstrCustom, "Cimera Database Installation", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Next
                    End If

            End Select

            'common application data files
            Dim lstrSourceCommonAppDataDir As String = lstrSourceDir & "\CommonApplicationData"
            ' This runs for every install type and merges into the common folder without clearing
            ' it.
            If Directory.Exists(lstrSourceCommonAppDataDir) = True Then
                CopyDirectory(lstrSourceCommonAppDataDir, lstrCommonDir, False)
            End If

        Catch lexError As Exception
            ' Rethrowing makes the install fail. The full original exception text is kept inside
            ' the new message.
            Throw New Exception("Failed to set up Cimera databases. Exception text follows:" & vbCrLf & "(This probably won't make any sense to you but it will help us to diagnose your problem)" & vbCrLf & lexError.ToString)
        End Try
    End Sub

    Public Overrides Sub Uninstall(ByVal savedState As System.Collections.IDictionary)
        Try
            ' Any failure here is only shown, so uninstall still completes.
            MyBase.Uninstall(savedState)

            Dim lstrClientName As String = "Cimera "

        Catch lexError As Exception
            MessageBox.Show("Failed to remove the application settings and/or user settings." & vbCrLf & "This will not cause you a problem but I just wanted to let you know." & vbCrLf & "Exception: " & lexError.ToString, "Cimera Uninstall", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Recursive copy that overwrites existing files. When rblnDeleteTargetFirst is True, an
    ''' existing target is removed first so stale files do not survive. Names come from stripping
    ''' the source path plus one separator, e.g. "...\databases\Sales\PlugIns" minus
    ''' "...\databases\Sales\" gives "PlugIns". This relies on rstrSourcePath having no trailing
    ''' backslash.
    ''' </summary>
    Private Sub CopyDirectory(ByVal rstrSourcePath As String, ByVal rstrTargetPath As String, ByVal rblnDeleteTargetFirst As Boolean)
        If Directory.Exists(rstrTargetPath) = True Then
            ' Deletion happens only at the level where the target already exists. Subfolders
            ' recreated after that are empty anyway.
            If rblnDeleteTargetFirst = True Then
                DeleteDirectory(rstrTargetPath)
            End If
        End If
        If Directory.Exists(rstrTargetPath) = False Then
            Directory.CreateDirectory(rstrTargetPath)
        End If

        For Each lstrSourceSubDir As String In Directory.GetDirectories(rstrSourcePath)
            Dim lstrSubDirName As String = lstrSourceSubDir.Substring(rstrSourcePath.Length + 1)
            CopyDirectory(lstrSourceSubDir, rstrTargetPath & "\" & lstrSubDirName, rblnDeleteTargetFirst)
        Next

        For Each lstrSourceFile As String In Directory.GetFiles(rstrSourcePath)
            Dim lstrFilename As String = lstrSourceFile.Substring(rstrSourcePath.Length + 1)
            File.Copy(lstrSourceFile, rstrTargetPath & "\" & lstrFilename, True)
        Next

    End Sub

    ''' <summary>
    ''' Children are removed first because Directory.Delete without the recursive flag needs an
    ''' empty folder.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal rstrTargetPath As String)
        For Each lstrTargetDir As String In Directory.GetDirectories(rstrTargetPath)
            DeleteDirectory(lstrTargetDir)
        Next
        For Each lstrTargetFile As String In Directory.GetFiles(rstrTargetPath)
            ' Clearing attributes lets read-only files be deleted, since File.Delete refuses them.
            File.SetAttributes(lstrTargetFile, FileAttributes.Normal)
            File.Delete(lstrTargetFile)
        Next
        Directory.Delete(rstrTargetPath)
    End Sub


End Class
