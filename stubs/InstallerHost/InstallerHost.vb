' Stands in for the Windows Installer / installutil host of an installer class custom action
' (installutil under Mono never calls an overridden Install). It does the host's part and no more:
' loads the installer assembly, creates its RunInstaller(True) classes, gives each an InstallContext
' built from the key=value arguments and calls Install, or Uninstall with /u.
' Usage: InstallerHost.exe [/u] <installer assembly> SourceDir=<folder> InstallType=FULL ...

Public Module InstallerHost

    Public Function Main(ByVal rstrArgs() As String) As Integer
        Dim lblnUninstall As Boolean = False
        Dim lstrAssembly As String = Nothing
        Dim lcolParameters As New StringDictionary
        For Each lstrArg As String In rstrArgs
            If lstrArg.ToLower = "/u" OrElse lstrArg.ToLower = "/uninstall" Then
                lblnUninstall = True
            ElseIf lstrArg.Contains("=") Then
                Dim lintAt As Integer = lstrArg.IndexOf("="c)
                lcolParameters(lstrArg.Substring(0, lintAt).TrimStart("/"c, "-"c)) = lstrArg.Substring(lintAt + 1)
            ElseIf lstrAssembly Is Nothing Then
                lstrAssembly = lstrArg
            End If
        Next
        If lstrAssembly Is Nothing Then
            Console.Error.WriteLine("Usage: InstallerHost.exe [/u] <installer assembly> SourceDir=<folder> InstallType=<type> ...")
            Return 2
        End If

        Dim lasmInstaller As Assembly = Assembly.LoadFrom(IO.Path.GetFullPath(lstrAssembly))
        Dim lintRun As Integer = 0
        For Each ltypInstaller As Type In lasmInstaller.GetExportedTypes()
            If Not GetType(Installer).IsAssignableFrom(ltypInstaller) OrElse ltypInstaller.IsAbstract Then Continue For
            Dim lattRun As ComponentModel.RunInstallerAttribute = Attribute.GetCustomAttribute(ltypInstaller, GetType(ComponentModel.RunInstallerAttribute))
            If lattRun Is Nothing OrElse lattRun.RunInstaller = False Then Continue For

            Dim loInstaller As Installer = Activator.CreateInstance(ltypInstaller)
            ' Mono's InstallContext(logFile, commandLine) keeps the /key prefix and lowercases the
            ' values, so the parameters are set as .NET's parsing leaves them.
            loInstaller.Context = New InstallContext()
            For Each lstrKey As String In lcolParameters.Keys
                loInstaller.Context.Parameters(lstrKey) = lcolParameters(lstrKey)
            Next
            Try
                If lblnUninstall Then
                    Console.WriteLine("Uninstalling " & ltypInstaller.FullName)
                    loInstaller.Uninstall(New Hashtable)
                Else
                    Console.WriteLine("Installing " & ltypInstaller.FullName)
                    loInstaller.Install(New Hashtable)
                End If
            Catch lexError As Exception
                Console.Error.WriteLine(lexError.Message)
                Return 1
            End Try
            lintRun += 1
        Next
        If lintRun = 0 Then
            Console.Error.WriteLine("No RunInstaller(True) class in " & lstrAssembly)
            Return 1
        End If
        Console.WriteLine(If(lblnUninstall, "Uninstall", "Install") & " completed.")
        Return 0
    End Function

End Module
