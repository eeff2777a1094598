' Gathers assembly and resource names as compile-time constants, so each name is written once. The
' fully qualified names carry version, culture and public key token, which the runtime needs to
' bind a strongly named assembly.
Imports System.Reflection

''' <summary>
''' Defines constants for referencing other assemblies.
''' </summary>
Friend Class AssemblyRef
    ' A base resource name for the ultrawingrid resources.
    Public Const BaseResourceName As String = "Infragistics.Win.UltraWinGrid.strings"
    ' Win designer
    Private Const AssemblyPrefix As String = "Infragistics"
	''' <summary>
	''' The version, culture and token must all match the installed assembly, or loading by this
	''' name fails.
	''' </summary>
	Public Const Design As String = "Infragistics.Win.v7.1.Design, Version=7.1.20071.1061, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"

	Public Const FormulaBuilderDesign As String = "Infragistics.Win.UltraWinCalcManager.v7.1.FormulaBuilder, Version=7.1.20071.1061, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"

    Friend Const BinderAssemblyName As String = "Infragistics.Win.UltraWinGrid.v7.1"

    Friend Const Configuration As String = "Release"
    Friend Const ProductTitleSuffix As String = ""
	Friend Const AssemblyProduct As String = "Infragistics.Win.UltraWinGrid"
	Friend Const AssemblyDescriptionBase As String = "Infragistics UltraGrid control class library"

	''' <summary>
	''' Follows BinderAssemblyName. Constants are copied into callers at compile time, so callers
	''' must be rebuilt after either value changes.
	''' </summary>
	Friend Const AssemblyName As String = BinderAssemblyName

End Class
