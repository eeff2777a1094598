''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Delete the 
''' selected CI.
''' </summary>
Public Class MenuItem_DeleteCI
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
		Dim lzDelCIs As New Common.CimeraObjects
		' Every selected item must be a LiveObject or the cast throws. They are gathered so
		' the whole selection goes to a single prompt call.
		For Each lzItem As Common.LiveObject In rzContextMenu.SelectedItems
			lzDelCIs.Add(lzItem)
		Next

		' No confirmation is shown in this handler itself; deletion is left to
		' DeleteCIs_Prompt.
		DeleteCIs_Prompt(lzDelCIs, New ContextList(New Context(Me)), False)
	End Sub
End Class
