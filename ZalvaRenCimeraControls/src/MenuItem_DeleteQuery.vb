Imports ZalvaRen.Cimera.Common


''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Delete the 
''' selected UserQuery.
''' </summary>
Public Class MenuItem_DeleteQuery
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
		' The count only changes the wording, and an empty selection gets the plural message.
		' Any answer other than Yes cancels the whole batch.
		If rzContextMenu.SelectedItems.Count = 1 Then
			If MsgBox("Are you sure that you want to delete the selected query?", MsgBoxStyle.YesNo, "Confirm Delete") <> MsgBoxResult.Yes Then Exit Sub
		Else
			If MsgBox("Are you sure that you want to delete the selected queries?", MsgBoxStyle.YesNo, "Confirm Delete") <> MsgBoxResult.Yes Then Exit Sub
		End If

		' Each item must be a UserQuery. Items are deleted one at a time; an exception stops
		' the loop, and queries already deleted stay deleted.
		For Each lzItem As UserQuery In rzContextMenu.SelectedItems
			DeletePublishableItem(lzItem.ObjectID)
		Next
	End Sub
End Class
