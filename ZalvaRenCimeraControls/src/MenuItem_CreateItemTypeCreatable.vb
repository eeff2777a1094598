Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to create an Item Type.
''' </summary>
Public Class MenuItem_CreateItemTypeCreatable
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Create Inherited Creatable Item Type")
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
		' Each selected item must be an ItemType or the cast throws. One editor opens per
		' selected type, and an empty selection opens nothing.
		For Each lzItemType As ItemType In rzContextMenu.SelectedItems
			' The new type gets the eCreatable category and is given the selected type's
			' ObjectID.
			Form_ItemTypeEditor.Display(New Common.ItemType(False, ItemType.CategoryType.eCreatable, lzItemType.ObjectID), DisplayMode.Create)
		Next
	End Sub
End Class
