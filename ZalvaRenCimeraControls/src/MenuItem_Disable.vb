Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to disable 
''' a User.
''' </summary>
Public Class MenuItem_Disable
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Disable")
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
		' Every selected item must be a CimeraObject or the cast throws. No confirmation is
		' asked before disabling.
		For Each lzObject As CimeraObject In rzContextMenu.SelectedItems
			Dim lstrItemID As String = lzObject.ObjectID
			Dim lstrPrefix As String = lstrItemID.Split(New Char() {":"c})(0)
			' Only IDs whose text before the first colon is "USR" are disabled; all other
			' items are skipped silently.
			Select Case lstrPrefix
				Case "USR"
					DisableUser(lstrItemID)
				Case Else
			End Select
		Next
	End Sub
End Class
