Imports ZalvaRen.Cimera.Common

''' --- Development Statement ---
''' <summary>This is the MenuItem Class which will execute logic to create a Lifecycle.
''' </summary>
Public Class MenuItem_CreateLifeCycle
	Inherits CimeraMenuItem

#Region " Constructors "
	''' --- Development Statement ---
	''' <summary>Standard constructor for the Class.
	''' </summary>
	Public Sub New()
		MyBase.New("Create Lifecycle")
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
		' The typed Nothing selects the LifeCycle overload. A bare Nothing would be ambiguous
		' with the string-ID overload used for display.
		Form_LifecycleEditor.Display(CType(Nothing, LifeCycle), DisplayMode.Create)
	End Sub
End Class
