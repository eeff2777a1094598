Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to delete 
''' one or more Cimera Items.
''' </summary>
Public Class MenuItem_DeleteItem
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Delete")
	End Sub
	Public Sub New(ByVal rstrText As String)
		MyBase.New(rstrText)
	End Sub
#End Region

	''' --- Development Statement ---
	''' <summary>Click_Handler() is an Overridable routine from the Base Class.
	''' Any routines required to be executed when the MenuItem is Clicked can 
	''' be executed by Overriding this method.
	''' </summary>  
	''' <param name="rzContextMenu">ContextMenu in which the Control is contained.</param>
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		Dim lzObjects As New Common.CimeraObjects
		' Every selected item must be a CimeraObject or the cast throws. The whole selection
		' is passed in one call.
		For Each lzObject As CimeraObject In rzContextMenu.SelectedItems
			lzObjects.Add(lzObject)
		Next

		' No confirmation is shown in this handler itself; deletion is left to DeleteObjects.
		DeleteObjects(lzObjects, New ContextList(New Context(Me)))
	End Sub
End Class
