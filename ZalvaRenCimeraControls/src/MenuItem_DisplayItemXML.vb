Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Display the current
''' Cimera Item in XML.
''' </summary>
Public Class MenuItem_DisplayItemXML
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Display (XML)")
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
		For Each lzItem As CimeraObject In rzContextMenu.SelectedItems
			Dim lstrItemID As String = lzItem.ObjectID
			' The prefix is the text before the first colon, e.g. "USR:42" gives "USR"; an ID
			' with no colon yields the whole ID.
			Dim lstrPrefix As String = lstrItemID.Split(New Char() {":"c})(0)
			Select Case lstrPrefix
				' Users open the user admin form in Display mode instead of the XML view.
				' Unlike the other display commands, there is no ten-item confirmation.
				Case "USR"
					Form_Admin_User.Display(lstrItemID, Form_Admin_User.Mode.Display)
				Case Else
					Form_UpdateXML.Display(lzItem.ObjectID, DisplayMode.Display)
			End Select
		Next
	End Sub
End Class
