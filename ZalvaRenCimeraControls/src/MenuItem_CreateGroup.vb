''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to create a Group.
''' </summary>
Public Class MenuItem_CreateGroup
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Create Group")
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
		' Opens the group add form; the selection is not used, so this works with nothing
		' selected.
		Form_Admin_Group.DisplayAdd()
	End Sub
End Class
