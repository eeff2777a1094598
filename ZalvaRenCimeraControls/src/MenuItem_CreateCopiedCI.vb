''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Create a copy 
''' of the selected CI.
''' </summary>
Public Class MenuItem_CreateCopiedCI
	Inherits CimeraMenuItem

#Region " Variables/Constants "
	''' --- Development Statement ---
	''' <summary>CIToCopyID is a Variable representing the Cimera ObjectID of the 
	''' selected CI.
	''' </summary>
	Public CIToCopyID As String
#End Region

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	''' <param name="rstrText">Variable explicitly defining the Menu Item text</param>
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
		' Cancel aborts before any copy is made.
		If rzContextMenu.SelectedItems.Count > 10 Then
			If MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action") = MsgBoxResult.Cancel Then
				Exit Sub
			End If
		End If
		For Each lzItem As Common.CimeraObject In rzContextMenu.SelectedItems
			Select Case lzItem.CimeraObjectType
				' Only CI and BO items are copied; other types are skipped silently but still
				' count toward the ten-item threshold above.
				Case Common.CimeraObjectType.CI, Common.CimeraObjectType.CIStem
					CreateCopiedCI(lzItem.ObjectID, New ContextList(New Context(Me)))
				Case Else
			End Select
		Next
	End Sub
End Class
