Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to clone XML Data.
''' </summary>
Public Class MenuItem_CloneXML
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Clone (XML)")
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
		' Every selected entry is cast to CimeraObject, so anything else in the selection
		' throws InvalidCastException at this loop.
		For Each lzItem As CimeraObject In rzContextMenu.SelectedItems
			Dim lstrItemID As String = lzItem.ObjectID
			' The prefix is the text before the first colon, e.g. "USR:42" gives "USR"; an ID
			' with no colon yields the whole ID and falls to Case Else.
			Dim lstrPrefix As String = lstrItemID.Split(New Char() {":"c})(0)
			Select Case lstrPrefix
				' Users are cloned through the user admin form in Clone mode instead of the
				' XML editor.
				Case "USR"
					' Dont break this, its a temporary work around
					Form_Admin_User.Display(lstrItemID, Form_Admin_User.Mode.Clone)
				Case Else
					' All other items open the XML editor in Create mode, given the selected
					' item's ID.
					Form_UpdateXML.Display(lzItem.ObjectID, DisplayMode.Create)
			End Select
		Next
	End Sub
End Class
