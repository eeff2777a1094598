''' <summary>
''' The assemblies loaded in this process, for the error report Form_ErrorDisplay builds.
''' </summary>
Public Module AssemblyInformationExtract

    Public Function AssemblyInfo() As String
        Dim lzBldr As New System.Text.StringBuilder
        lzBldr.AppendLine("Loaded Assemblies")
        For Each lzAssembly As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Dim lzName As System.Reflection.AssemblyName = lzAssembly.GetName
            lzBldr.AppendLine(lzName.Name & vbTab & lzName.Version?.ToString & vbTab & If(lzAssembly.IsDynamic, "(dynamic)", lzAssembly.Location))
        Next
        Return lzBldr.ToString
    End Function

End Module
