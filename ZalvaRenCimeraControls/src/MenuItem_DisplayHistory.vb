''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Display the History.
''' </summary>
Public Class MenuItem_DisplayHistory
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("History")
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
		' The prompt appears only for eleven or more items; exactly ten opens without asking.
		' Cancel aborts before any window opens.
		If rzContextMenu.SelectedItems.Count > 10 Then
			If MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action") = MsgBoxResult.Cancel Then
				Exit Sub
			End If
		End If

		' One history window opens per selected item, and each must be a CimeraObject or the
		' cast throws.
		For Each lzItem As Common.CimeraObject In rzContextMenu.SelectedItems
			DisplayActionHistory(lzItem.ObjectID, New ContextList(New Context(Me)))
		Next
	End Sub
End Class
