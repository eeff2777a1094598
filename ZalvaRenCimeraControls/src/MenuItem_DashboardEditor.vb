Imports ZalvaRen.Cimera.Common


''' --- Development Statement ---
''' <summary>This is the MenuItem Class which contains logic to Display the 
''' selected Dashboard.
''' </summary>
Public Class MenuItem_Dashboard
	Inherits CimeraMenuItem

#Region " Variables/Constants "
	''' --- Development Statement ---
	''' <summary>Dashboard is a Variable representing the Dashboard to Display.</summary>
	Public Dashboard As Dashboard
#End Region

#Region " Constructors "
	Public Sub New(ByVal rzDashboard As Dashboard)
		' The caption is read from PublishingOptions.DisplayName, so neither rzDashboard nor
		' its PublishingOptions may be Nothing here.
		MyBase.New(rzDashboard.PublishingOptions.DisplayName)
		Dashboard = rzDashboard
	End Sub
#End Region

	''' --- Development Statement ---
	''' <summary>Click_Handler() is an Overridable routine from the Base Class.
	''' Any routines required to be executed when the MenuItem is Clicked can 
	''' be executed by Overriding this method.
	''' </summary>  
	''' <param name="rzContextMenu">ContextMenu in which the Control is contained.</param>
	Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
		' Dashboard is a public field and can be cleared after construction. The item runs the
		' dashboard rather than opening its editor.
		If Dashboard IsNot Nothing Then
			DisplayPublishableItem(Dashboard.ObjectID, PublishableItemDisplayMode.Run)
		End If
	End Sub
End Class
