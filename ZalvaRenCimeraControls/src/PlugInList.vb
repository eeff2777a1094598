' Wraps ArrayList so that CimeraPlugIn objects are added, inserted and read back through typed
' overloads. Plug-ins can also be found by class name, ignoring case, with a linear scan. The scan
' returns the first match in list order, or Nothing or False when none is found.
Option Strict On
Option Explicit On

Imports ZalvaRen.Cimera.Common

Public Class PlugInList
	Inherits System.Collections.ArrayList

#Region " Constructors "

	Public Sub New()
		MyBase.New()
	End Sub

#End Region

#Region " Add methods "

	Private Overloads Sub Add(ByRef obj As Object)
		' should never be used.
	End Sub

	Public Overloads Sub Add(ByVal rzPlugIn As CimeraPlugIn)
		' call the base object
		MyBase.Add(rzPlugIn)
	End Sub

#End Region

#Region " Insert methods "

	Private Overloads Sub Insert(ByVal index As Integer, ByRef obj As Object)
		' should never be used.
	End Sub

	Public Overloads Sub Insert(ByVal rintPos As Integer, ByVal rzPlugIn As CimeraPlugIn)
		' call the base object
		MyBase.Insert(rintPos, rzPlugIn)
	End Sub

#End Region

#Region " Items "

	Public Default Overloads ReadOnly Property Item(ByVal rintIndex As Integer) As CimeraPlugIn
		Get
			' If an element is not a CimeraPlugIn, DirectCast throws InvalidCastException.
			Return DirectCast(MyBase.Item(rintIndex), CimeraPlugIn)
		End Get
	End Property

	Public Default Overloads ReadOnly Property Item(ByVal rstrClassName As String) As CimeraPlugIn
		Get
			For Each zPlugIn As CimeraPlugIn In Me
				' Both names are upper-cased before comparing, so "MyPlugIn" matches "myplugin".
				If zPlugIn.Classname.ToUpper = rstrClassName.ToUpper Then Return zPlugIn
			Next
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Uses the same case-insensitive comparison as the string indexer, but reports only whether a
	''' match exists.
	''' </summary>
	Public ReadOnly Property Exists(ByVal rstrClassName As String) As Boolean
		Get
			For Each zPlugIn As CimeraPlugIn In Me
				If zPlugIn.Classname.ToUpper = rstrClassName.ToUpper Then Return True
			Next
			Return False
		End Get
	End Property

#End Region

End Class
