''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Create a new 
''' Version of the selected CI.
''' </summary>
Public Class MenuItem_CreateCIVersion
	Inherits CimeraMenuItem

#Region " Variables/Constants "
	''' --- Development Statement ---
	''' <summary>CIStemID is a Variable identifying the Stem ID of the selected CI.
	''' </summary>
	Public CIStemID As String
#End Region

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Create new Version")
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
		' A preset CIStemID takes priority and the selection is ignored; Nothing counts as ""
		' here.
		If CIStemID <> "" Then
			CreateCIVersion(CIStemID, New ContextList(New Context(Me)))
		Else
			' Without a stem ID, each selected item must be a CIObject or the cast throws. One
			' version is created per item, from its ObjectID.
			For Each lzItem As Common.CIObject In rzContextMenu.SelectedItems
				CreateCIVersion(lzItem.ObjectID, New ContextList(New Context(Me)))
			Next
		End If
	End Sub
End Class
