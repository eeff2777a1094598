''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic that will 
''' copy a Cimera Item to the Cimera Clipboard.
''' </summary>
Public Class MenuItem_CopyToCimeraClipboard
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Copy to Clipboard")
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
		' Only CIObject and ObjectSpec entries are collected; other selected types are skipped
		' silently rather than raising an error.
		Dim lzObjects As New Common.LiveObjects
		For Each lzObject As Object In rzContextMenu.SelectedItems
			If TypeOf lzObject Is Common.CIObject Then
				lzObjects.Add(lzObject)
			ElseIf TypeOf lzObject Is Common.ObjectSpec Then
				lzObjects.Add(lzObject)
			End If
		Next

		' The clipboard is left untouched when nothing qualifying was selected, so copying an
		' unsupported selection changes nothing.
		If lzObjects.Count > 0 Then CopyItemsToCimeraClipboard(lzObjects)
	End Sub
End Class
